' Shares one ADO connection, its recordsets and the configured table and column names across the
' program, and provides the routines that build the connection string, open the database or an
' Excel-backed set of DataTables, run SQL with retries, substitute %placeholders% and escape or
' unescape quotes. The expected order is ODBCSetupConnString to fill ODBCConnString from the main
' form, then ODBCOpenDB, then ODBCSQLExec or a direct Execute on text passed through
' SQLReplacements, and finally ODBCDBClose. DoODBCNotUsed runs that whole path itself: it executes
' the first ;-separated statement, runs the later statements for each row using that row's product
' ID, and writes a tab-separated header and one line per row to an open file. Module-level fields
' carry state between calls and rows, such as the previous order number, the retry flag and the
' current DataRows.
Imports Excel = Microsoft.Office.Interop.Excel

Module ODBCm

    Public DBPath As String = "C:\LorveTorPagePackDatabase\"
    Public DBFFn As String = ""
    Public DBBUFFn As String = ""
    ''' <summary>
    ''' ODBCOpenDB sets this to "%" when the connection string mentions SQL Server or MySQL, and to
    ''' "*" otherwise.
    ''' </summary>
    Public DBWildCard As String = "*"
    Public DBTabNameCustomers As String = "Customers"
    Public DBTabNameCustomerItems As String = "CustomerItems"
    Public DBTabNamePools As String = "Pools"

    Public FromLastDateDownloadAR() As Date
    Public FromLastTimeDownloadAR() As Date

    ''' <summary>
    ''' Order number of the row DoODBCNotUsed wrote last. It is kept at module level so the totals
    ''' query runs again only when the order number changes from one row to the next.
    ''' </summary>
    Dim sSaveORd As String = ""
    Dim Rec As String = ""
    Dim SQLString2 As String = ""
    Dim ConnString As String = ""
    Dim Hdr As String = ""
    Dim sTots As String = ""
    Dim sOrd As String = ""

    Public sOrderDateCon As String = ""
    Public sOrderID As String = ""
    Public TheItemName As String = ""

    Public DBNameDocNumWithPrefix As String = ""
    Public DBNameOrderNoWithPrefix As String = ""
    Public DBNameOrderTableAlias As String = ""
    Public DBNameQBImportedFlag As String = ""

    Public CurrDateYYYYMMYY As String

    Public DBLastImportedOrderKW As String
    Public DBToOrderIDKW As String
    Public DBLastOrderKW As String
    Public DBFromOrderKW As String
    Public DBFromLastDateKW As String
    Public DBFromTimeKW As String
    Public DBFromDateKW As String
    Public DBToDateKW As String
    Public DBToTimeKW As String
    Public DBFromLastTimeKW As String
    Public DBToOrderKW As String
    Public DBFromOrderIDKW As String
    Public DBLastOrderIDKW As String
    Public DBLastImportedOrderIDKW As String

    Public DBNameOrderNo As String = ""
    Public DBNameOrderID As String = ""
    Public DBNameOrderDate As String = ""
    Public DBNameOrderIDNm As String = ""
    Public DBTabNameOrders As String = ""

    Public DBNameDocNum As String = ""

    Public DBNameDateWithConvt As String = ""
    Public DBNameOrderIDWithPrefix As String = ""
    Public DBNameOrderDateWithPrefix As String = ""
    Public DBNamePrefix As String = ""
    Public DBNameProductID As String
    Public DBNameInventoryProductID As String
    Public DBNameInventoryLinkID As String
    Public DBTABNameProducts As String
    Public DBNameProductCode As String
    Public DBNameLineID As String

    Public DBTABNameProductOptionVariants As String
    Public DBTABNameProductOptionsDesc As String

    Public DBNameProductOptionVariantID As String
    Public DBNameProductOptionID As String

    Public DBTABNameSuppliers As String
    Public DBNameSuppliersID As String


    Public DBReplaceCharsAR() As String
    Public DBOptsMaxFieldsAR() As Int16

    Public SQLString As String = ""
    Public TheSQLString As String = ""
    Public UpLoadSelectPtr As Int16 = -3
    Public UpLoadUpdatePtr As Int16 = -3
    Public UploadSelectCnt As Int16 = -3
    Public UploadUpdateCnt As Int16 = -3

    Public DOsqlString As String = ""

    Public SQLNdx As Int16

    Public TheODBCServer As String = ""
    ''' <summary>
    ''' Created at load. ODBCDBClose sets it to Nothing, so code that uses it afterwards checks Is
    ''' Nothing and goes through ODBCOpenDB, which creates a new connection.
    ''' </summary>
    Public ODBCCon As New ADODB.Connection
    Public ODBCRsPools As ADODB.Recordset = Nothing
    Public ODBCConnString As String = ""
    ''' <summary>
    ''' Connection string with %user% filled in but %password% still a placeholder. Logs and
    ''' messages use it in place of the real string.
    ''' </summary>
    Public ODBCConnStringCoded As String = ""
    ''' <summary>Set when the connection settings changed, so the next SQL rebuilds the connection string.</summary>
    Public YesRestart As Boolean
    Public ODBCRS As ADODB.Recordset
    Public ODBCRS2 As ADODB.Recordset
    Public ODBCRS3 As ADODB.Recordset
    Public ODBCRSCustomer As ADODB.Recordset
    Public ODBCRSCustomerItems As ADODB.Recordset
    Public ODBCRsCIPools As ADODB.Recordset
    Public UpLoadSQLAR() As String
    ''' <summary>
    ''' Extra connections and recordsets that ODBCDBClose closes one by one after the main
    ''' connection.
    ''' </summary>
    Public SQLCNar() As ADODB.Connection
    Public SQLRsAR() As ADODB.Recordset
    Public iAffectedRows As Int32
    Private ODBCRSAR() As ADODB.Recordset
    Private SQLModAR() As String

    Private FndOptsAR() As String
    Private ResultOptsAR() As String
    Private ExtrasCol As Integer
    Private ExtrasHdr As String
    Private sMapOrderNoNamePtr As Short
    Private StringProductsPtr As Short
    Private StringValuesPtr As Short
    Private StringQuantityPtr As Short
    Private StringPricePtr As Short
    Private RSDataAR() As Object
    Private RS2DataAR() As Object
    Private iRecordsAffected As Integer
    Private FldsInSQLAR() As Integer
    Private ConfigColAR() As Short
    Private iRecordsAffected2 As Integer
    Private iFldNdx As Short
    Private StringProductsAR() As String
    Private StringPriceAR() As String
    Private StringQtyAR() As String
    Private StringValuesAR() As String
    Private ConfigPtr As Short
    Private Hdr2 As String
    Private ConfigPrice As String
    Private ConfigProdId As String
    Private ConfigQty As String
    Private ConfigID As String
    Private ConfigIDLng As Int64
    Private NameOfQty As String
    Private NameOfDesc As String
    Private NameOfItem As String
    Private NameOfPrice As String
    Private NameOfLineAmt As String
    ''' <summary>
    ''' Column slots in ConfigColAR. DoODBCNotUsed sizes that array to 11 and uses 11 or 6 columns
    ''' as ConfigMaxCols, matching the two Max constants.
    ''' </summary>
    Private Const ColPOStartEn As Short = 0
    Private Const ColPOLastEn As Short = 1
    Private Const ColPOItemEn As Short = 2
    Private Const ColPOQtyEn As Short = 3
    Private Const ColPOUnitPriceEn As Short = 4
    Private Const ColPODescEn As Short = 5
    Private Const ColPOidConfigEn As Short = 6
    Private Const ColConfigPreConfigMaxEn As Int16 = 6
    Private Const ColStringProductsEn As Short = 7
    Private Const ColStringValuesEn As Short = 8
    Private Const ColStringPriceEn As Short = 9
    Private Const ColStringQtyEn As Short = 10
    Private Const ColPOLineAmtEn As Short = 11
    Private Const ColConfigMaxEn As Short = 11
    Private iBadFldsAR() As Short
    Private iBadNdx As Short
    Private ConfigAmtDbl As Double
    Private SQLOrigAR() As String
    Private iRs As Object
    Private iRs2 As Object

    Private Db As Object, Sock As Object, User As String, Srvr As String, PortNO As String, Password As String, OPT As String
    ''' <summary>
    ''' Marker placed in WhereAT just before the totals query. The error handlers compare WhereAT
    ''' with it and treat error 99999 at that step as a quiet exit.
    ''' </summary>
    Private Const SQL2 As String = "SQL2"
    Private mSQLAR() As String
    Dim bRetry As Boolean
    Private MyOrderPrefix As String
    Private MyOrderTableName As String
    Private MyOrderTableWithDot As String
    Private MyOrderTable As String

    Private ConfigRecsAR() As String
    Private ConfigRecsNdx As Short
    Private ConfigMaxCols As Short
    Private FromNum, FromDate, ToDate, ToNum, LastNum As Object
    Private FromID As String
    Private ToID As String
    Private strAddToSQL As String
    Private OrdersID As String
    Private DatePurchased As String
    Private OrdersNo As String
    Private Const WhereCon As String = " WHERE "
    ''' <summary>
    ''' Used to strip a trailing " AND " left at the end of the main statement.
    ''' </summary>
    Private Const AndCon As String = " AND "
    Private AndOrWhere As String

    ''' <summary>
    ''' Filled from a workbook when the Excel interface is in use. GetDBFldFromRSIfThere reads these
    ''' tables' current rows when no recordset is given.
    ''' </summary>
    Public dtCustomerItems As DataTable
    Public dtCustomers As DataTable
    Public dtPools As DataTable
    Public dsExcel As DataSet
    ''' <summary>
    ''' Last-write time of the workbook when it was last loaded. ODBCOpenDB reloads the DataTables
    ''' only when the file is newer than this or dtCustomers is Nothing.
    ''' </summary>
    Public dbExcelLastTimeUpdated As DateTime

    ''' <summary>
    ''' The row GetDBFldFromRSIfThere reads from for each table name. It must be set before a field
    ''' is read without a recordset.
    ''' </summary>
    Public drCustomersCurrent As DataRow
    Public drCustomerItemsCurrent As DataRow
    Public drPoolsCurrent As DataRow

    Public drCustomersAR() As DataRow
    Public drCustomerItemsAR() As DataRow
    Public drPoolsAR() As DataRow

    ''' <summary>
    ''' Passes True so single quotes are doubled, as needed inside quoted SQL literals.
    ''' </summary>
    Public Function DBCleanFld2DB(pS As String) As String
        Return DBCleanFld(pS, True)
    End Function

    ''' <summary>
    ''' Uses the default direction, which collapses doubled quotes back to single ones.
    ''' </summary>
    Public Function DBCleanFldFromDB(pS As String) As String
        Return DBCleanFld(pS)
    End Function

    ''' <summary>
    ''' Example: to the DB, "O'Brien " becomes "O''Brien". From the DB, "O''Brien" becomes
    ''' "O'Brien". Both directions trim the result.
    ''' </summary>
    Public Function DBCleanFld(pS As String, Optional pToDB As Boolean = False) As String
        '*************************************************************************************************
        'Name:          DBCleanFld
        'Abstract:      Description
        ' Parameters:   Input
        '                   pS      - The string to be cleaned up
        '                   pToDB   - True converting to DB, so single ' turn into double ''
        '                             otherwise do it from DB convert double ' to single '
        '               Output
        '                   pS      - The cleaned up string
        ' Returns:      The cleaned up string
        ' Notes:
        ' Revisions:    3/23/07 First written, (unversioned to this) version 1.2.46
        '
        '*************************************************************************************************
        Dim i, p As Integer
        Dim s As String
        s = pS
        ' An empty string returns at once, before any replacement or trim.
        If pS = "" Then Return ""
        ' The jump skips the reverse replacement, so a to-DB call does not collapse the doubling
        ' it has just made.
        If pToDB Then s = Replace(s, "'", "''") : GoTo zz
        s = Replace(s, "''", "'")
