' Turns spreadsheet and database tables into in-memory data and reads single values from them.
' ConvertExcel2DataTable loads a worksheet into a DataTable, using its first row as column names.
' DBLoadNamesIntoArray collects column names into arrays, and DBGetIfThere and DBGetIfThereX check
' a requested column against the field-name array that matches the table name before reading the
' value. DatabaseSQLExec answers SELECT text by running its WHERE part as a DataTable.Select
' filter, and it records the first match in shared current-row variables. The customer lookups at
' the end build that SQL, and DBParseConnectionString and DBBackupFile work on the file named in a
' connection string.
Imports MiscSupport

Module DataBaseM
    ''' <summary>
    ''' Jet connection string for an Excel 97-2003 workbook at a fixed path; HDR=Yes takes the first
    ''' row as headers and IMEX=1 makes the provider read mixed-type columns as text.
    ''' </summary>
    Public ExcelJetConnString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\MyExcel.xls;Extended Properties=""Excel 8.0;HDR=Yes;IMEX=1"";"
    Public ConnStringPathKW As String = "%pth%" 'this is used with <file>.replace to replace a key word with the database path and name 
    Public ConnStringFFnKW As String = "LanviTo.xls" 'this is used with <file>.replace to replace a key word with the database path and name 
    ''' <summary>
    ''' The path keyword and the file-name keyword are built into the Data Source text, so the
    ''' string stays a template until the keywords are replaced.
    ''' </summary>
    Public ExcelConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source='" & ConnStringPathKW & ConnStringFFnKW & "'; Extended Properties=""Excel 12.0 Xml;HDR=YES"" "
    ''' <summary>
    ''' The %user% and %password% markers are literal text; nothing in this module fills them in.
    ''' </summary>
    Public AccessConnStringMDB As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & ConnStringPathKW & "LanviTo.mdb';User Id=%user%;Password=%password%;"
    ''' <summary>
    ''' Holds the same provider and .mdb file name as AccessConnStringMDB.
    ''' </summary>
    Public AccessConnStringACCDB As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & ConnStringPathKW & "LanviTo.mdb';User Id=%user%;Password=%password%;"
    ''' <summary>
    ''' Column names that failed a recordset read in DBGetIfThere. The list is created on the first
    ''' failure and keeps each name once, so the testing Stop fires only the first time a column is
    ''' missing.
    ''' </summary>
    Private missingRSColsLO As List(Of String)
    ''' <summary>
    ''' Same as missingRSColsLO, but for DataRow reads that fail.
    ''' </summary>
    Private missingDRColsLO As List(Of String)
    ''' <summary>
    ''' Set by the first intercepted UPDATE in testing mode, so only that first UPDATE returns the
    ''' simulated success; later ones carry on normally.
    ''' </summary>
    Private DataBase_TestSwt As Boolean
    '===================================================================================================
    Public Function DBLoadNamesIntoArray(pRS As ADODB.Recordset, ByRef pOutAR As String(), pDT As DataTable, ByRef pOutNdx As Short, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim ndx As Integer = 0
        Dim s As String = ""
        Dim TableName As String = ""
        ' A starting value of -4 lets a caller tell an early exit or an error apart from a real
        ' column count.
        pOutNdx = -4

        Try
            ' The method stops early only when both the recordset and the shared dtCustomers table
            ' are Nothing.
            If pRS Is Nothing AndAlso dtCustomers Is Nothing Then
                pOutReason = "RS is nothing"
                GoTo NormalExit
            End If
            ' A DataTable, when given, takes priority over the recordset.
            If pDT IsNot Nothing Then
                TableName = pDT.TableName
                If TableName.Contains("Items") Then
                ElseIf TableName.Contains("Cust") Then
                ElseIf TableName.Contains("Pools") Then
                End If

                ndx = pDT.Columns.Count
                ' ReDim sets the upper bound, so the array gets one more slot than there are
                ' columns. With 5 columns the indices run 0 to 5, slots 0 to 4 hold names, and
                ' slot 5 stays Nothing.
                ReDim pOutAR(ndx)
                For i = 0 To pDT.Columns.Count - 1
                    pOutAR(i) = pDT.Columns(i).ToString
                Next
            Else
                TableName = pRS.Source
                ndx = pRS.Fields.Count
                ReDim pOutAR(ndx)
                For i = 0 To ndx - 1
                    pOutAR(i) = pRS.Fields(i).Name
                Next
            End If
            ' After the loop, i is one past the last index, which equals the column count. For
            ' example, 5 columns gives 5 and 0 columns gives 0.
            pOutNdx = i
            DBLoadNamesIntoArray = True

        Catch ex As Exception
            Ern = Err.Number
            Erd = ex.Message
            pOutReason = "DB Load Names Into Array Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            s = Right(ex.StackTrace, 20)
            If MyTesting Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate")
        End Try

NormalExit:


        s = " none"
        If pOutAR IsNot Nothing Then s = Join(pOutAR, ",")
        fnDebug("DB Load Names Into Array Exit " & DBLoadNamesIntoArray & " " & pOutReason & " " & pOutNdx & " " & TableName)
    End Function
    '===================================================================================================
    Public Function DBGetIfThere(pColumn As String, pRS As ADODB.Recordset, ByRef pDR As DataRow, Optional pTable As String = "", Optional pTrim As Boolean = True, Optional pUCase As Boolean = False, Optional pDoSQL As Boolean = True, Optional ByRef pOutReason As String = "") As String
        Dim ndx As Short = 0
        Dim i As Short = 0
        Dim n As Short = 0
        Dim s As String = ""
        Dim sFieldName As String = ""
        Dim sInARReason As String = ""
        Dim sValue As String = ""

        Dim TableName As String = pTable
        Dim FldNmsAR As String() = Nothing
        Dim FldNmsCnt As Integer = 0

        pOutReason = ""
        Try
            ' At least one source is needed; with neither, the method returns an empty string
            ' along with a reason.
            If pRS Is Nothing AndAlso pDR Is Nothing Then
                pOutReason = "RS and DR are nothing"
                GoTo NormalExit
            End If

            ' For a recordset the source is its upper-cased SQL text, and the table name is taken
            ' from the word after FROM. For a DataRow it is the owning table's name.
            If pRS IsNot Nothing Then
                s = pRS.Source.ToString.ToUpper
            ElseIf pDR IsNot Nothing Then
                s = pDR.Table.TableName
            End If
            ' Collapses runs of spaces so that splitting on single spaces gives clean words. For
            ' example, "SELECT *   FROM  CUSTOMERS" becomes "SELECT * FROM CUSTOMERS".
            s = Replace(Replace(Replace(Replace(s, "     ", " "), "    ", " "), "   ", " "), "  ", " ")
            TableName = s

            ndx = InStr(s, "FROM ") ' first occurrence of " FROM
            sAR = Split(s, " ")
            sarCnt = UBound(sAR)
            ' Word 0 is skipped. The word after the first FROM becomes the table name; with no
            ' FROM, the whole collapsed text stays as TableName.
            For ndx = 1 To sarCnt
                If sAR(ndx) = "FROM" Then
                    TableName = sAR(ndx + 1)
                    Exit For
                End If
            Next ndx
            TableName = UCase(TableName)

            ' An explicit pTable overrides whatever was found in the SQL or the DataRow.
            If pTable <> "" Then TableName = pTable
            TableName = UCase(TableName)
            ' Matching is by substring, and ITEMS is tested first. A name such as "CUSTOMERITEMS"
            ' contains both ITEMS and CUSTOMERS, so it picks the customer-items field list.
            If TableName.Contains("ITEMS") Then
                FldNmsAR = CustomerItemsFieldNmsAR
                FldNmsCnt = CustomerItemsFieldsNdx
            ElseIf TableName.Contains("CUSTOMERS") Then
                FldNmsAR = CustomerFieldNmsAR
                FldNmsCnt = CustomerFieldsNdx
            ElseIf TableName.Contains("POOLS") Then
                FldNmsAR = PoolNamesFieldNmsAR
                FldNmsCnt = PoolNamesFieldsNdx
            Else
                ' With an unrecognised table, no value is read and an empty string is returned.
                pOutReason = "DB Get if there unknown table " & TableName
                GoTo NormalExit
            End If

            If FldNmsAR IsNot Nothing Then
                ' The column must appear in the field-name array. When it doesn't, sValue stays
                ' empty and no reason is set.
                If IsInAR(pColumn, FldNmsAR, True, , , sInARReason) Then
                    ' The DataRow is read whenever the Excel interface is selected or a DataRow
                    ' was passed; otherwise the value comes from the recordset field.
                    If (FormMain.optDBExcel.Checked AndAlso FormMain.chkDBUseExcelInterface.Checked) OrElse (pDR IsNot Nothing) Then
                        Dim ov As Object = pDR(pColumn)
                        sValue = ""
                        If Not IsDBNull(ov) Then sValue = DBCleanFld(ov)
                    Else
                        Dim ov As Object = pRS.Fields(pColumn).Value
                        sValue = ""
                        If Not IsDBNull(ov) Then sValue = DBCleanFld(ov)
                    End If
                Else
                    i = i
                End If
            ElseIf pRS IsNot Nothing Then
                sValue = ""
                Dim ov As Object = Nothing
                Try
                    ov = pRS.Fields(pColumn).Value
                    If Not IsDBNull(ov) Then sValue = DBCleanFld(ov)
                Catch ex As Exception
                    ndx = ndx
                    ov = Nothing
                    pOutReason = "RS Column Err=" & ex.Message
                    If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
                    ' Each missing column is recorded once, so repeated lookups of the same absent
                    ' column don't stop again in testing mode.
                    If missingRSColsLO Is Nothing Then missingRSColsLO = New List(Of String)
                    If Not missingRSColsLO.Contains(pColumn) Then
                        If MyTesting Then Stop
                        missingRSColsLO.Add(pColumn)
                    End If
                    pOutReason = pOutReason & "  table=" & TableName & " column=" & pColumn
                End Try
            ElseIf pDR IsNot Nothing Then
                sValue = ""
                Dim ov As Object = Nothing
                Try
                    ' The value is converted with ToString before the DBNull test, so a DBNull
                    ' cell arrives here as an empty string.
                    ov = pDR(pColumn).ToString
                    If Not IsDBNull(ov) Then sValue = DBCleanFld(ov)
                Catch ex As Exception
                    If missingDRColsLO Is Nothing Then missingDRColsLO = New List(Of String)
                    ov = Nothing
                    pOutReason = "DR Err=" & ex.Message
                    If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
                    If Not missingDRColsLO.Contains(pColumn) Then
                        missingDRColsLO.Add(pColumn)
                        If MyTesting Then Stop
                    End If
                    pOutReason = pOutReason & "  table=" & TableName & " column=" & pColumn
                End Try
            Else
                pOutReason = "No database "
            End If
            '****************************************************************************************
            If pTrim Then sValue = Trim(sValue)
            If pUCase Then sValue = UCase(sValue)

        Catch ex As Exception
            pOutReason = "DB Get if there Err=" & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then Stop
            pOutReason = pOutReason & "  table=" & TableName & " column=" & pColumn
            ErrorMsgProcessing.DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ")
        End Try

NormalExit:
        ' Only lookups that produced a reason are written to the debug log, which keeps successful
        ' reads quiet.
        If pOutReason <> "" Then fnDebug("DB Get If There Exit " & sValue & " " & pOutReason & " table=" & TableName & " column=" & pColumn)

        Return sValue
    End Function
    '===================================================================================================
    Public Function DBGetIfThereX(pColumn As String, ByRef pDT As DataTable, Optional pTrim As Boolean = True, Optional pUCase As Boolean = False, Optional pDoSQL As Boolean = True, Optional ByRef pOutReason As String = "") As String
        Dim i As Short = 0
        Dim n As Short = 0
        Dim ndx As Short = 0
        Dim s As String = ""
        Dim sFieldName As String = ""
        Dim sInARReason As String = ""
        Dim sValue As String = ""

        ' Uses an unstructured handler, so the error number decides below whether execution
        ' resumes or exits.
        On Error GoTo ErrorHandler

        ' A Nothing pDT raises here and goes straight to the handler.
        Dim TableName As String = pDT.TableName.ToString.ToUpper
        Dim FldNmsAR As String() = Nothing
        Dim FldNmsCnt As Integer = 0

        ' CUSTOMERS is tested before ITEMS here, the reverse of DBGetIfThere. A name containing
        ' both, such as "CUSTOMERITEMS", therefore picks the customer field list in this method.
        If TableName.Contains("CUSTOMERS") Then
            FldNmsAR = CustomerFieldNmsAR
            FldNmsCnt = CustomerFieldsNdx
        ElseIf TableName.Contains("ITEMS") Then
            FldNmsAR = CustomerItemsFieldNmsAR
            FldNmsCnt = CustomerItemsFieldsNdx
        ElseIf TableName.Contains("POOLS") Then
            FldNmsAR = PoolNamesFieldNmsAR
            FldNmsCnt = PoolNamesFieldsNdx
        Else
            pOutReason = "DB Get if there unknown table " & TableName
            GoTo NormalExit
        End If

        If FldNmsAR IsNot Nothing Then
            If IsInAR(pColumn, FldNmsAR, True, , , sInARReason) Then
                ' The value always comes from the first row of the table, whatever the table
                ' holds.
                Dim ov As Object = pDT.Rows(0)(pColumn).ToString
                sValue = ""
                If Not IsDBNull(ov) Then sValue = DBCleanFld(ov)
            End If
        Else
            Dim ov As Object = pDT.Columns(pColumn).ToString
            sValue = ""
            If Not IsDBNull(ov) Then sValue = DBCleanFld(ov)
        End If
        '****************************************************************************************
        If pTrim Then sValue = Trim(sValue)
        If pUCase Then sValue = UCase(sValue)
NormalExit:
        If pOutReason <> "" Then fnDebug("DB Get If There Exit (DT)" & sValue & " " & pOutReason & " table=" & TableName)

        If pColumn = "Class" Then i = i
        Return sValue
' Err values are copied into Ern and Erd so that the branches below and the callers can read them.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        pOutReason = "DB Get If There (DT) err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Return False
            Resume
        End If
        ' Error 3265 is logged and execution resumes at the statement after the failing one. Error
        ' 3021 clears the value and exits, and any other error shows the Yes/No/Cancel dialog
        ' before exiting.
        If Ern = 3265 Then
            fnDebug("DB Get if there (DT) col=" & pColumn & " " & pOutReason & " table=" & TableName)
            Resume Next
        ElseIf Ern = 3021 Then
            pOutReason = pOutReason & " Failed (DT) col=" & pColumn & " " & pOutReason & " table=" & TableName
            sValue = ""
            Resume NormalExit
        Else
            pOutReason = "Failure to get column " & pColumn & " from database  (DT)" & TableName & " " & pOutReason
            ErrorMsgProcessing.DoErrorsNoReturnCancelStop(pOutReason, "ERROR" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to STOP ")
            Resume NormalExit
        End If
    End Function
    '==========================================================================================
    Public Function DBParseConnectionString(pConnStr As String, Optional ByRef pOutType As String = "", Optional ByRef pOutPath As String = "", Optional ByRef pOutFFn As String = "", Optional ByRef pOutFn As String = "", Optional ByRef pOutReason As String = "") As Boolean

        ' The outputs are cleared at the start, so a blank or unparseable string returns them
        ' empty.
        Dim ucs As String = ""
        Dim i, e, ndx As Integer
        Dim ar As String() = Nothing
        Dim ar1 As String() = Nothing
        pOutReason = ""
        fnDebug("DB Parse Connection String Entered DBBuffn=" & DBBUFFn & " pConn=" & pConnStr, , , , True)
        pOutFFn = ""
        pOutFn = ""
        pOutPath = ""
        pOutType = ""

        pConnStr = Trim(pConnStr)
        If pConnStr = "" Then
            pOutReason = "String in blank "
            GoTo NormalExit
        End If
        ' Any ".MDB" in the text gives type "A", even with a Jet provider; AccessConnStringMDB is
        ' an example. Otherwise a Jet or ACE provider gives "E", as ExcelJetConnString does, and
        ' anything else gives "?".
        If pConnStr.ToUpper.Contains(".MDB") Then
            pOutType = "A"
        ElseIf pConnStr.ToUpper.Contains("MICROSOFT.JET.OLEDB") OrElse pConnStr.ToUpper.Contains("MICROSOFT.ACE.OLEDB") Then
            pOutType = "E"
        Else
            pOutType = "?"
        End If
        ucs = pConnStr.ToUpper
        ' The key is found in an upper-cased copy, but the value is cut from the original
        ' pConnStr, so the path keeps its case. The ndx > 1 and i > 1 tests treat a key at the
        ' very start as not found.
        ndx = ucs.IndexOf("DATA SOURCE=")
        If ndx > 1 Then
            ndx += "DATA SOURCE=".Length
            i = ucs.IndexOf(";", ndx)
            If i > 1 Then
                ' Mid is 1-based, so ndx + 1 is the first character after "=". For example,
                ' "Provider=X;Data Source='C:\A\b.xls';" yields C:\A\b.xls once the quotes are
                ' removed.
                pOutFFn = Trim(Replace(Mid(pConnStr, ndx + 1, i - ndx), "'", ""))
                ar = Split(pOutFFn, "\")
                'LanviTo.xls 
                If ar.Length > 0 Then
                    ' The last backslash part is the file name. Blanking it before the Join leaves
                    ' a trailing backslash, so C:\A\b.xls gives Fn b.xls and Path C:\A\.
                    pOutFn = Replace(ar.Last, "'", "")
                    ar(ar.Length - 1) = ""
                    pOutPath = Replace(SlashAdd(Join(ar, "\")), "'", "")
                End If
            End If
        End If
        ' True for any non-blank input, even when no Data Source was found and the outputs are
        ' still empty.
        DBParseConnectionString = True

NormalExit:
        fnDebug("DB Parse Connection String Exit " & DBParseConnectionString & " " & pOutReason & " Path=" & pOutPath & " FFn=" & pOutFFn & " Fn=" & pOutFn & " Type=" & pOutType, , , , True)
    End Function
    '===================================================================================================
    Public Function DatabaseSQLExec(ByRef pSQL As String, Optional ByRef pOutAffectedRows As Integer = -1, Optional ByRef pOutRS As ADODB.Recordset = Nothing, Optional pTimeDelaySecs As Short = 2, Optional ByRef pOutCustItemsRecordsReturned As Integer = -1, Optional ByVal pReportErrs As Boolean = True, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim s As Integer = 0
        Dim sAr As String() = Nothing
        Dim objAr As Object() = Nothing
        Dim imh As String = ""
        Dim sx As String = ""
        Dim s2 As String = ""
        Dim sFn As String = ""
        Dim ndx As Short = 0
        Dim ov As Object

        fnDebug("Database SQL Exec " & ThisStoreNdx & " " & pSQL)
        pOutReason = ""
        ' A value of -10 marks "no count set"; only the non-SELECT path overwrites it.
        pOutAffectedRows = -10
        pOutCustItemsRecordsReturned = 0
        imh = UCase(pSQL)
        If Not UCase(Left(pSQL, 6)) = "SELECT" Then
            i = i
        End If

        Try
            WhereAT = "Database SQL Exec Entry "
            ' A connection is opened only when the in-memory customer-items table isn't loaded.
            If dtCustomerItems Is Nothing Then
                If Not ODBCOpenDB(Nothing, ODBCConnString, pOutRS, pTimeDelaySecs, False, pOutReason) Then
                    pOutReason = "Unable to open connection  " & pOutReason
                    fnDebug("ODBC SQL EXEC " & pOutReason)
                    fnDebug("Database SQL EXEC " & pOutReason, , , , True)
                    GoTo NormalExit
                End If
            End If
            If pSQL.Contains("SAMPLE CLIENT ALPHA") OrElse pSQL.Contains("SAMPLE CLIENT BETA") Then i = i
            ' Takes the text after " WHERE ". For example, "SELECT * from T WHERE A = 'x'" gives
            ' sx = "A = 'x'". Without a WHERE, sx stays empty, so Select returns every row.
            ndx = pSQL.ToUpper.IndexOf(" WHERE ")
            sx = ""
            If ndx > 1 Then sx = Trim(Mid(pSQL, ndx + " WHERE ".Length + 1))
            sAr = Split(sx)
            B5 = True
            If B5 Then
                i = i
                ' Tokens from the second onward that are wrapped in # and parse as dates are
                ' rewritten in sAr as quoted yyyy-MM-dd text.
                For i = 1 To sAr.Length - 1
                    If sAr(i).StartsWith("#") AndAlso sAr(i).EndsWith("#") Then
                        i = i
                        If IsDate(sAr(i)) Then
                            sAr(i) = "'" & CDate(sAr(i)).ToString("yyyy-MM-dd") & "'"
                        End If
                    End If
                Next

            End If

            WhereAT = "Database SQL Exec Select "
            ' Only SELECT statements are answered from the in-memory tables. The table is chosen
            ' by testing whether the SQL contains the customer-items name, then the customers
            ' name, then the pools name, and the first match wins.
            If imh.ToUpper.StartsWith("SELECT ") Then
                If pSQL.Contains(DBTabNameCustomerItems) Then
                    Try
                        ' The WHERE text is used as it stands as a DataTable.Select filter
                        ' expression, so it must follow that expression syntax.
                        drCustomerItemsAR = dtCustomerItems.Select(sx)
                    Catch ex As Exception
                        msg = ex.Message
                        If ex.InnerException IsNot Nothing Then msg = msg & " " & ex.InnerException.Message
                        ' When a #date# comparison fails against a text column, a warning is
                        ' logged and the select is retried with only the characters before the
                        ' first space of the filter.
                        If sx.Contains("#") AndAlso ex.Message.Contains("Cannot perform '>=' operation on System.String") Then
                            WriteLog("WARNING" & vbTab & InCntWorkingOn & vbTab & TheName & " unable to price by date getting price without it " & msg, False, False)
                            i = sx.IndexOf(" ")
                            sx = Left(sx, i)
                            drCustomerItemsAR = dtCustomerItems.Select(sx)
                            i = i
                        End If
                    End Try

                    ' An empty result ends with False and a reason, and drCustomerItemsCurrent
                    ' keeps whatever row it held before.
                    If drCustomerItemsAR Is Nothing OrElse drCustomerItemsAR.Length = 0 Then
                        pOutReason = "Not found in database (Customer Items is nothing or empty " & sx & ")"
                        GoTo NormalExit
                    End If
                    ' The first matching row becomes the shared current row. The match count goes
                    ' out through pOutCustItemsRecordsReturned for all three tables, whatever the
                    ' parameter name suggests.
                    drCustomerItemsCurrent = drCustomerItemsAR(0)
                    pOutCustItemsRecordsReturned = drCustomerItemsAR.Length

                ElseIf pSQL.Contains(DBTabNameCustomers) Then
                    WhereAT = "Database SQL Exec Select Customers "
                    drCustomersAR = dtCustomers.Select(sx)
                    If drCustomersAR Is Nothing OrElse drCustomersAR.Length = 0 Then
                        ' Only the customers branch clears its current row when nothing matches.
                        drCustomersCurrent = Nothing
                        pOutReason = "Customer is nothing or empty (i.e. Not found in customer table in database " & sx & ")"
                        GoTo NormalExit
                    End If
                    drCustomersCurrent = drCustomersAR(0)
                    pOutCustItemsRecordsReturned = drCustomersAR.Length
                ElseIf pSQL.Contains(DBTabNamePools) Then
                    WhereAT = "Database SQL Exec Select Pools "
                    drPoolsAR = dtPools.Select(sx)
                    If drPoolsAR Is Nothing OrElse drPoolsAR.Length = 0 Then
                        pOutReason = "Pools is nothing or empty  (i.e. Not found in database " & sx & ")"
                        GoTo NormalExit
                    End If
                    drPoolsCurrent = drPoolsAR(0)
                    pOutCustItemsRecordsReturned = drPoolsAR.Length
                End If
            Else
                WhereAT = "Database SQL Exec not select Select " & imh
                ov = Nothing

                imh = SQLReplacements(imh, ov)

                ' In testing mode with TestingDontUpdate set, the first UPDATE stops in the
                ' debugger and reports one affected row without going further.
                If MyTesting AndAlso TestingDontUpdate AndAlso UCase(Left(imh, 7)) = "UPDATE " Then
                    If DataBase_TestSwt = False Then
                        DataBase_TestSwt = True
                        msg = ""
                        Stop
                        pOutAffectedRows = 1
                        Return True
                    End If
                End If

                ' DoEvents lets a pending cancel click set bStop, which ends the call with False.
                DoEvents()
                If bStop Then
                    bStopIgnore = False
                    frmMain.lblMsg.Text = "Cancelled OSE00048"
                    GoTo NormalExit
                End If
                pOutAffectedRows = i
            End If

            ' Reached on every path that didn't jump to NormalExit, including a SELECT that names
            ' none of the three tables.
            DatabaseSQLExec = True

        Catch ex As Exception
            pOutReason = "Database SQL Exec Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            If MyTesting Then Stop
            ' pReportErrs picks between the interactive error dialog and a quiet debug-log entry.
            If pReportErrs Then
                ErrorMsgProcessing.DoErrorsNoReturn(pOutReason & vbNewLine & pSQL, "ERROR" & vbTab & vbTab & vbTab & msg, "Click YES to continue, NO to terminate, or Cancel to STOP operation", MsgBoxStyle.YesNoCancel)
                If retB = MsgBoxResult.Cancel Then
                    FormMain.lblMsg.Text = " Stopped (4)"
                    GoTo NormalExit
                End If
            Else
                fnDebug(pOutReason)
            End If
        End Try

NormalExit:
        fnDebug("Database SQL Exec Exit " & DatabaseSQLExec & ",aff=" & pOutAffectedRows & " " & pOutReason & " Rec Count=" & pOutCustItemsRecordsReturned, , , , True)
    End Function
    '===================================================================================================
    Public Function DBBackupFile(pDBFFn As String, Optional ByRef pOutReason As String = "")
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim s As String = ""
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        On Error GoTo ErrorHandler
        Dim ar As String() = Nothing
        Dim ar1 As String() = Nothing
        pOutReason = ""
        pDBFFn = Trim(pDBFFn)
        If pDBFFn = "" Then
            pOutReason = "FFn in blank "
            GoTo NormalExit
        End If
        ' Removes the single quotes that Data Source values carry inside connection strings.
        If pDBFFn.StartsWith("'") Then pDBFFn = Mid(pDBFFn, 2)
        If pDBFFn.EndsWith("'") Then pDBFFn = Left(pDBFFn, pDBFFn.Length - 1)
        ar = Split(pDBFFn, "\")
        'LanviTo.xls 
        If ar.Length > 0 Then
            ' Inserts "_BU" before the last extension. For example, C:\Data\Book.xls becomes
            ' C:\Data\Book._BU.xls, and a name with no dot, such as Book, becomes _BU.Book.
            ar1 = Split(ar.Last, ".")
            If ar1.Length > 0 Then
                ar1(ar1.Length - 1) = "_BU." & ar1(ar1.Length - 1)
                ar(ar.Length - 1) = Join(ar1, ".")
                ' The backup name is kept in the shared DBBUFFn, which DBParseConnectionString
                ' also writes to its log.
                DBBUFFn = Join(ar, "\")
                ' The third argument True overwrites any earlier backup of the same name.
                My.Computer.FileSystem.CopyFile(pDBFFn, DBBUFFn, True)
                DBBackupFile = True
            Else
                pOutReason = "Invalid file name " & ar.Last
            End If
        Else
            pOutReason = "Invalid db ffn " & pDBFFn
        End If

NormalExit:
        fnDebug("DB Backup File Exit " & DBBackupFile & " " & pOutReason & " BuFFn=" & DBBUFFn)
        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "DB Load Names Imto Array Err=" & Ern & " " & Erd & " "
        ' In testing mode, Resume retries the failing statement after the debugger stop.
        If MyTesting Then
            Stop
            Resume
        End If
        pOutReason = Msg
        ErrorMsgProcessing.DoErrorsNoReturnCancel(Msg, "WARNING" & vbTab & Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation")
        Resume NormalExit
    End Function
    '===================================================================================================
    Public Function ConvertExcel2DataTable(ByVal pFFn As String, ByVal pSheet As String, ByRef pOutRS As ADODB.Recordset, ByRef pOutDataTable As DataTable, Optional ByRef pOutInWB As Excel.Workbook = Nothing, Optional pOutADODBRecordSet As ADODB.Recordset = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer
        Dim ColNmUsed As String = ""
        Dim RangeFr As String = ""
        Dim ws As Excel.Worksheet = Nothing
        Dim ss As Object
        Dim ar() As String = Nothing
        Dim RowValue() As Object
        Dim FlValue As Object
        Dim DRColName As String = ""
        Dim MyLst As New List(Of String)
        Dim sv As String = ""
        Dim DCdefaultValue As Object

        Try
            fnDebug("Covert Excel 2 Data Table Set Enter file=" & pFFn & " Sheet=" & pSheet)
            ' When no spreadsheet is marked as opened, the caller's workbook reference is cleared
            ' before openSS runs.
            If Not ssOpened Then pOutInWB = Nothing
            ss = Nothing
            pOutDataTable = New DataTable
            FormMain.lblMsg.Text = "Attempting to open Excel file=" & pFFn : FormMain.lblMsg.Refresh()
            ' A failed open returns False, with openSS's reason in pOutReason.
            If Not openSS(pFFn, pOutInWB, ws, pSheet, False, , , pOutReason) Then GoTo NormalExit
            If ws Is Nothing Then
                ' A missing worksheet ends the call with False for any sheet name except "Pools".
                ' For "Pools" it returns True with an empty DataTable.
                If pSheet <> "Pools" Then pOutReason = "Pools Worksheet is Nothing " & pOutReason : GoTo NormalExit
            Else
                FormMain.lblMsg.Text = "Open Excel file=" & pFFn : FormMain.lblMsg.Refresh()

                WhereAT = "CE2ORS, Doing Columns"
                i = ws.UsedRange.Columns.Count
                ' The used column count is capped at the last ColNames index, which also supplies
                ' the end column letter of the range. For example, 5 columns and 120 rows read A1
                ' through ColNames(5) in row 120.
                If i > ColNames.Length - 1 Then
                    i = ColNames.Length - 1
                    WriteLog("WARNING" & vbTab & vbTab & vbTab & "Data base has too many columns. Count=" & ws.UsedRange.Columns.Count, False, False)
                End If
                ColNmUsed = "A1:" & ColNames(i) & ws.UsedRange.Rows.Count

                ' Range.Value on a multi-cell range returns a 1-based two-dimensional array, so
                ' row 1 holds the headers. The lengths of dimensions 0 and 1 are the row and
                ' column counts.
                ss = ws.Range(ColNmUsed).Value
                pOutDataTable.TableName = ws.Name

                For i = 1 To ss.getlength(1)
                    DRColName = ""
                    ' An empty header cell becomes "Null" plus its column number. A header name
                    ' that repeats makes Columns.Add throw, which ends the load through the Catch.
                    If ss(1, i) IsNot Nothing Then
                        DRColName = ss(1, i).ToString
                    Else
                        DRColName = "Null" & i
                    End If
                    pOutDataTable.Columns.Add(DRColName)
                    If pOutADODBRecordSet IsNot Nothing Then
                        ' Every recordset field is added as a string (adBSTR), whatever the cell
                        ' type.
                        pOutADODBRecordSet.Fields.Append(DRColName, ADODB.DataTypeEnum.adBSTR)
                    End If
                Next

                WhereAT = "CE2ORS, Doing Rows"
                ' Data starts at sheet row 2. Each DataRow is added first and given its values
                ' after the inner loop.
                For r2 As Integer = 2 To ss.getlength(0)
                    Dim DR As DataRow = Nothing
                    DR = pOutDataTable.Rows.Add()
                    MyLst = New List(Of String)
                    If pOutADODBRecordSet IsNot Nothing Then pOutADODBRecordSet.AddNew()
                    For c As Integer = 1 To ss.getlength(1)
                        FlValue = ""
                        sv = ""
                        If ss(r2, c) IsNot Nothing Then FlValue = ss(r2, c).ToString : sv = FlValue
                        If c = 18 Then c = c

                        Dim oDate As DateTime
                        ' Text that parses as a date and contains "/" or "-" is taken from the
                        ' cell as a DateTime. It is reformatted as MM/dd/yyyy only when its year
                        ' is before 2000; otherwise the cell's text is kept.
                        If DateTime.TryParse(sv, oDate) AndAlso (sv.Contains("/") OrElse sv.Contains("-")) Then
                            oDate = ss(r2, c)
                            If CDate(sv).Year < 2000 Then
                                sv = oDate.ToString("MM/dd/yyyy")
                            End If
                        Else
                            c = c
                        End If
                        MyLst.Add(sv)
                        ' Empty cells are skipped in the recordset. Index c - 1 is used because
                        ' recordset fields are 0-based while the cell array is 1-based.
                        If sv <> "" Then
                            If pOutADODBRecordSet IsNot Nothing Then
                                pOutADODBRecordSet.Fields(c - 1).Value = sv
                            End If
                        End If
                    Next c
                    ' Values are assigned in column order as strings, so every DataTable column
                    ' holds text.
                    DR.ItemArray() = MyLst.ToArray()
                Next r2
                WhereAT = "CE2ORS, Data Table created cnt=" & pOutDataTable.Rows.Count
            End If

            ConvertExcel2DataTable = True

        Catch ex As Exception
            pOutReason = ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            ' The stack trace is added to the reason so that the dialog and the log show where the
            ' load failed.
            If ex.StackTrace IsNot Nothing Then pOutReason = pOutReason & " " & ex.StackTrace.ToString
            If MyTesting Then Stop
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate")
        End Try

NormalExit:
        sv = " none"
        If pOutDataTable IsNot Nothing Then sv = " DT Row Count=" & pOutDataTable.Rows.Count
        fnDebug("Covert Excel 2 Data Table Set Exit " & ConvertExcel2DataTable & " " & pOutReason & sv)
        Exit Function
    End Function
    '===================================================================================================
    Public Function GetCustomerByName(ByVal pName As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim i, n As Integer
        Dim j, ndx As Integer
        Dim s As String
        Dim rs As ADODB.Recordset

        ' The name is trimmed before both the blank test and the query, so a name of only spaces
        ' counts as blank.
        pName = Trim(pName)
        fnDebug("Get Customer By Name Entered " & pName)
        If pName = "" Then
            pOutReason = "Name is blank"
            GoTo NormalExit
        End If
        If FormMain.optDBNone.Checked Then GoTo NormalExit ' Database None: there is no database to look the customer up in

        ' ODBCSQLExec runs it on the chosen database; through the Excel interface DatabaseSQLExec
        ' turns the WHERE text into a DataTable.Select filter, and a match sets drCustomersCurrent
        ' to the first row.
        SQLString = ("SELECT * from " & DBTabNameCustomers & " WHERE CustomerName = '" & DBCleanFld2DB(pName) & "' ")
        rs = Nothing
        ' False when no customer matches.
        GetCustomerByName = ODBCSQLExec(ODBCCon, SQLString, j, ODBCRSCustomer, , ndx, False, pOutReason) AndAlso ndx > 0
        B = True
        If B Then GoTo NormalExit

        If Not ODBCSQLExec(ODBCCon, SQLString, -1, ODBCRSCustomer, 2, -1, True, pOutReason) Then
            fnDebug("Get Customer not found in customers table " & pOutReason)
            GoTo NormalExit
        End If

        If ODBCRSCustomer Is Nothing AndAlso dtCustomers Is Nothing Then
            pOutReason = "No customer (" & pName & ") Records found in Customers table - ODBCRSCustomer and dtCustomers are nothing " & pOutReason
            GoTo NormalExit
        ElseIf ODBCRSCustomer IsNot Nothing AndAlso ODBCRSCustomer.RecordCount = 0 AndAlso (drCustomersAR IsNot Nothing AndAlso drCustomersAR.Length = 0) Then
            pOutReason = "No customer &  (" & pName & ") Records found in Customers table " & pOutReason
            GoTo NormalExit
        End If

        If ODBCRSCustomer IsNot Nothing AndAlso ODBCRSCustomer.RecordCount > 1 Then
            pOutReason = "Multiple customer records found for " & pName & " " & pOutReason
            WriteLog("INFO" & vbTab & Row & vbTab & pName & vbTab & pOutReason, False, False, pName)
            GoTo NormalExit
        End If

        Dim ov = Nothing
        ReDim sAR(0)
        sAR(0) = "Active"
        ov = GetDBFldFromRSIfThere(ODBCRSCustomer, "ACTIVE", sAR, B3, "CustomerItems", pOutReason)
        drCustomersCurrent = drCustomersAR(0)
NormalExit:
        fnDebug("Get Customer By Name Exit " & GetCustomerByName & " " & pOutReason)
    End Function
    '===================================================================================================
    Public Function GetCustomerBySerial(ByVal pSerial As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim i, n As Integer
        Dim j, ndx As Integer
        Dim s As String
        Dim rs As ADODB.Recordset

        pSerial = Trim(pSerial)
        If pSerial = "" Then
            pOutReason = "Serial is blank"
            GoTo NormalExit
        End If

        ' The serial is looked up in the customer-items table, not the customers table. The result
        ' is True only when the query succeeds and ndx reports at least one row.
        SQLString = ("SELECT * from " & DBTabNameCustomerItems & " WHERE SerialNo = '" & DBCleanFld2DB(pSerial) & "' ")
        rs = Nothing
        GetCustomerBySerial = ODBCSQLExec(ODBCCon, SQLString, j, ODBCRSCustomerItems, , ndx, False, pOutReason) AndAlso ndx > 0
NormalExit:
    End Function
    '===================================================================================================

End Module
