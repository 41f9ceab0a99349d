' Handles several main-form tasks: restoring a database file from its backup copy after an import,
' stopping polling, testing the database connection by counting rows in the customer-item,
' customer and pool tables, launching a separate maintenance program, turning input fields into an
' address array and loading it into a ship-to address, deciding whether a billing frequency falls
' due in a month, and keeping the price-database option consistent with the database choice. The
' methods share form-level state: the DBFFn/DBBUFFn paths, retB as the answer to dialogs, AddrAR
' (filled by MakeAddrArrayFromFlds, then read by DoShipToInAddObj) and lblMsg for status. Error
' handlers report and resume at ExitTheSub so the exit code still runs after a failure.
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Security
Imports Newtonsoft
Imports Newtonsoft.Json
Imports RestSharp
Imports System
Imports System.IO
Imports System.Runtime.Remoting.Messaging

Imports System.Data.Odbc
Imports System.Drawing.Printing


Imports DevDefined
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Provider
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Storage
Imports DevDefined.OAuth.Consumer
Imports DevDefined.OAuth.Utility

Imports System.Security.Cryptography
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when no restore is needed, when the user declines, or after a restore; it stays
    ''' False when the file path can't be found or an error ends it. pOutReason always holds a
    ''' reason for the caller.
    ''' </summary>
    Private Function DoBackoutOfDatabase(Optional ByRef pOutReason As String = "") As Boolean
        Dim Ndx As Integer = 0
        Dim NoAs As Integer = 0
        Dim lNoRecs As Integer = 0
        Dim lNoCustomerItems As Integer = 0
        Dim lNoPools As Integer = 0

        On Error GoTo ErrorHandler
        CommonM.fnDebug("Do Backout Of Database Entered DBBuffn=" & DBBUFFn)

        ' Opened in append mode and paired with CloseErrLog at ExitTheSub. Every exit path,
        ' including those from the handler, passes through that label.
        OpenErrLog("APPEND")

        ' A restore is offered only at pvProf edition or better, when a backup path was recorded,
        ' and with option items 19 and 20 both checked. Otherwise the call counts as a success
        ' with nothing to do.
        If thisPV >= PV_Level.pvProf AndAlso DBBUFFn <> "" AndAlso lstOptSettingsInvoice.GetItemChecked(19) AndAlso lstOptSettingsInvoice.GetItemChecked(20) Then
            ' The connection is closed before the files are copied over. A failed close is ignored
            ' and the restore still goes ahead.
            If ODBCDBClose(pOutReason) = False Then
                lNoRecs = lNoRecs
            End If

            ' If the live file path isn't known yet, it is taken from the connection string in
            ' txtBaseURL. If that fails, the method exits on every dialog answer.
            If DBFFn = "" Then
                If DataBaseM.DBParseConnectionString(Me.txtBaseURL.Text, "", "", DBFFn, "", pOutReason) = False Then
                    pOutReason = "Unable to get db ffn from connection string " & pOutReason
                    Me.lblMsg.Text = pOutReason
                    Me.lblMsg.Refresh()
                    ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & vbTab & vbTab & pOutReason, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNoCancel, 7, False, False, True, False)
                    If retB = MsgBoxResult.Cancel Then
                        GoTo ExitTheSub
                    End If
                    GoTo ExitTheSub
                End If
            End If

            ' The last backslash segment is only used for the prompt text, e.g. "C:\d\pools.mdb"
            ' gives "pools.mdb".
            sAR2 = Split(DBFFn, "\")
            Msg = "Frequency Billing By Usage also changes the database and a backup of the database was made prior to the import with the name " & vbCrLf & sAR2.Last() & vbCrLf & vbCrLf & "Do you want to recover the backup database and restore it to " & DBFFn & "?"
            ErrorMsgProcessing.DoErrorsNoReturn(Msg, "INFO" & vbTab & vbTab & vbTab & Msg, "", MsgBoxStyle.YesNo, -4, True, False, True, False)
            If retB = MsgBoxResult.Yes Then
                ' Builds the name that keeps the replaced database: splitting "C:\d\db_bu.mdb" on
                ' "." gives ["C:\d\db_bu","mdb"], so the result is "C:\d\db_bu._backedout.mdb".
                sAR = Split(DBBUFFn, ".")
                If sAR.Length > 0 Then
                    sAR(sAR.Length - 1) = "_backedout." & sAR(sAR.Length - 1)
                    TheFFN = Join(sAR, ".")
                    CommonM.fnDebug("Do Back Out Copy DB (" & DBFFn & ") to " & TheFFN)
                    ' The live file is saved to the backed-out name before the backup overwrites
                    ' it, so the state being replaced stays recoverable. Swapping these two copies
                    ' would lose it.
                    My.Computer.FileSystem.CopyFile(DBFFn, TheFFN, True)
                    CommonM.fnDebug("Do Back Out Copy DB BU (" & DBBUFFn & ") to " & DBFFn)
                    My.Computer.FileSystem.CopyFile(DBBUFFn, DBFFn, True)
                    CommonM.fnDebug("Do Back Out Copy DB BU (" & DBBUFFn & ") to " & DBFFn & " Completed")

                    ' Clearing the backup path makes a later call take the "Not needed" branch, so
                    ' the same backup isn't restored twice.
                    DBBUFFn = ""
                    Me.lblMsg.Text = "Database Restored " & Me.lblMsg.Text

                    DoBackoutOfDatabase = True
                Else
                    pOutReason = "invalid database bu name " & DBBUFFn
                End If
            Else
                pOutReason = "Database backout not needed "
                DoBackoutOfDatabase = True
            End If
        Else
            pOutReason = "Not needed or supported "
            DoBackoutOfDatabase = True
        End If

ExitTheSub:
        CloseErrLog("")

        CommonM.fnDebug("Do Back Out of Database Exit " & DoBackoutOfDatabase & " " & pOutReason)

        Exit Function

' In testing mode the handler stops in the debugger and retries. Otherwise errors 50–59 are
' treated as a possibly locked file: Yes retries the failing statement, Cancel leaves, and No
' falls through to the critical message.
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Back Out Of Database Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        If Ern >= 50 AndAlso Ern < 60 Then
            Msg = "File may be locked by another program " & Msg
            pOutReason = Msg
            ErrorMsgProcessing.DoErrorsNoReturn(Msg, "WARNING" & vbTab & Msg, "Hit Yes to Retry after the file has been unlocked, No to Terminate, Cancel to abort Backout", MsgBoxStyle.YesNoCancel, 7, True, False, True, False)
            If retB = MsgBoxResult.Yes Then
                Resume
            ElseIf retB = MsgBoxResult.Cancel Then
                Resume ExitTheSub
            End If
        End If
        pOutReason = Msg
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        ' The result is left False here because no success path set it.
        Resume ExitTheSub
    End Function

    ''' <summary>
    ''' The timer is disabled before the edition check, so polling ticks stop even when the function
    ''' returns False below pvProf. In that case the polling flags and controls are left unchanged.
    ''' </summary>
    Function PollingStop() As Boolean
        Dim PollingStopRet As Boolean

        Timer1.Enabled = False

        If thisPV < PV_Level.pvProf Then
            PollingStopRet = False
            Return PollingStopRet
        End If

        CommonM.fnDebug("Polling Stop Entered ")

        PollingIsOn = False
        PollingNowCycleBol = False
        Me.lblMsg.Text = "Polling stopped"
        SetCtls(True)

        PollingStopRet = True

        Return PollingStopRet
    End Function

    ''' <summary>
    ''' Opens the database, counts rows in the customer-item, customer and pool tables, and shows
    ''' the counts in lblMsg. The button is disabled during the test and re-enabled at ExitTheSub.
    ''' </summary>
    Private Sub cmdTestDBConn_Click(sender As Object, e As EventArgs) Handles cmdTestDBConn.Click
        Dim OutReason As String
        Dim NoRecs As Integer = 0
        Dim NoAs As Integer = 0
        Dim lNoRecs As Integer = 0
        Dim lNoCustomerItems As Integer = 0
        Dim lNoPools As Integer = 0

        On Error GoTo ErrorHandler

        NoAs = NoAs
        Me.lblMsg.Text = "Testing database connection"
        Me.lblMsg.Refresh()
        fnDebug(Me.lblMsg.Text)
        SetCtls(True)
        Me.cmdTestDBConn.Enabled = False
        ' The connection string is cleared before the open and shown in the success message
        ' afterwards.
        ODBCConnString = ""

        If ODBCOpenDB(ODBCCon, ODBCConnString, ODBCRS, 2, False, OutReason) = False Then
            Me.lblMsg.Text = OutReason
            GoTo ExitTheSub
        End If
        Me.lblMsg.Text = "Connection succeeded to " & ODBCConnString & " closing "
        Me.lblMsg.Refresh()

        SQLString = "SELECT * FROM " & DBTabNameCustomerItems
        If MyTesting Then
        End If
        ' In testing mode the query is replaced by a fixed worksheet query filtered to one serial
        ' number.
        If MyTesting Then
            Stop
            SQLString = "SELECT * from [CustomerItems$] WHERE SerialNo= 'AE9200551' "
        End If
        ' For an Excel database used through the Excel interface, or when Excel reports a 64-bit
        ' system, counts come from the already loaded DataTables and no SQL is run.
        If optDBExcel.Checked AndAlso (chkDBUseExcelInterface.Checked OrElse (ExcelAppObj IsNot Nothing AndAlso ExcelAppObj.OperatingSystem.Contains("(64-bit)"))) Then
            lNoCustomerItems = dtCustomerItems.Rows.Count
        Else
            ODBCRS = ODBCCon.Execute(SQLString, lNoRecs)
            lNoCustomerItems = ODBCRS.RecordCount
        End If

        If MyTesting Then
            Stop
            If CustomerItemsFieldsNdx = 0 Then
            End If
            NoAs = NoAs
        End If
        Me.lblMsg.Text = "Database connection successful, Records " & DBTabNameCustomerItems & "=" & Format(lNoCustomerItems, "#,###,##0")
        Me.lblMsg.Refresh()

        ' lNoCustomerItems is reused here to hold the customer count, which the message below
        ' labels with DBTabNameCustomers.
        SQLString = "SELECT * FROM " & DBTabNameCustomers
        lNoPools = 0
        If optDBExcel.Checked AndAlso (chkDBUseExcelInterface.Checked OrElse (ExcelAppObj IsNot Nothing AndAlso ExcelAppObj.OperatingSystem.Contains("(64-bit)"))) Then
            lNoCustomerItems = dtCustomers.Rows.Count
            If dtPools Is Nothing = False Then
                lNoPools = dtPools.Rows.Count
            End If
        Else
            ODBCRS = ODBCCon.Execute(SQLString, lNoRecs)
            lNoCustomerItems = ODBCRS.RecordCount
            ' The pools query is skipped in testing mode, so Pools shows 0.
            If MyTesting = False Then
                ODBCRS = ODBCCon.Execute("SELECT * FROM " & DBTabNamePools, lNoRecs)
                lNoPools = ODBCRS.RecordCount
            End If
        End If
        Me.lblMsg.Text &= "  " & DBTabNameCustomers & "=" & Format(lNoCustomerItems, "#,###,##0") & " Pools=" & Format(lNoPools, "#,###,##0")

        If ODBCRS Is Nothing = False Then ODBCRS.Close()

ExitTheSub:

        CommonM.fnDebug("cmd Text DB Con Exit " & Me.lblMsg.Text)

        Me.cmdTestDBConn.Enabled = True

        ' Errors are ignored from here on, so closing a recordset that is Nothing or already
        ' closed can't reenter the handler.
        On Error Resume Next
        ODBCRS.Close()
        ODBCRS = Nothing
        ODBCDBClose("")
        SetCtls(True)
        Exit Sub

ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Me.lblMsg.Text = "Test DB Connection Err=" & Ern & " " & Erd
        ' In testing mode L chooses between retrying the failing line (0) and skipping it (1).
        ' Otherwise the error text stays in lblMsg.
        If MyTesting Then
            L = 0
            Stop
            If L = 0 Then
                Resume
            ElseIf L = 1 Then
                Resume Next
            End If
        End If
        Resume ExitTheSub
    End Sub

    ''' <summary>
    ''' Available only at pvProf edition or better. Launches the maintenance executable found next
    ''' to the production program.
    ''' </summary>
    Private Sub DatabaseMaintenanceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DatabaseMaintenanceToolStripMenuItem.Click
        Dim NoAs As Short = 0
        Dim iAS As Short = 0
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim newValue As String = ""
        Dim oldValue As String = ""
        Dim newName As String = ""
        Dim oldName As String = ""

        If thisPV < PV_Level.pvProf Then
            MsgBox("Database Maintenance requieres the " & pvLevelsAR(PV_Level.pvProf) & " Edition or Better ")
            GoTo ExitTheSub
        End If

        TheFN = "DBMaint.exe"
        ' The file name is appended straight after "LanviTo", so the path ends in
        ' "LanviToDBMaint.exe".
        TheFFN = LorveTorProdExePath & "LanviTo" & TheFN
        If My.Computer.FileSystem.FileExists(TheFFN) = False Then
            MsgBox("Module not found " & TheFFN)
            GoTo ExitTheSub
        End If
        ' Shell starts the program without waiting for it and returns its process ID, which is
        ' stored in retB.
        retB = Shell(TheFFN, AppWinStyle.NormalFocus)

        Me.lblMsg.Text = "Program launched " & TheFFN

ExitTheSub:

    End Sub

    ''' <summary>
    ''' Fills AddrAR from the input fields and, unless DoingQBOE is set, copies it into the invoice
    ''' ship address. Returns True for the ignore case, for a written address, and in DoingQBOE
    ''' mode. It returns False when no address data was found.
    ''' </summary>
    Private Function DoShipToInAddObj(ByVal pFlds() As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim NoAS As Short = 0
        Dim iFld As Short = 0
        Dim iT As Short = 0
        Dim iR As Short = 0
        Dim Addr1FieldForAdd As String = ""
        Dim Addr2FieldForAdd As String = ""
        Dim Addr3FieldForAdd As String = ""
        Dim Addr4FieldForAdd As String = ""
        Dim Addr5FieldForAdd As String = ""
        Dim Addr6FieldForAdd As String = ""

        retB = 0
        pOutReason = ""
        CustomerShipToBlock = ""

        On Error GoTo ErrorHandler

        If CustomerIgnoreFileShipToBol Then
            pOutReason = "Ignore"
            DoShipToInAddObj = True
            GoTo ExitTheSub
        End If

        ' MakeAddrArrayFromFlds also sets CustomerShipToBlock through its ByRef argument. It uses
        ' an empty separator, so the block is empty only when no address data was found.
        If MakeAddrArrayFromFlds(pFlds, CustomerShipToBlock, pOutReason:=pOutReason) = False Then
            iR = iR
            GoTo ExitTheSub
        End If
        ' The address code below expects AddrAR to have exactly 17 slots (0 to 16).
        If UBound(AddrAR) <> 16 Then
            pOutReason = "Addr AR not correct "
            GoTo ExitTheSub
        End If

        If DoingQBOE = False Then
            CustomerShipToBlock = Join(AddrAR, "")
            If CustomerShipToBlock <> "" Then
                iFld = 0
                ' Slot 0 holds the customer name whenever any address data exists and files aren't
                ' being merged. Addr1 then receives the name, and up to three street lines land in
                ' Addr2–Addr4.
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.Addr1, AddrAR(iFld), False, False, False, "")
                iFld += 1
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.Addr2, AddrAR(iFld), False, False, False, "")
                iFld += 1
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.Addr3, AddrAR(iFld), False, False, False, "")
                iFld += 1
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.Addr4, AddrAR(iFld), False, False, False, "")
                iFld += 1
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.City, AddrAR(AddrCityEn), False, False, False, "")
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.State, AddrAR(AddrStateEn), False, False, False, "")
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.PostalCode, AddrAR(AddrZipEn), False, False, False, "")
                qbCommon.QBSetVal(qbCommon.InvoiceAdd.ShipAddress.Country, AddrAR(AddrCountryEn), False, False, False, "")
                CustomerShipToBlock = Join(AddrAR, "")
                DoShipToInAddObj = True
            End If
            GoTo ExitTheSub
        End If
        ' In DoingQBOE mode no ship address is set here; only AddrAR and CustomerShipToBlock are
        ' left filled.
        If DoingQBOE Then
            DoShipToInAddObj = True
        End If