zz:
        Return Trim(s)
    End Function

    ''' <summary>
    ''' Drives a full download. It splits the SQL on ";" into a main statement and subqueries,
    ''' executes the main one, and for each row re-runs the subqueries with that row's product ID
    ''' substituted for %productid%. Each row's cleaned fields, subquery cells and order totals are
    ''' written as one tab-separated line, and the header goes out before the first line. pOutRecCnt
    ''' receives the number of lines written, and the function returns True only when the loop
    ''' finishes.
    ''' </summary>
    Public Function DoODBCNotUsed(ByRef pFileNo As Short,
                           ByRef pOutRecCnt As Short,
                            Optional ByRef pOpen As Boolean = True,
                            Optional ByRef pClose As Boolean = True,
                            Optional pSQL As String = "",
                            Optional pSQLAsIs As Boolean = False,
                            Optional pGetMapInfo As Boolean = True,
                            Optional pTimeDelaySecs As Short = 1) As Boolean
        '*************************************************************************************************
        'Name:          DoODBCNotUsed
        'Abstract:      Description
        ' Parameters:   Input
        '                   pFileNo         - The fileno of the tabbed file to place the records in
        '                   pOpen           - True - open the DB Connecttion
        '                   pClose          - True - close the DB connection
        '                   pSQL            - If not ""             - override the sql in frmMain.txtCartPath.text
        '                                                           - This is done when multiple sql statements need to be executed
        '                                                           - (first is the main, next one or more subqueries
        '                   pGetMapInfo     - True - get latest map info
        '               Output
        ' Returns: True = good, False = error
        ' Notes:
        ' Revisions:    3/23/07 First written, (unversioned to this) version 1.2.46
        '
        '*************************************************************************************************

        Dim i, n, o, s, t As Short
        Dim X As String = ""
        Dim Y As String = ""
        Dim Z As String = ""
        Dim SubHdrAR() As String = Nothing
        Dim FldValue As Object = Nothing
        Dim retCnt As Short = 0
        Dim ProductIDColNum, LineIDColNum, OrdersIDColNum, OrderNoColNum As Short
        Dim r As Integer
        Dim k, FldCnt As Integer
        Dim vDest As Object

        AndOrWhere = WhereCon
        bRetry = False
        ' The form text is used only when it starts with "SELECT " in any letter case. A non-empty
        ' pSQL replaces it on the next line.
        If Strings.Left(UCase(frmMain.txtCartPath.Text), 7) = "SELECT " Then X = frmMain.txtCartPath.Text
        If pSQL <> "" Then X = pSQL
        ReDim DBOptsMaxFieldsAR(3) 'each item in THIS array contains the number of occurrences of optiones of the relevant subquery (only one should be greater than zero, all others should be zero
        ReDim SubHdrAR(3)
        ' The first three entries become 3, so each of the first three subqueries fills up to
        ' three rows' worth of columns per record. The fourth entry of the four-slot array stays
        ' 0.
        i = 0
        DBOptsMaxFieldsAR(i) = 3
        i += 1
        DBOptsMaxFieldsAR(i) = 3
        i += 1
        DBOptsMaxFieldsAR(i) = 3
        i += 1
        ReDim SQLModAR(3)
        ReDim ODBCRSAR(3)

        WhereAT = "Do ODBC Before retartit"
        WhereAT = "Do ODBC after retartit"
        WhereAT = ""
        On Error GoTo ErrorGetOut

        ' If the mapping refresh fails, the user is told and the download ends through GetOut
        ' without returning True.
        If pGetMapInfo Then
            If MappingHouseKeeper("", False, "", True, "") = False Then
                Msg = "Mapping HouseKeerper failed & nl & msg"
                DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
                GoTo GetOut
            End If
            i = i
        End If

        ' Builds the prefixed column names used in SQL. With alias "o" and order date column
        ' "date_purchased", the date name becomes "o.date_purchased". Names that already have a
        ' value are left as they are.
        If DBNameOrderTableAlias <> "" Then
            MyOrderPrefix = DBNameOrderTableAlias & "."
            If DBNameOrderDateWithPrefix = "" Then DBNameOrderDateWithPrefix = DBNameOrderTableAlias & "." & DBNameOrderDate
            If DBNameOrderIDWithPrefix = "" Then DBNameOrderIDWithPrefix = DBNameOrderTableAlias & "." & DBNameOrderID
            If DBNameOrderNoWithPrefix = "" Then DBNameOrderNoWithPrefix = DBNameOrderTableAlias & "." & DBNameOrderNo
        Else
            MyOrderPrefix = ""
            If DBNameOrderDateWithPrefix = "" Then DBNameOrderDateWithPrefix = DBNameOrderDate
            If DBNameOrderIDWithPrefix = "" Then DBNameOrderIDWithPrefix = DBNameOrderID
            If DBNameOrderNoWithPrefix = "" Then DBNameOrderNoWithPrefix = DBNameOrderNo
        End If

        ' If the SQL text itself aliases the order table as o or O, that alias replaces the
        ' configured one. The lowercase alias is checked first.
        If InStr(X, " AS o,") > 0 Or InStr(X, " AS o ") > 0 Or InStr(X, " o.") > 0 Then MyOrderPrefix = "o." Else If InStr(X, " AS O,") > 0 Or InStr(X, " AS O ") > 0 Or InStr(X, " O.") > 0 Then MyOrderPrefix = "O."

        ConfigRecsNdx = 0
        ReDim ConfigRecsAR(5)

        MyOrderTableWithDot = MyOrderPrefix & DBTabNameOrders

        WhereAT = "Do ODBC Before getting store info"

        Z = ProdPath & frmMain.txtStoreName.Text & ".map"

        ' Looks up the mapped names for item, description, price, quantity and line amount. A
        ' failed lookup is not acted on; the name simply stays as it was.
        If Not GetOthMapNm(PgmNamesAR(pgmFInvItem), PgmMapNmAR, othMapNmAR, i, NameOfItem, False) Then i = i
        If Not GetOthMapNm(PgmNamesAR(pgmFDesc), PgmMapNmAR, othMapNmAR, i, NameOfDesc, False) Then i = i
        If Not GetOthMapNm(PgmNamesAR(pgmFLinePrice), PgmMapNmAR, othMapNmAR, i, NameOfPrice, False) Then i = i
        If Not GetOthMapNm(PgmNamesAR(pgmFLineQty), PgmMapNmAR, othMapNmAR, i, NameOfQty, False) Then i = i
        If Not GetOthMapNm(PgmNamesAR(pgmFLineAmt), PgmMapNmAR, othMapNmAR, i, NameOfLineAmt, False) Then i = i


        MyOrderTableName = DBTabNameOrders
        ' With no prefix, the dotted table name ends up empty.
        If MyOrderPrefix = "" And MyOrderTableName <> "" Then MyOrderTableWithDot = MyOrderPrefix

        If sMapORderDateName = "" Then sMapORderDateName = MappingGetKeyWordVal("OrderDate", i)

        i = i
        fnDebug("Do ODCB Entered " & ThisStoreNdx & " " & ODBCConnStringCoded, 5, False, True, True, False)

        ' The connection string is rebuilt when settings changed, when it was never built, or
        ' whenever the caller asks to open. If the build fails, control jumps straight to writing
        ' the record.
        If YesRestart Or ODBCConnString = "" Or pOpen Then If Not ODBCSetupConnString() Then GoTo AfterSQL

        WhereAT = "Do ODBC Before reopen"
        frmMain.lblMsg.Text = "Connecting"
        frmMain.lblMsg.Text = frmMain.lblMsg.Text

        WhereAT = "Do ODBC Before open conn string "
        ' After ODBCDBClose the connection is Nothing, so ODBCOpenDB creates a new one. Otherwise
        ' it is reopened only when its State is not 1 (open).
        If ODBCCon Is Nothing Then
            If Not ODBCOpenDB(ODBCCon, ODBCConnString, ODBCRS, pTimeDelaySecs, False, "") Then
                i = i
            End If
            i = i
        Else
            If ODBCCon.State <> 1 Then ODBCCon.Open(ODBCConnString, "", "") : i = i Else i = i
            i = i
        End If

        ' Collects every provider error on the connection into one message. The message is logged
        ' with the coded string so the password does not appear in it.
        Ern = Err.Number : Erd = Err.Description
        n = ODBCCon.Errors.Count
        Msg = ""
        For i = 0 To n - 1
            Msg = Msg & ODBCCon.Errors(i).Description & nl
        Next i
        If Msg <> "" Then
            Msg = "The following errors occured on the connection:" & nl & Msg & nl & nl & ODBCConnStringCoded & nl & nl
            fnDebug(Msg, 5, False, True, True, False)
        End If
        frmMain.lblMsg.Text = "Connected"
        frmMain.lblMsg.Text = frmMain.lblMsg.Text
        ' These literal statements are replaced before anything executes; the statement actually
        ' run comes from Z below.
        SQLString = "SELECT DISTINCT * FROM orders o, orders_total ot, orders_products op WHERE o.orders_id = ot.orders_id AND o.orders_id = op.orders_id  AND  o.date_purchased >  '2005-03-03';"
        DatePurchased = MyOrderPrefix & "date_purchased"
        ' Falls back to "orders_id" when no order ID or order number column is mapped, then adds
        ' the order prefix.
        OrdersID = DBNameOrderID : If OrdersID = "" Then OrdersID = "orders_id"
        OrdersID = MyOrderPrefix & OrdersID

        OrdersNo = DBNameOrderNo : If OrdersNo = "" Then OrdersNo = "orders_id"
        OrdersNo = MyOrderPrefix & OrdersNo

        sOrderDateCon = MyOrderPrefix & DBNameOrderDate

        SQLString = "SELECT  DISTINCT  * FROM orders o, orders_products op WHERE o.orders_id = op.orders_id "

        Z = X
        If X = "" And Len(TheSQLString) > 0 Then Z = TheSQLString
        ' Splits the statements on ";" and flattens CR, LF and tab to spaces. Example: "SELECT
        ' a;SELECT b WHERE p='%productid%';" gives "SELECT a", "SELECT b WHERE p='%productid%'"
        ' and "".
        SQLOrigAR = Split(Z, ";")
        n = UBound(SQLOrigAR)
        For i = 0 To n
            SQLOrigAR(i) = Trim(Replace(Replace(Replace(Replace(SQLOrigAR(i), vbCrLf, " "), vbCr, " "), vbLf, " "), vbTab, " "))
        Next i

        SQLString = Trim(Replace(Replace(Replace(Replace(Z, vbCrLf, " "), vbCr, " "), vbLf, " "), vbTab, " "))
        ' When there is more than one part, only the first becomes the main statement.
        If n > 0 Then SQLString = Trim(SQLOrigAR(0))

        ' A trailing ";" leaves an empty last part, which is dropped. In the example above the
        ' upper bound goes from 2 to 1, so t = 1 subquery.
        If SQLOrigAR(n) = "" Then ReDim Preserve SQLOrigAR(n - 1)
        t = UBound(SQLOrigAR)
        ' Grows the per-subquery arrays so that indexes 1 to t stay in range. They start with four
        ' slots, so they only need to grow past that.
        If t > UBound(SQLModAR) Then
            ReDim Preserve SQLModAR(t)
            ReDim Preserve ODBCRSAR(t)
        End If

        SQLString = Trim(SQLString)
        ' Without a statement, the user is told and the function leaves through GetOut with its
        ' default False.
        If SQLString = "" Then
            Msg = "No SQL string provided"
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            GoTo GetOut
        End If

        ToDate = "" : FromDate = ""
        ToNum = "" : FromNum = "" : LastNum = ""

        WhereAT = "Do ODBC 1111 "

        strAddToSQL = ""

        mSQLAR = Split(SQLString, ";")
        n = UBound(mSQLAR)

        i = i
        ' The main statement keeps its % placeholders for SQLReplacements and its LIKE wildcards.
        SQLString = SQLString & " "
        ' A space is added first so that a statement ending in "AND" is caught too. "... WHERE x=1
        ' AND" becomes "... WHERE x=1 AND ", and the trailing " AND " is then cut, giving "...
        ' WHERE x=1".
        If Right(SQLString, Len(AndCon)) = AndCon Then SQLString = Left(SQLString, Len(SQLString) - Len(AndCon))
        WhereAT = "Do ODBC Redo "
        frmMain.lblMsg.Text = Replace(Replace(Replace(SQLString, vbCrLf, " "), vbCr, " "), vbLf, " ")


        ' Holds each subquery's field count at index SQLNdx-1. Rows that return fewer results than
        ' allowed are padded with that many tabs per missing row.
        FldsInSQLAR = New Integer(t) {}

        DOsqlString = SQLString

        fnDebug("Do ODBC, Executing " & DOsqlString, 5, False, True, True, False)
        ' Placeholders are replaced just before Execute. iRecordsAffected receives the provider's
        ' affected count.
        DOsqlString = SQLReplacements(DOsqlString)
        If MyTesting Then
        End If
        ODBCRS = ODBCCon.Execute(DOsqlString, iRecordsAffected)

        X = ""

        ' -777 marks a column not found. Each test keeps only the first matching column, compares
        ' names without regard to case, and ignores a blank configured name.
        ProductIDColNum = -777
        LineIDColNum = -777
        OrdersIDColNum = -777
        OrderNoColNum = -777
        sMapOrderNoNamePtr = -777
        For i = 0 To ODBCRS.Fields.Count - 1
            Z = UCase(Trim(ODBCRS.Fields(i).Name))

            If Z = UCase(DBNameProductID) And DBNameProductID <> "" And ProductIDColNum < 0 Then ProductIDColNum = i
            If Z = UCase(DBNameLineID) And DBNameLineID <> "" And LineIDColNum < 0 Then LineIDColNum = i
            If Z = UCase(DBNameOrderID) And DBNameOrderID <> "" And OrdersIDColNum < 0 Then OrdersIDColNum = i
            If Z = UCase(DBNameOrderNo) And DBNameOrderNo <> "" And OrderNoColNum < 0 Then OrderNoColNum = i
            If Z = UCase(sMapOrderNoName) And sMapOrderNoName <> "" And sMapOrderNoNamePtr < 0 Then sMapOrderNoNamePtr = i

            If Z = UCase("PR_UDSearch4") Then i = i
        Next i

        ' Runs each subquery once against the first row's product ID only to learn its field count
        ' for the header. %firstlimit% is inserted after SELECT. When the form asks for it,
        ' everything from WHERE onward is dropped and %lastlimitselect% is appended.
        For SQLNdx = 1 To t
            If ODBCRS.EOF = False And DBNameProductID <> "" Then
                X = ODBCRS.Fields(DBNameProductID).Value
                If UBound(SQLOrigAR) > 0 And X <> "" Then
                    ' The product ID goes through DBToReplace so quotes in it do not break the SQL
                    ' literal.
                    SQLModAR(SQLNdx) = Trim(Replace(SQLOrigAR(SQLNdx), "%productid%", DBToReplace(X)))
                    SQLModAR(SQLNdx) = Replace(SQLModAR(SQLNdx), "SELECT ", "SELECT %firstlimit% ")
                    B = frmSpecial.chkSQLRemoveWhere.Checked
                    i = InStr(SQLModAR(SQLNdx), "WHERE")
                    If i > 0 And frmSpecial.chkSQLRemoveWhere.Checked Then SQLModAR(SQLNdx) = Left(SQLModAR(SQLNdx), i - 1) : SQLModAR(SQLNdx) = SQLModAR(SQLNdx) & " %lastlimitselect%"
                    SQLModAR(SQLNdx) = SQLReplacements(SQLModAR(SQLNdx))
                    If SQLModAR(SQLNdx) <> "" Then DOsqlString = SQLModAR(SQLNdx) : DOsqlString = SQLReplacements(DOsqlString) : ODBCRSAR(SQLNdx) = ODBCCon.Execute(DOsqlString, o) : FldsInSQLAR(SQLNdx - 1) = ODBCRSAR(SQLNdx).Fields.Count
                End If
            End If
        Next SQLNdx
        WhereAT = "Do ODBC 2222222 "
        If ODBCRS.EOF = False Then
            If DBNameProductID <> "" Then
                If ODBCRS Is Nothing Then i = i
                X = ODBCRS.Fields(DBNameProductID).Value
                If UBound(SQLOrigAR) > 0 And X <> "" Then
                    SQLString2 = Trim(Replace(SQLOrigAR(1), "%productid%", DBToReplace(X)))
                    ' Limits the second statement to one row: TOP 1 is added unless ConnString
                    ' contains MYSQL, in which case LIMIT 0,1 is appended.
                    If frmSpecial.chkSQLAddTop1.Checked Then If InStr(UCase(ConnString), "MYSQL") = 0 Then SQLString2 = Replace(SQLString2, "SELECT ", "SELECT TOP 1 ") Else SQLString2 = SQLString2 & " LIMIT 0,1"
                    If frmSpecial.chkSQLRemoveWhere.Checked Then i = InStr(SQLString2, "WHERE") : If i > 0 Then SQLString2 = Left(SQLString2, i - 1)
                    If SQLString2 <> "" Then DOsqlString = SQLString2 : DOsqlString = SQLReplacements(DOsqlString) : ODBCRS2 = ODBCCon.Execute(DOsqlString, o)
                End If
            End If
        End If
        WhereAT = "Do ODBC 3333333333 "
        ' In testing mode any pending error is shown and the function exits at once.
        If MyTesting And Err.Number <> 0 Then
            Msg = Erd & nl & Z
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            Exit Function
        End If

        n = ODBCRS.Fields.Count
        Hdr = ""
        ConfigAmtDbl = 0
        ReDim iBadFldsAR(1)
        ReDim ConfigColAR(11)
        ConfigMaxCols = 11
        ConfigID = ""
        ExtrasCol = -3
        ' The header starts with the main recordset's field names, tab-separated. An unnamed first
        ' column is labelled "SysDateTime".
        For iFldNdx = 0 To n - 1
            Z = ODBCRS.Fields(iFldNdx).Name  ' get ODDC name of Fld
            If Z = "" And iFldNdx = 0 Then Z = "SysDateTime"
            Y = LCase(Z)
            If iFldNdx > 128 Then i = i
            Hdr = Hdr & Z & vbTab
        Next iFldNdx
        WhereAT = "Do ODBC 444444444 "
        If SQLString2 <> "" And X <> "" Then
            n = ODBCRS2.Fields.Count
            For iFldNdx = 0 To n - 1
                Z = ODBCRS2.Fields(iFldNdx).Name
                Hdr = Hdr & Z & vbTab
                SubHdrAR(SQLNdx) = SubHdrAR(SQLNdx) & Z & vbTab
            Next iFldNdx
            If DBOptsMaxFieldsAR(SQLNdx) > 1 Then
                For i = 1 To DBOptsMaxFieldsAR(SQLNdx)
                    Hdr = Hdr & SubHdrAR(SQLNdx)
                Next i
            End If
            SQLNdx += 1
        End If


        ' Each subquery's field names are added once, then repeated DBOptsMaxFieldsAR(SQLNdx-1)-1
        ' more times. Fields A and B with a maximum of 3 give A, B, A, B, A, B, one group per
        ' allowed row.
        For SQLNdx = 1 To t
            If t > 0 And X <> "" Then
                n = ODBCRSAR(SQLNdx).Fields.Count
                For iFldNdx = 0 To n - 1
                    Z = ODBCRSAR(SQLNdx).Fields(iFldNdx).Name
                    Hdr = Hdr & Z & vbTab
                    SubHdrAR(SQLNdx) = SubHdrAR(SQLNdx) & Z & vbTab
                Next iFldNdx

                If DBOptsMaxFieldsAR(SQLNdx - 1) > 1 Then
                    For i = 1 To DBOptsMaxFieldsAR(SQLNdx - 1) - 1
                        Hdr = Hdr & SubHdrAR(SQLNdx)
                    Next i
                End If
            End If
        Next SQLNdx

        WhereAT = "Do ODBC 5555555 "

        ' ConfigColAR was just reallocated, so element 9 is 0 here and the column count drops to
        ' 6.
        If ConfigColAR(9) = 0 Then ConfigMaxCols = 6

        iRs = 0
        o = ODBCRS.RecordCount
        If o < 0 Then i = i

        r = 0
        ' Jumps to the EOF test first, so an empty result writes no lines and the loop body runs
        ' once per remaining row.
        GoTo Zajoo
ZloopTop:
        ' DoEvents lets the Stop button set bStop. Stopping closes the database, sets retB to -2
        ' and returns False.
        Application.DoEvents()
        If bStop Then
            ODBCDBClose()
            bStop = False
            frmMain.lblMsg.Text = "Record Download Stopped"
            frmMain.lblMsg.Text = frmMain.lblMsg.Text
            fnDebug("Download STOPPED", 5, False, True, True, False)
            DoODBCNotUsed = False
            retB = -2
            GoTo GetOut
        End If

        ' Re-runs the second statement for this row's product ID and keeps its first row's cleaned
        ' values in RS2DataAR.
        If DBNameProductID <> "" Then
            X = ODBCRS.Fields(DBNameProductID).Value
            If UBound(SQLOrigAR) > 0 And X <> "" Then
                SQLString2 = Trim(Replace(SQLOrigAR(1), "%productid%", DBToReplace(X)))
                If SQLString2 <> "" Then
                    DOsqlString = SQLString2 : DOsqlString = SQLReplacements(DOsqlString) : ODBCRS2 = ODBCCon.Execute(DOsqlString, o)
                    n = ODBCRS2.Fields.Count : ReDim RS2DataAR(n)
                    If ODBCRS2.EOF = False Then
                        For iFldNdx = 0 To n - 1
                            Z = "" : FldValue = ODBCRS2.Fields(iFldNdx).Value : If IsDBNull(FldValue) = False Then Z = DBCleanFld(FldValue)
                            RS2DataAR(iFldNdx) = Z
                        Next iFldNdx
                    End If
                End If
            End If
        End If
        WhereAT = "Do ODBC 66666666666 "

        Y = ""
        If MyTesting Then V = ODBCRS.Fields(0).Value : r += 1 : If IsDBNull(V) = False Then Y = V

        Rec = ""
        n = ODBCRS.Fields.Count
        ReDim StringProductsAR(0)
        ReDim StringPriceAR(0)
        ReDim StringQtyAR(0)
        ReDim RSDataAR(n)
        ReDim RS2DataAR(0)
        ConfigID = ""
        ' First pass: each value becomes text. DBNull becomes "", arrays go to DBCleanFld, and
        ' other values go through DBFromReplace to undo quote escaping.
        For iFldNdx = 0 To n - 1
            FldValue = ODBCRS.Fields(iFldNdx).Value
            Z = ""
            If IsDBNull(FldValue) = False Then
                If IsArray(FldValue) Then
                    RSDataAR(iFldNdx) = DBCleanFld(FldValue)
                Else
                    Z = DBFromReplace(FldValue)
                    If Len(Z) > 600 Then
                    End If
                    RSDataAR(iFldNdx) = Z
                End If
            Else
                RSDataAR(iFldNdx) = ""
            End If
        Next iFldNdx
        'Second pass - go through mods
        For iFldNdx = 0 To n - 1
            Z = ""
            ' Arrays are rebuilt element by element, with numeric elements turned into characters
            ' by Chr. The characters in DBReplaceCharsAR are then removed.
            FldValue = RSDataAR(iFldNdx)
            If IsDBNull(FldValue) = False Then
                If IsArray(FldValue) Then
                    Z = ""
                    For o = 0 To UBound(FldValue)
                        If IsNumeric(FldValue(o)) Then Z = Z & Chr(FldValue(o)) Else Z = Z & DBFromReplace(FldValue(o))
                    Next o
                Else
                    Z = DBFromReplace(Trim(FldValue))
                End If
            End If
            For i = 0 To UBound(DBReplaceCharsAR)
                Z = Replace(Z, DBReplaceCharsAR(i), "")
            Next i
            If Len(Z) > 0 Then
                ' Encodes line breaks and tabs as visible text so that a field cannot break the
                ' tab-separated line. "a<CR><LF>b<TAB>c" becomes "a\r\lb\tc".
                Z = Replace(Replace(Replace(Replace(Z, vbCrLf, "\r\l"), vbCr, "\r"), vbLf, "\l"), vbTab, "\t")
            End If

            ' Columns listed in iBadFldsAR, for its first iBadNdx entries, are written as
            ' "***masked***". The check requires an index above 0, so column 0 is never masked.
            For o = 0 To iBadNdx - 1
                If iBadFldsAR(o) > 0 And iFldNdx = iBadFldsAR(o) Then Z = "***masked***"
            Next o

            ' Non-breaking spaces (Chr 160) become ordinary spaces. The special-character
            ' replacement then runs only when one of the two checkboxes is ticked.
            Z = Replace(Z, Chr(160), " ")
            If frmSpecial.chkRepSpecChars.Checked Or frmSpecial.chkRepAllSpecChars.Checked Then
                Z = ReplaceSpecChars2Norm(Z, frmSpecial.chkRepAllSpecChars.Checked, frmSpecial.txtRepAllSpecChars.Text, "")
            End If
            Rec = Rec & Z & vbTab
        Next iFldNdx
        sOrd = ""
        ' If no order-number name is mapped, it is looked up first as the document number and then
        ' as the database order number. If it is still blank, the download ends with an error.
        If CommonHeadingsM.sMapOrderNoName = "" And bDownloadItemsOnly = False Then
            If Not GetOthMapNm(PgmNamesAR(pgmFDocNum), PgmMapNmAR, othMapNmAR, i, CommonHeadingsM.sMapOrderNoName, False) Then i = i
            If CommonHeadingsM.sMapOrderNoName = "" Then
                i = i
                If Not GetOthMapNm(PgmNamesAR(pgmFDBOrderNo), PgmMapNmAR, othMapNmAR, i, CommonHeadingsM.sMapOrderNoName, False) Then
                End If
            End If
            If CommonHeadingsM.sMapOrderNoName = "" Then Msg = "Database Order No Name filed is blank" : DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False) : GoTo GetOut
        End If
        Z = ""
        If bDownloadItemsOnly = False Then
            ' sOrd stays "" for items-only downloads or when the order-number column was not found
            ' in the result.
            If sMapOrderNoNamePtr > -1 Then
                FldValue = RSDataAR(sMapOrderNoNamePtr)
                If IsDBNull(FldValue) = False Then sOrd = DBCleanFld(FldValue)
            End If
        End If
        WhereAT = "Do ODBC 88888888888 "
        ' The totals query runs only when the order number differs from the previous row's. For
        ' rows ordered 100, 100, 101, it runs for the first and third rows, and the second row
        ' reuses the first row's sTots.
        If sOrd <> sSaveORd Then
            ' Uses the second statement when there is one, otherwise the main statement again.
            SQLString = SQLOrigAR(0)
            If UBound(SQLOrigAR) > 0 Then If SQLOrigAR(1) <> "" Then SQLString = SQLOrigAR(1)
            WhereAT = SQL2
            fnDebug("Do ODBC Exec (123) SQL=" & SQLString, 5, False, True, True, False)
            WhereAT = "Do ODBC 99999999999 "

            DOsqlString = SQLReplacements(SQLString)

            ODBCRS2 = ODBCCon.Execute(DOsqlString, iRecordsAffected)

            iRs2 = 0

            n = ODBCRS2.Fields.Count
            ' iRs is 0 only for the first record, so the totals column names join the header once.
            If iRs = 0 Then
                For iFldNdx = 0 To n - 1
                    Hdr = Hdr & ODBCRS2.Fields(iFldNdx).Name & vbTab
                Next iFldNdx
            End If

            sTots = ""
            Application.DoEvents()
            ' Every totals row is flattened into sTots, tab after tab, using the raw values rather
            ' than the cleaned ones. Trial mode stops after pvTrialMax rows.
            Do Until ODBCRS2.EOF
                n = ODBCRS2.Fields.Count : ReDim RS2DataAR(n)
                For iFldNdx = 0 To n - 1
                    Z = "" : FldValue = ODBCRS2.Fields(iFldNdx).Value : If IsDBNull(FldValue) = False Then Z = DBCleanFld(FldValue)
                    sTots = sTots & ODBCRS2.Fields(iFldNdx).Value & vbTab
                    RS2DataAR(iFldNdx) = Z
                Next iFldNdx
                iRs2 += 1
                If pvTrial And iRs2 > pvTrialMax Then
                    Msg = "Trial Version Limited to " & pvTrialMax & " records if you have purchsed the product please register from the Help, Register menu"
                    DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 99, False, False, True, False)
                    frmMain.lblMsg.Text = Msg
                    Exit Do
                End If
                ODBCRS2.MoveNext()
            Loop
        Else
            o = 0
        End If

        ' Third pass, per subquery: when an order ID is set or only items are downloaded, the
        ' subquery is rerun with this row's product ID. Then up to DBOptsMaxFieldsAR(SQLNdx-1) of
        ' its rows are appended. Here CR and LF are removed and tabs become spaces, rather than
        ' being encoded.
        For SQLNdx = 1 To t
            o = 0
            SQLNdx = SQLNdx
            If ODBCRS.EOF Then Exit For
            If t > 0 Then
                If UBound(SQLOrigAR) > 0 Then
                    If sOrderID <> "" Or bDownloadItemsOnly Then
                        X = ""
                        If DBNameProductID <> "" Then
                            V = ODBCRS.Fields(DBNameProductID).Value
                            If V <> Nothing Then X = V
                        End If
                        If X <> "" Then
                            SQLModAR(SQLNdx) = Trim(Replace(SQLOrigAR(SQLNdx), "%productid%", DBToReplace(X)))
                            Z = SQLReplacements(SQLModAR(SQLNdx))
                            If SQLModAR(SQLNdx) <> "" Then DOsqlString = Z : ODBCRSAR(SQLNdx) = ODBCCon.Execute(DOsqlString, o)
                        End If
                    End If
                End If
                k = 0
                FldCnt = 0
                Do While ODBCRSAR(SQLNdx).EOF = False
                    k += 1
                    n = ODBCRSAR(SQLNdx).Fields.Count
                    For i = 0 To n - 1
                        FldCnt += 1
                        Z = "" : FldValue = ODBCRSAR(SQLNdx).Fields(i).Value : If IsDBNull(FldValue) = False Then Z = FldValue
                        Z = Replace(Replace(Replace(Z, vbCr, ""), vbLf, ""), vbTab, " ")
                        Rec = Rec & Z & vbTab
                    Next i
                    If k >= DBOptsMaxFieldsAR(SQLNdx - 1) Then Exit Do

                    ODBCRSAR(SQLNdx).MoveNext()
                Loop
                i = i
                ' Pads the missing rows so the columns stay aligned with the header. With a
                ' maximum of 3, two fields and one returned row, k = 1, so two padding steps add
                ' two tabs each. A subquery with no rows gets every group padded.
                If SQLNdx - 1 <= UBound(DBOptsMaxFieldsAR) Then
                    If DBOptsMaxFieldsAR(SQLNdx - 1) > 0 Then
                        For i = k To DBOptsMaxFieldsAR(SQLNdx - 1) - 1
                            vDest = New String(vbTab, FldsInSQLAR(SQLNdx - 1))
                            Rec = Rec & vDest
                        Next i
                    End If
                End If

            End If
        Next SQLNdx