ExitTheSub:
        CommonM.fnDebug("Do Ship To Exit " & DoShipToInAddObj & " " & pOutReason)

        Exit Function
ErrorHandler:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Ship To In Add Obj Err=" & Ern & " " & Erd
        If MyTesting Then
            MyMsgBox(Msg, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
            Stop
            Resume
        End If
        ErrorMsgProcessing.DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & vbTab & Msg, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)

        Resume ExitTheSub
    End Function

    ''' <summary>
    ''' Rebuilds AddrAR from the fields, with slot 0 for the customer, street lines packed from slot
    ''' 1, and fixed slots for city, state, zip and country. pOutPutInBlock receives the slots
    ''' joined with pPutInSep. There is no error handler, and the result is True on every normal
    ''' return.
    ''' </summary>
    Private Function MakeAddrArrayFromFlds(ByVal pFlds() As String, Optional ByRef pOutPutInBlock As String = "", Optional ByVal pPutInSep As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim MakeAddrArrayFromFldsRet As Boolean

        Dim NoAS As Short = 0
        Dim iAS As Short = 0
        Dim iT As Short = 0
        Dim iR As Short = 0
        Dim Addr1FieldForAdd As String = ""
        Dim Addr2FieldForAdd As String = ""
        Dim Addr3FieldForAdd As String = ""
        Dim Addr4FieldForAdd As String = ""
        Dim Addr5FieldForAdd As String = ""
        Dim Addr6FieldForAdd As String = ""

        WhereAT = "MAAFF entered "
        pOutPutInBlock = ""
        NoAS = NoAS

        ' ReDim discards the previous contents, so no address from an earlier record carries over.
        ReDim AddrAR(AddrMaxEn)
        ' Street lines start at slot 1 and only non-empty ones advance iAD. For example, a first
        ' line "12 Main", no second line and a third line "Suite 4" give AddrAR(1)="12 Main" and
        ' AddrAR(2)="Suite 4".
        iAD = 1
        CommonHeadingsM.GetFldIfThere(Addr1FieldForAdd, CommonHeadingsM.pgmFAddress, False, 0, pFlds, False)
        If Addr1FieldForAdd <> "" Then
            AddrAR(iAD) = Addr1FieldForAdd
            iAD += 1
        End If
        CommonHeadingsM.GetFldIfThere(Addr1FieldForAdd, CommonHeadingsM.pgmFSecondAddress, False, 0, pFlds, False)
        If Addr1FieldForAdd <> "" Then
            AddrAR(iAD) = Addr1FieldForAdd
            iAD += 1
        End If
        CommonHeadingsM.GetFldIfThere(Addr1FieldForAdd, CommonHeadingsM.pgmFThirdAddress, False, 0, pFlds, False)
        If Addr1FieldForAdd <> "" Then
            AddrAR(iAD) = Addr1FieldForAdd
            iAD += 1
        End If
        CommonHeadingsM.GetFldIfThere(AddrAR(AddrCityEn), CommonHeadingsM.pgmFCity, False, 0, pFlds, False)
        CommonHeadingsM.GetFldIfThere(AddrAR(AddrStateEn), CommonHeadingsM.pgmFStateProvince, False, 0, pFlds, False)
        CommonHeadingsM.GetFldIfThere(AddrAR(AddrZipEn), CommonHeadingsM.pgmFZipPostal, False, 0, pFlds, False)
        CommonHeadingsM.GetFldIfThere(AddrAR(AddrCountryEn), CommonHeadingsM.pgmFCountry, False, 0, pFlds, False)
        pOutPutInBlock = Join(AddrAR, pPutInSep)

        ' The customer name is added only when some address data was found and files aren't being
        ' merged. The block is then joined again so it includes the name.
        If pOutPutInBlock <> "" AndAlso doingMergeFiles = False Then
            CommonHeadingsM.GetFldIfThere(AddrAR(0), CommonHeadingsM.pgmFCustomer, False, 0, pFlds, False)
            pOutPutInBlock = Join(AddrAR, pPutInSep)
        End If

        MakeAddrArrayFromFldsRet = True

ExitTheSub:
        CommonM.fnDebug("Make Addr Array From Flds Exit " & MakeAddrArrayFromFldsRet & " " & pOutReason, 7)

        Return MakeAddrArrayFromFldsRet
    End Function

    ''' <summary>
    ''' Returns True for every month when frequency billing is off, or when pThisMo equals pStartMo.
    ''' Otherwise it lists the months from pStartMo to 12 in steps of pFreq and tests pThisMo
    ''' against them. The schedule doesn't wrap into the next year, and pFreq is expected to be 1 or
    ''' more.
    ''' </summary>
    Private Function FrequencyIsDue(ByVal pStartMo As Short, ByVal pThisMo As Short, ByVal pFreq As Short, Optional ByRef pOutReason As String = "") As Boolean
        Dim FrequencyIsDueRet As Boolean
        Dim NoAS As Integer = 0
        Dim iT As Integer = 0
        Dim sTemp As String = ""
        Dim AR() As Short

        If lstOptSettingsInvoice.GetItemChecked(lstOptSettingsFrequencyBillingEnabledGoldEn) = False Then
            FrequencyIsDueRet = True
            GoTo ExitTheSub
        End If
        NoAS = NoAS
        pOutReason = ""
        If Not pStartMo = pThisMo Then

            ReDim AR(12)
            ' For example, start 2 with freq 3 fills AR(0..3) with 2, 5, 8 and 11, giving NoAS=4.
            ' Month 5 or 11 is then due; month 1 or 4 is not.
            For iT = pStartMo To 12 Step pFreq
                AR(NoAS) = iT
                NoAS += 1
            Next
            ' The check starts at index 1 because AR(0) is the start month, which the branch above
            ' already handles.
            For iT = 1 To NoAS
                If pThisMo = AR(iT) Then
                    FrequencyIsDueRet = True
                    Exit For
                End If
            Next
        Else
            FrequencyIsDueRet = True
        End If
ExitTheSub:
        CommonM.fnDebug("Frequency Is Due Exit " & FrequencyIsDueRet & " " & pOutReason & " Start=" & pStartMo & " ThisMo=" & pThisMo & " Freq=" & pFreq & " i's=" & iT & "\" & NoAS)

        Return FrequencyIsDueRet

    End Function

    Private Sub optPriceDB_CheckedChanged(sender As Object, e As EventArgs) Handles optPriceDB.CheckedChanged
        ' MainComplete blocks the handler during form setup. It is also cleared while this handler
        ' runs, so the option changes made here don't reenter the handler through their own
        ' events.
        If MainComplete = False Then Exit Sub
        MainComplete = False
        ' A price database needs a database, so None is switched to Excel. Turning the price
        ' database off switches any database back to None.
        If optPriceDB.Checked = True And optDBNone.Checked = True Then
            Me.lblMsg.Text = "Price database requires a database to be used.  Database now set to MS Excel"
            Me.optDBExcel.Checked = True
        ElseIf optPriceDB.Checked = False And optDBNone.Checked = False Then
            Me.lblMsg.Text = "Price database not used so database set to none"
            Me.optDBNone.Checked = True
        Else
            Me.lblMsg.Text = ""
        End If
        ' The mark-up group is hidden whenever prices come from the database.
        Me.grpMarkUps.Visible = Not Me.optPriceDB.Checked
        MainComplete = True
    End Sub

End Class