' Reached at the end of each row, and also directly when building the connection string fails at
' the start.
AfterSQL:
        WhereAT = "Do ODBC After SQL  "
        ' Totals follow the main fields and subquery cells on the same line.
        Rec = Rec & sTots

        sSaveORd = sOrd

        ' The header is written before the first record and then cleared, so later records do not
        ' repeat it.
        If Len(Hdr) > 0 Then PrintLine(pFileNo, Hdr) : Hdr = ""
        PrintLine(pFileNo, Rec)
        iRs = iRs + 1

        ' The second recordset is closed after each row so the next row's statement starts fresh.
        If Not ODBCRS2 Is Nothing Then If ODBCRS2.State = 1 Then ODBCRS2.Close()
        ODBCRS2 = Nothing

        For iFldNdx = 0 To ConfigRecsNdx - 1
            If ConfigRecsAR(iFldNdx) <> "" Then PrintLine(pFileNo, ConfigRecsAR(iFldNdx))
        Next iFldNdx

        ODBCRS.MoveNext()
        frmMain.lblMsg.Text = "Getting ODBC Record " & iRs
        Application.DoEvents()
        frmMain.Refresh()
Zajoo:
        If Not ODBCRS.EOF Then GoTo ZloopTop
        If MyTesting And iRs = 0 Then
        End If
        WhereAT = "Do ODBC B4 close and exit "
        ' The row counter becomes the output count.
        pOutRecCnt = iRs
        DoODBCNotUsed = True

GetOut:

        WhereAT = "Do ODBC close and exit "
        On Error Resume Next

        ' With errors ignored, ODBCDBClose releases everything, and the remaining Close calls only
        ' tidy up objects that may already be gone.
        If pClose Then
            ODBCDBClose()

            ODBCRS.Close()
            ODBCRS2.Close()
            ODBCRS3.Close()
            ODBCCon.Close()
            ODBCRS = Nothing
            ODBCRS2 = Nothing

        End If
        Exit Function

ErrorGetOut:
        Ern = Err.Number : Erd = Err.Description
        ' The message carries the error in decimal and hex plus the WhereAT step, so the log shows
        ' how far the download got.
        Msg = "Do ODCBC Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd & " " & WhereAT
        Z = FormMain.lblMsg.Text
        FormMain.lblMsg.Text = Msg
        frmMain.lblMsg.Text = FormMain.lblMsg.Text
        ' Error 99999 during the totals step ends quietly, with no message.
        If Ern = 99999 And WhereAT = SQL2 Then Resume GetOut

        fnDebug("Do SQL String=" & DOsqlString & nl & Msg, 5, False, True, True, False)

        If MyTesting Then
            Stop : Resume GetOut : If Ern = &H80040E14 Then Resume
        End If

        ' For "object is closed" (3704), the handler waits pTimeDelaySecs, or 2 seconds when that
        ' is at most 0 or over 120, reopens the connection and retries the failing statement.
        ' retCnt allows at most six attempts.
        If Ern = 3704 And InStr(Erd, "not allowed when the object is closed") > 0 And retCnt < 6 Then
            fnDebug("Do ODBC Re-open Resume " & Msg, 5, False, True, True, False)
            If retCnt < 6 Then
                L = pTimeDelaySecs : If L <= 0 Or L > 120 Then L = 2
                frmMain.lblMsg.Text = "Sleeping for " & L & " seconds for retry (3704) " & Msg : fnDebug(frmMain.lblMsg.Text, 5, False, True, True, False)
                Sleep(L * 1000)
                If ODBCConnString <> "" Then fnDebug("Do ODBC Re-open Resume Reopen " & Msg, 5, False, True, True, False) : ODBCCon.Open(ODBCConnString, "", "") : retCnt += 1 : Resume
                retCnt += 1
                fnDebug("Do ODBC Re-open Resume Get Conn String " & Msg, 5, False, True, True, False)
                If ODBCSetupConnString() Then fnDebug("Do ODBC Re-open Resume Get Conn String open then resume" & Msg, 5, False, True, True, False) : ODBCCon.Open(ODBCConnString, "", "") : Resume
            End If

        End If
        ' Error 3705 gets one rebuild-and-retry. bRetry is reset at the top of each call.
        If Ern = 3705 And bRetry = False And retCnt < 6 Then
            ODBCDBClose()
            retCnt += 1
            L = pTimeDelaySecs : If L <= 0 Or L > 120 Then L = 2
            frmMain.lblMsg.Text = "Sleeping for " & L & " seconds for retry (3705) " & Msg : fnDebug(frmMain.lblMsg.Text, 5, False, True, True, False)
            Sleep(L * 1000)
            bRetry = True : fnDebug("Do ODBC retry (1)" & Msg, 5, False, True, True, False)
            If ODBCSetupConnString() Then Resume
        End If
        ' An SQL syntax or execution error shows the statement error, stops polling, sets retB to
        ' Cancel and returns False.
        If Ern = &H80040E14 Then
            fnDebug(Msg, 5, False, True, True, False)
            Msg = "Error return from SQL " & nl & nl & Msg & nl
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to STOP ", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
            If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = "Operation canceled (ODBC189) " & Erd Else frmMain.lblMsg.Text = "Operation continuing (ODBC189B) " & Erd
            fnDebug("Do ODBC " & frmMain.lblMsg.Text, 5, False, True, True, False)
            If MyTesting Then Stop
            ODBCDBClose()
            If PollingIsOn Then frmMain.lblMsg.Text = "Polling Stopped " & frmMain.lblMsg.Text
            If frmMain.PollingStop() Then i = i
            retB = MsgBoxResult.Cancel
            Return False
        End If

        ' For this provider error, a "Lost connection" message retries with a new connection while
        ' retCnt, raised first, is under 3, which allows two retries. An "is ambiguous" message
        ' sets retB to Cancel.
        If Ern = &H80004005 Then 'MySQL could not find the driver
            Msg = "Could not connect to database (the driver may not be installed), SQL incorrect or connection lost " & nl & nl & Msg & nl & WhereAT & " storendx=" & ThisStoreNdx
            fnDebug("Do ODBC ErrX " & Msg & nl & ODBCConnStringCoded, 5, False, True, True, False)
            retCnt += 1

            ODBCDBClose()
            If InStr(Erd, "Lost connection") > 0 Then
                If retCnt < 3 Then
                    L = pTimeDelaySecs : If L <= 0 Or L > 120 Then L = 2
                    frmMain.lblMsg.Text = "Sleeping for " & L & " seconds for retry " & Msg
                    Sleep(L * 1000)
                    ODBCCon = New ADODB.Connection
                    ODBCCon.Open(ODBCConnString, "", "")
                    Resume
                End If
            ElseIf InStr(Erd, "is ambiguous") > 0 Then
                Msg = "SQL/Map Error - Cannot continue " & Msg : retB = MsgBoxResult.Cancel
            End If
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            Return False
        End If
        ' Negative codes are reported as a connection problem. Everything is then closed and the
        ' function leaves through GetOut.
        If Ern < 0 Then
            Msg = "Database connection problem" & nl & nl & Msg
        End If
        If MyTesting Then Stop
        ODBCDBClose()
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)

        If MyTesting Then Stop
        frmMain.lblMsg.Text = Replace(Msg, vbCrLf, " ")
        frmMain.lblMsg.Text = frmMain.lblMsg.Text
        Resume GetOut
    End Function 'DoODBCNotUsed()


    ''' <summary>
    ''' Logs entry and returns True. The handler below runs only if an error is raised before that
    ''' return; error 5 with "Not a legal OleAut date" resumes at the next statement.
    ''' </summary>
    Private Function DoODBCOthersGetSQLParms() As Boolean
        'DoODBCOthersGetSQLParms - Get sql custom and product parms
        '                Return true if normal
        '                Return false meaning bad error occured.
        Dim i, n, o, s, t As Short
        On Error GoTo ErrorGetOut

        fnDebug("Do ODBCO thers Get SQL Parms, Entered ", 5, False, True, True, False)

        Return True
        Return False
ErrorGetOut:
        Ern = Err.Number : Erd = Err.Description
        Msg = "Do ODCBC (others) Err=" & Ern & nl & Erd


        If Ern = 99999 And WhereAT = SQL2 Then Exit Function

        If MyTesting Then If Not (Ern = 5 And InStr(Erd, "Not a legal OleAut date") > 0) Then Stop Else Resume
        If Ern = 5 And InStr(Erd, "Not a legal OleAut date") > 0 Then fnDebug(Msg & " **** RESUME NEXT **** ", 5, False, True, True, False) : Resume Next
        ' One rebuild-and-retry for 3705, guarded by the shared bRetry flag.
        If Ern = 3705 And bRetry = False Then
            bRetry = True : ODBCDBClose() : fnDebug("Do ODBC retry (1)" & Msg, 5, False, True, True, False)
            If ODBCSetupConnString() Then Resume
        End If
        If Ern = &H80040E14 Then
            fnDebug(Msg, 5, False, True, True, False)
            Msg = "Error return from SQL (others) " & nl & nl & Msg & nl
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
            If MyTesting Then Stop : Resume
        Else 'actually this else may be wrong.  Need to check every error not just the last one that comes along.
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)

            frmMain.lblMsg.Text = Msg
            frmMain.lblMsg.Text = Msg
        End If

    End Function

    ''' <summary>
    ''' Closes the main recordsets and connection only when their State is 1, then sets them to
    ''' Nothing. It then closes each SQLRsAR and SQLCNar entry, ignoring per-entry errors. It
    ''' returns True only after the SQLCNar loop; when that array is Nothing or unusable, it reports
    ''' False.
    ''' </summary>
    Function ODBCDBClose(Optional ByRef pOutReason As String = "") As Boolean
        'ODBCDBClose - Close ODBC db
        ' Parameters: pOutReason - If not succesful (close) a reason
        ' Return: True = good close, false = bad close

        On Error Resume Next
        Dim i, n As Integer
        Dim Reason As String = ""
        On Error GoTo ErrorGetOut
        fnDebug("DB Close Entered ", 5, False, True, True, False)
        pOutReason = ""

        If Not ODBCRS Is Nothing Then If ODBCRS.State = 1 Then ODBCRS.Close()
        If Not ODBCRS2 Is Nothing Then If ODBCRS2.State = 1 Then ODBCRS2.Close()
        If Not ODBCCon Is Nothing Then If ODBCCon.State = 1 Then ODBCCon.Close()
        ODBCRS = Nothing
        ODBCRS2 = Nothing
        ODBCCon = Nothing

        If SQLRsAR Is Nothing OrElse SQLRsAR.Length < 0 Then GoTo tryCN

        On Error Resume Next
        ' UBound is tried with errors ignored to find out whether the array is usable. On failure,
        ' the code moves on to the connections.
        i = UBound(SQLRsAR)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo ErrorGetOut
        If Ern <> 0 Then fnDebug("DB Close SQLRs AR Trying CNs Err=" & Ern & " " & Erd, 5, False, True, True, False) : GoTo tryCN

        For i = 0 To UBound(SQLRsAR)
            On Error Resume Next
            If Not SQLRsAR(i) Is Nothing AndAlso SQLRsAR(i).State = ODBCCon.State Then SQLRsAR(i).Close() : SQLRsAR(i) = Nothing
        Next i
tryCN:
        If SQLCNar Is Nothing OrElse SQLCNar.Length < 0 Then GoTo zIsNotOpen

        On Error Resume Next
        i = UBound(SQLCNar)
        Ern = Err.Number
        Erd = Err.Description
        On Error GoTo ErrorGetOut
        If Ern <> 0 Then pOutReason = "SQL Close DB CNs AR Err=" & Ern & " " & Erd : GoTo zIsNotOpen
        On Error GoTo ErrorGetOut
        For i = 0 To UBound(SQLCNar)
            On Error Resume Next
            If Not SQLCNar(i) Is Nothing Then SQLCNar(i).Close() : SQLCNar(i) = Nothing
        Next i
        ' Success is set only here, after the connection array has been walked.
        ODBCDBClose = True


zIsNotOpen:
        fnDebug("DB Close Exit " & ODBCDBClose & " " & pOutReason, 5, False, True, True, False)
        Exit Function
ErrorGetOut:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DB Close Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume : Resume zIsNotOpen

        pOutReason = Msg

        fnDebug("Close DB err" & Ern & " " & Erd, 5, False, True, True, False)
        Resume zIsNotOpen
    End Function

    ''' <summary>
    ''' Fills the %user% and %password% tokens in the connection template from the main form.
    ''' Template "DSN=x;UID=%user%;PWD=%password%" with user "u" gives the coded string
    ''' "DSN=x;UID=u;PWD=%password%". The real string gets the decoded password in place of the
    ''' token.
    ''' </summary>
    Function ODBCSetupConnString() As Boolean
        'ODBCSetupConnString - Build the connection string
        '                Return true if normal
        '                Return false if error occured.

        Dim i, n, o, t As Short
        Dim x As String = ""
        Dim y As String = ""
        Dim s As String = ""
        On Error GoTo ErrorGetOut
        ' bRetried is local, so the 3705 retry happens at most once per call.
        Dim bRetried As Boolean = False

        y = frmMain.txtBaseURL.Text
        x = Replace(y, "%user%", frmMain.txtCartID.Text)
        ' The coded string is stored before the password is decoded, so only the form without the
        ' password is logged.
        ODBCConnStringCoded = x
        y = frmMain.txtPW.Text : fnDebug("ODBC Setup Connstring " & ODBCConnStringCoded, 5, False, True, True, False)
        s = DecodePSWD(y)
        y = frmMain.txtBaseURL.Text
        x = Replace(x, "%password%", s)

        ODBCConnString = x
        ODBCSetupConnString = True
GetOut:
        fnDebug("ODBC Setup Conn String Exit " & ODBCSetupConnString & " ", 5, False, True, True, False)
        Exit Function
ErrorGetOut:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do ODCBC ErrX=" & Ern & " " & Erd

        If Ern = 99999 And WhereAT = SQL2 Then Resume GetOut : Resume


        If Ern = 3705 And bRetried = False Then
            bRetried = True : ODBCDBClose() : fnDebug("Do ODBC retry (2)" & Msg, 5, False, True, True, False) : Resume
        End If
        If Ern = &H80040E14 Then
            fnDebug(Msg, 5, False, True, True, False)
            Msg = "Error return from SQL " & nl & Msg
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        Else 'actually this else may be wrong.  Need to check every error not just the last one that comes along.
            If MyTesting Then Stop : Resume
            DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)

        End If

    End Function

    ''' <summary>
    ''' Escapes quotes for the target database. pDBType decides, or else "MYSQL" in the base URL.
    ''' The MySQL case backslash-escapes both quote kinds, so O'Neil becomes O\'Neil; the other case
    ''' doubles single quotes, giving O''Neil. Any other pDBType returns the text unchanged.
    ''' </summary>
    Function DBToReplace(pS As String, Optional pDBType As String = "") As String
        'DBToReplace - escape quotes for the target database (MySQL with backslashes, others by doubling)

        Dim i, n As Int16
        Dim cartURL As String = ""

        Dim Y As String = ""
        Dim X As String = pS
        If pDBType <> "" Then Y = UCase(pDBType) Else cartURL = UCase(frmMain.txtBaseURL.Text) : If InStr(cartURL, "MYSQL") > 0 Then Y = "Y" Else Y = "W"
        Select Case Y
            Case "Y"
                'always Chr(39)
                X = Replace(Replace(pS, "'", "\'"), """", "\""")
                Exit Select
            Case "W"
                X = Replace(pS, "'", "''")
        End Select
        Return X
    End Function

    ''' <summary>
    ''' Reverses the escaping. For MySQL, "\\" is parked in a marker string, every other backslash
    ''' is removed, and the marker becomes one backslash: "It\'s a \\ path" becomes "It's a \ path".
    ''' Otherwise doubled single quotes are collapsed.
    ''' </summary>
    Function DBFromReplace(pS As String, Optional pDBType As String = "") As String
        'DBFromReplace - replace [browser "friendly"] ' to one '
        Dim i, n As Int16
        Dim cartURL As String = ""

        Dim Y As String = ""
        Dim X As String = pS
        If pDBType <> "" Then Y = UCase(pDBType) Else cartURL = UCase(frmMain.txtBaseURL.Text) : If InStr(cartURL, "MYSQL") > 0 Then Y = "Y" Else Y = "W"
        Select Case Y
            Case "Y"
                Dim s As String = "~|!|!|.."
                X = Replace(X, "\\", s)
                X = Replace(X, "\", "")
                X = Replace(X, s, "\")
                Exit Select
            Case "W"
                X = Replace(pS, "''", "'")
        End Select
        Return X
    End Function

    ''' <summary>
    ''' Only a string equal to the live connection string is swapped for the coded one; any other
    ''' string is returned unchanged.
    ''' </summary>
    Private Function MaskConnString(ByVal pConnString As String) As String
        'MaskConnString - the connection string for logs and messages, without the decoded password
        If ODBCConnString <> "" AndAlso pConnString = ODBCConnString Then Return ODBCConnStringCoded
        Return pConnString
    End Function

    ''' <summary>
    ''' Builds the connection string if needed, then either loads the Excel DataTables or opens pCN
    ''' over ADO. The Excel path is taken when the Excel option is checked and either the Excel
    ''' interface box is ticked or Excel reports a 64-bit system. An already-open pCN (State not 0)
    ''' counts as success. Returns False with pOutReason when the string is blank or an error is
    ''' reported.
    ''' </summary>
    Public Function ODBCOpenDB(ByRef pCN As ADODB.Connection, ByRef pConnString As String, ByRef pOutRs As ADODB.Recordset, Optional ByVal pTimeDelaySecs As Int16 = 2, Optional ByVal pBuildString As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean
        'ODBCOpen - Return True if success
        Dim DBName, pwd As String
        Dim i, n As Short
        Dim retCnt As Short = 0
        Dim ExcelLastWrite As Date

        On Error GoTo ErrorGetOut
        fnDebug("ODBC Open DB Entered store=" & ThisStoreNdx & " " & MaskConnString(pConnString) & " UseExcel=" & FormMain.chkDBUseExcelInterface.Checked, 5, False, True, True, False)
        pOutReason = ""
        If ODBCConnString = "" Or pBuildString Then
            If Not ODBCSetupConnString() Then pOutReason = "ODBC Setup Conn String Failed " : GoTo GetOut2
        End If

        If pConnString = "" Then
            pOutReason = "Connect string is blank"
            DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, True, False, True, False)
        Else
            ' The value parsed into pwd is used below as the workbook path, with its quotes
            ' removed.
            DBParseConnectionString(pConnString, "", DBName, pwd, "", pOutReason)

            If pConnString.Contains("SQL Server") OrElse pConnString.Contains("MySQL") Then DBWildCard = "%" Else DBWildCard = "*"

            If FormMain.optDBExcel.Checked AndAlso (FormMain.chkDBUseExcelInterface.Checked OrElse (Not ExcelAppObj Is Nothing AndAlso ExcelAppObj.OperatingSystem.Contains("(64-bit)"))) Then
                pwd = Replace(pwd, """", "")
                ExcelLastWrite = My.Computer.FileSystem.GetFileInfo(pwd).LastWriteTime
                ' Reloads only when nothing has been loaded yet or the workbook was written after
                ' the last load; otherwise the existing tables are reused.
                If dtCustomers Is Nothing OrElse dbExcelLastTimeUpdated < ExcelLastWrite Then
                    FormMain.lblMsg.Text = "Building DataTables from Excel " & pwd
                    FormMain.lblMsg.Refresh()
                    fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False)
                    ODBCOpenDB = ExcelOpenAndPopulate(Replace(pwd, """", ""), pOutReason)
                    If ODBCOpenDB Then
                        FormMain.lblMsg.Text = "Build DataTables from Excel complete " & pwd
                        FormMain.lblMsg.Refresh()
                        fnDebug(FormMain.lblMsg.Text, 5, False, True, True, False)
                        dbExcelLastTimeUpdated = ExcelLastWrite
                    Else
                        FormMain.lblMsg.Text = "Build DataTables from Excel ended in error " & pOutReason
                        FormMain.lblMsg.Refresh()
                    End If
                Else
                    ODBCOpenDB = True
                End If
            Else
                If Not pCN Is Nothing AndAlso pCN.State <> 0 Then
                    ODBCOpenDB = True
                    pOutReason = "Already Opened"
                Else
                    pCN = New ADODB.Connection
                    ' A client-side cursor makes RecordCount return the real row count, which
                    ' ODBCSQLExec reports for SELECT statements.
                    pCN.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    fnDebug("ODBC Open DB opening DB ", 5, False, True, True, False)
                    pCN.Open(pConnString, "", "")
                    ODBCOpenDB = True
                End If
            End If
        End If
GetOut2:
        fnDebug("ODBC Open DB Exit " & ODBCOpenDB & " " & pOutReason & " Cn String=" & MaskConnString(pConnString), 5, False, True, True, False)

        Exit Function
ErrorGetOut:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "ODBC Open DB Err=" & Ern & " " & Erd & nl & MaskConnString(pConnString)
        If MyTesting Then Stop
        If Ern < 0 Then
            ' Provider error 80004005, unless its message starts with "Could not find" or "Cannot
            ' update", sleeps and retries the failing line. retCnt is local, so that gives two
            ' retries per call.
            If Ern = &H80004005 AndAlso (Not Erd.StartsWith("Could not find") AndAlso Not Erd.StartsWith("Cannot update")) Then
                fnDebug(pOutReason, 5, False, True, True, False)
                retCnt += 1
                If retCnt < 3 Then
                    'Perhaps this is a driver is not installed but a lost connection
                    L = pTimeDelaySecs : If L <= 0 Or L > 120 Then L = 2
                    Sleep(L * 1000)
                    Resume
                End If
                Msg = "ODBC Driver may not be installed or there could be an net connection problem " & nl & Msg
            End If
            pOutReason = "Connection/SQL Problem " & nl & pOutReason
        ElseIf FormMain.optDBExcel.Checked AndAlso (Ern = 3706 OrElse Erd.Contains("Provider not found")) Then
            pOutReason = "Either this is a 64 bit Excel and only 32 bit is supported or the AcccessRuntime 32 bit has not been installed" & vbCrLf & vbCrLf & pOutReason
        End If
        lblMsgCurr.Text = pOutReason
        DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        ' Setting retB to Cancel tells callers to stop. ODBCOpenDB is left False.
        retB = MsgBoxResult.Cancel

        Resume GetOut2
    End Function
    ''' <summary>
    ''' Closes and releases a recordset and its connection, late-bound, with errors ignored so that
    ''' either may already be closed or Nothing.
    ''' </summary>
    Private Sub SQLcloseDBobj(ByRef Obj, ByRef c)
        'sqlCloseDBobj - Close ODBC db
        On Error Resume Next
        Obj.Close
        c.Close
        Obj = Nothing
        c = Nothing
    End Sub

    ''' <summary>
    ''' On the Excel path, the call is handed to DatabaseSQLExec. Otherwise pCN is opened if it is
    ''' Nothing or not open, placeholders are replaced, and the statement runs with the affected
    ''' count returned. For statements starting with "SELECT " the row count is returned too.
    ''' Returns True on success, and also when the user cancels from the error dialog.
    ''' </summary>
    Function ODBCSQLExec(ByRef pCN As ADODB.Connection, ByRef pSQL As String, Optional ByRef pOutAffectedRows As Integer = -1, Optional ByRef pOutRS As ADODB.Recordset = Nothing, Optional ByVal pTimeDelaySecs As Int16 = 2, Optional ByRef pOutCustItemsRecordsReturned As Integer = -1, Optional ByVal pReportErrs As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        'ODBCSQLExec - Execute an SQL statement
        ' Parameters:   Output:
        '                   pOutAffectedRows - the number of records affected (for update)
        '                       pOutAffectedRows = - 10 (when missing) - The number of records to be read for selects
        '                       0 to n  - for updates
        '                   pOutRs - The recordset returned
        '                   pOutCustItemsRecordsReturned - for SELECT SQL it is the number of reccords returned
        Static bs As Boolean
        Dim i, n As Short
        Dim CNdbname As String = ""
        Dim Nm As String = ""
        Dim retCnt As Short = 0
        Dim retAgain As Boolean = False
        Dim X As String = ""


        On Error GoTo ErrorGetOut
        fnDebug("ODBC SQL Exec Store " & ThisStoreNdx & " " & pSQL, 5, False, True, True, False)

        pOutReason = ""
        ' Preset to -10, which is what callers see if the function leaves before Execute.
        If Not IsNothing(pOutAffectedRows) Then pOutAffectedRows = -10
        pOutCustItemsRecordsReturned = 0 'Could be zero if the error/warning option is choose so we don't want to say -1
        X = pSQL

        If ODBCConnString = "" Then ODBCSetupConnString()

        If FormMain.optDBExcel.Checked AndAlso (FormMain.chkDBUseExcelInterface.Checked OrElse (Not ExcelAppObj Is Nothing AndAlso ExcelAppObj.OperatingSystem.Contains("(64-bit)"))) Then
            ODBCSQLExec = DatabaseSQLExec(pSQL, pOutAffectedRows, pOutRS, pTimeDelaySecs, pOutCustItemsRecordsReturned, pReportErrs, pOutReason)
        Else

            If pCN Is Nothing Then
                If Not ODBCOpenDB(pCN, ODBCConnString, pOutRS, pTimeDelaySecs, False, "") Then
                    pOutReason = "Unable to open connection  "
                    fnDebug("ODBC SQL EXEC " & pOutReason, 5, False, True, True, False)
                    GoTo GotOut2
                End If
            Else
                If pCN.State <> 1 Then
                    If Not ODBCOpenDB(pCN, ODBCConnString, pOutRS, pTimeDelaySecs, False, pOutReason) Then
                        pOutReason = "Cannot open connection " & pOutReason
                        GoTo GotOut2
                    End If
                End If
            End If

            CNdbname = pCN.DefaultDatabase
            X = SQLReplacements(X)

            'Hard stop to keep program from really updating QB!
            If MyTesting AndAlso TestingDontUpdate AndAlso UCase(Strings.Left(X, 7)) = "UPDATE " Then
                If bs = False Then bs = True : Msg = "" : Stop : pOutAffectedRows = 1 : Return True
            End If


            DoEvents()
            ' A pending stop request cancels before executing and returns False.
            If bStop Then bStopIgnore = False : frmMain.lblMsg.Text = "Cancelled OSE00048" : Return False 'Break out of this loop and cancel the update
            If UCase(Strings.Left(X, 6)) <> "SELECT" Then i = i
            Nm = X
            pOutRS = pCN.Execute(X, i)
            pOutAffectedRows = i
            If X.ToUpper.StartsWith("SELECT ") Then pOutCustItemsRecordsReturned = pOutRS.RecordCount 'Return the selects record count (0 means no customer items)
            If MyTesting Then
            End If
            ' Provider warnings are logged even when Execute raised no error.
            n = pCN.Errors.Count : Msg = ""
            If n > 0 Then
                For i = 0 To pCN.Errors.Count - 1
                    Msg = Msg & pCN.Errors.Item(i).Description & vbCrLf
                Next
                fnDebug(Msg, 5, False, True, True, False)
            Else
                fnDebug("ODBC SQL Exec Exit Good returned rows=" & pOutAffectedRows, 5, False, True, True, False)
            End If
            If pOutAffectedRows <> 1 Then
            End If

            ODBCSQLExec = True
        End If
GotOut2:

        fnDebug("ODBC SQL Exec Exit " & ODBCSQLExec & ",aff=" & pOutAffectedRows & " " & pOutReason & " Rec Count=" & pOutCustItemsRecordsReturned, 5, False, True, True, False)
        Exit Function
ErrorGetOut:
        Ern = Err.Number : Erd = Err.Description
        Msg = "ODBC SQL Exec Err=" & Ern & " Hex(" & Hex(Ern) & ") " & Erd & nl & "Doing " & TheItemName & "  SQL=" & Nm & "////" & WhereAT

        If MyTesting Then
            L = 0 : Stop
            If L = 0 Then Resume
            If L = 1 Then Resume Next
            If L = 2 Then Return True
            If L = 3 Then Return False
            If L = 4 Then Resume GotOut2
        End If

        ODBCSQLExec = False

        ' Reconnects when the provider error mentions a lost Excel worksheet, a server that has
        ' gone away or a lost connection. It closes, sleeps the clamped delay, reopens and retries
        ' the statement, up to four times per call.
        If Ern = &H80004005 AndAlso retCnt < 4 AndAlso (Not (InStr(Erd, "Excel worksheet was lost") <= 0 AndAlso InStr(Erd, "server has gone away") <= 0) OrElse InStr(Erd, "Lost connection") > 0) Then
            'Perhaps it just timed out
            retCnt += 1
            retAgain = True
            fnDebug("ODBC SQL Exec Re-open " & Msg & ", Sleeping Secs=" & pTimeDelaySecs, 5, False, True, True, False)
            pCN.Close()
            L = pTimeDelaySecs : If L <= 0 Or L > 120 Then L = 2
            Sleep(L * 1000)
            pCN.Open(ODBCConnString, "", "")
            Resume
        End If
        If Ern = ErrActiveXNotInstalled Then
            Msg = "It appears that the Driver for ODBC is not installed (properly) " & vbCrLf & "Please install the appropriate driver " & vbCrLf & vbCrLf & Msg
        End If
        If pReportErrs Then
            DoErrorsNoReturn(Msg & nl & pSQL, "ERROR" & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate, or Cancel to STOP operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
        Else
            fnDebug(Msg, 5, False, True, True, False)
        End If
        ' Cancel in the error dialog returns True, with " Stopped (4)" on the status line.
        ' Otherwise the message goes to pOutReason and the function returns False.
        If retB = MsgBoxResult.Cancel Then frmMain.lblMsg.Text = " Stopped (4)" : Return True
        pOutReason = Msg

        Resume GotOut2
    End Function

    ''' <summary>
    ''' Replaces the %tokens% in an SQL string. The limit text comes from the first txtDBID entry
    ''' whose text appears in the base URL, case-insensitively, and fills %lastlimit%. %firstlimit%
    ''' is replaced with an empty string. The remaining tokens take module values such as table,
    ''' prefix, order ID, document number and the current date.
    ''' </summary>
    Public Function SQLReplacements(ByRef pSQL As String, Optional ByRef pNewFlag As Object = Nothing) As String
        'SQLReplacements - Make replacements
        ' Parameters:   Input
        '                 pSQL - the string to be processed
        '                     %qbimportedflag% - replaced with the NOT Imported flag
        '                 pNewFlag - "I..." or "N..." replaces %flag% with the imported or not imported flag
        Dim X, s, Y, t As String
        Dim i As Short
        Dim f As Boolean = False
        On Error GoTo ErrorGetOut
        s = pSQL
        Y = UCase(frmMain.txtBaseURL.Text)
        Dim ts As String = ""
        Dim ch As String = ""
        For i = 0 To frmSpecial.txtDBID.Count - 1
            If Y <> "" Then
                X = UCase(frmSpecial.txtDBID(i).Text)
                If InStr(Y, X) > 0 Then
                    f = True
                    ch = ""
                    ts = frmSpecial.txtDBLimit1(i).Text
                    Exit For
                End If
            End If
        Next i
        s = Replace(s, "%qbimportedflag%", DBNameQBImportedFlag)
        s = Replace(s, "%ordertable%", DBTabNameOrders)
        s = Replace(s, "%dbprefix%", DBNamePrefix)
        s = Replace(s, "%ordersidname%", DBNameOrderID)
        s = Replace(s, "%OrderID%", sOrderID)
        s = Replace(s, "%firstlimit%", ch)
        s = Replace(s, "%lastlimit%", ts)

        ' The difference between OrderNumber and DocNumber is OrderNumber is from the cart and DocNumber only comes from QB and includes a prefix

        s = Replace(s, "%TrnsNo%", sDocNum)
        s = Replace(s, "%OrderID%", sOrderID)
        s = Replace(s, "%CurrDate%", CurrDateYYYYMMYY)
        s = Replace(s, "%qbimportedflag%", DBNameQBImportedFlag)

        ' A flag starting with "I" puts the imported flag text in place of %flag%, and one
        ' starting with "N" puts the not-imported text. Any other value, or a blank flag text,
        ' leaves %flag% in the string.
        If Not IsNothing(pNewFlag) Then
            If Strings.Left(pNewFlag, 1) = "I" Then

                t = frmSpecial.txtDBFlagImported.Text
            ElseIf Strings.Left(pNewFlag, 1) = "N" Then
                t = frmSpecial.txtDBFlagNotImported.Text
            End If
            If t <> "" Then s = Replace(s, "%flag%", t)
        End If
        fnDebug("SQL Replacements was " & pSQL & nl & "Now " & s, 5, False, True, True, False)
        Return s
ErrorGetOut:
        Ern = Err.Number : Erd = Err.Description
        ' An error is shown to the user; no replaced string is produced for that call.
        Msg = "SQL Replacements Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume
        DoErrorsNoReturn(Msg, "ERROR" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
    End Function

    ''' <summary>
    ''' Returns the field's value only when pFld is among pHdrCols; otherwise it returns "" and
    ''' pOutIsDefined stays False. The value comes from pRS when one is given, or else from the
    ''' current DataRow picked by the table name. "Item" is tested before "Cust", so the default
    ''' "CustomerItems" reads drCustomerItemsCurrent. The result passes through DBCleanFld, so it is
    ''' trimmed and its doubled quotes are collapsed.
    ''' </summary>
    Function GetDBFldFromRSIfThere(ByVal pRS As ADODB.Recordset, ByVal pFld As String, ByVal pHdrCols() As String, Optional ByRef pOutIsDefined As Boolean = False, Optional ByVal pTable As String = "CustomerItems", Optional ByRef pOutReason As String = "") As String
        'GetDBFldFromRSIfThere - Set fld parms
        ' PRS is the recordset from (select Customer ...FROM CustomerItems)
        Dim i, n As Short
        Dim Ratio As String = ""
        Dim V As Object = Nothing
        Dim sInARReason As String
        Dim iDbg As Integer
        On Error GoTo ErrorGetOut
        pOutIsDefined = False
        retB = 0
        pOutReason = ""

        If IsInAR(pFld, pHdrCols, True, -3, -3, sInARReason) Then
            pOutIsDefined = True
            If Not pRS Is Nothing Then
                V = pRS.Fields(pFld).Value
            Else
                If FormMain.optDBExcel.Checked AndAlso (FormMain.chkDBUseExcelInterface.Checked OrElse (Not ExcelAppObj Is Nothing AndAlso ExcelAppObj.OperatingSystem.Contains("(64-bit)"))) Then
                    If pTable.Contains("Item") Then
                        V = drCustomerItemsCurrent.Item(pFld).ToString
                    ElseIf pTable.Contains("Cust") Then
                        If drCustomersCurrent Is Nothing Then pOutReason = "Table drCustomersCurrent is nothing " : GoTo GotOut
                        V = drCustomersCurrent.Item(pFld).ToString
                    ElseIf pTable.Contains("Pool") Then
                        V = drPoolsCurrent.Item(pFld).ToString
                    End If
                End If
            End If
            ' DataRow values were already turned into text with ToString, so a null there arrives
            ' as "" rather than DBNull.
            If IsDBNull(V) = False Then Ratio = DBCleanFld(V)
        End If
GotOut:
        If pOutReason <> "" Then fnDebug("Get DB Fld From RS if There Exit " & Ratio & ", Reason=" & pOutReason, 5, False, True, True, False)
        Return Ratio
ErrorGetOut:
        Ern = Err.Number : Erd = Err.Description
        pOutReason = "Get DB Fld From RS If There Err=" & Ern & " " & Erd & " Field=" & pFld
        If MyTesting Then
            Stop
            If iDbg = 0 Then Resume
            If iDbg = 1 Then Resume Next
            If iDbg = 2 Then Resume GotOut
            If iDbg = 3 Then Return Ratio
            If iDbg = 4 Then
                Return True
            ElseIf iDbg = 5 Then
                Return False
            End If
        End If
        ' Errors are logged as INFO and the value gathered so far, usually "", is returned instead
        ' of stopping the caller.
        WriteLog("INFO" & vbTab & vbTab & vbTab & pOutReason, False, False, "", "", "", "", "", "")

        Return Ratio

    End Function


End Module
