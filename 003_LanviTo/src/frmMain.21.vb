' Writes custom field values to QuickBooks invoices and initializes the main form. After an
' invoice is added, the header routine writes each stored "name|value" pair to the returned
' invoice as a data extension. While an invoice line is built, the line routine turns source
' tokens into values and places them in the line's Other1 or Other2 field. The load handler runs
' startup in a fixed order: program setup, control lists, error log, Excel and mapping
' housekeeping, a license file check, then a 50 ms timer. These routines share state through
' CommonM and QBCommonBoth.
Imports DataObjects
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports OldCustClassLib
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Diagnostics
Imports System.Math
Imports Microsoft.Office.Interop

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Target field combos, read by position alongside CBOColCFItem; it needs at least as many
    ''' entries as CBOColCFItem.
    ''' </summary>
    Public cboCFItem As List(Of System.Windows.Forms.ComboBox)
    ''' <summary>
    ''' Source token combos. Entry k pairs with cboCFItem(k).
    ''' </summary>
    Public CBOColCFItem As List(Of System.Windows.Forms.ComboBox)

    ''' <summary>
    ''' Returns False when DoingQBOE is set or when no pair is written, because the function value
    ''' is never set on those paths.
    ''' </summary>
    Private Function DoInvoiceCustomFieldsAfter(CFAR As String(), pInvoiceRet As Interop.QBFC16.IInvoiceRet, Optional ByRef pOutReason As String = "") As Boolean
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim o As Integer = 0
        Dim s As String = ""
        Dim t As String = ""
        Dim x As String = ""
        Dim fieldName As String = ""
        Dim fieldValue As String = ""
        Dim txnID As String = ""
        On Error GoTo L1
        If QBCommonBoth.DoingQBOE Then
        Else
            txnID = pInvoiceRet.TxnID.GetValue()
            ' Walks entries 0 through CFDataNdx-1 of the shared CFDataAR array; empty entries are
            ' skipped.
            For k As Short = 0 To CShort(QBCommonBoth.CFDataNdx - 1)
                s = QBCommonBoth.CFDataAR(k)
                If s <> "" Then
                    CommonM.sAR = Split(s, "|")
                    ' UBound of the split array, so a count above zero means at least two parts.
                    ' For example, "Color|Red" gives 1 and is written, "Color" gives 0 and is
                    ' skipped, and in "A|B|C" only A and B are used.
                    CommonM.sarCnt = CShort(UBound(CommonM.sAR, 1))
                    If CommonM.sarCnt > 0 Then
                        fieldName = CommonM.sAR(0)
                        fieldValue = CommonM.sAR(1)
                        If fieldName <> "" AndAlso fieldValue <> "" Then
                            ' Only the value parsed from the "name|value" entry is passed, and the
                            ' result becomes the return value, so the first failed write stops the
                            ' loop and returns False.
                            DoInvoiceCustomFieldsAfter = qbCommon.DataExtAddTxnSub(fieldName, fieldValue, txnID, "", Interop.QBFC16.ENTxnDataExtType.tdetInvoice, "0", True, True, True, False)
                            If Not DoInvoiceCustomFieldsAfter Then
                                Exit For
                            End If
                            ' Blanks the shared CommonM.sAR entries after a successful write.
                            CommonM.sAR(0) = ""
                            CommonM.sAR(1) = ""
                        End If
                    End If
                End If
            Next
        End If
L0:
        Exit Function
L1:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "Do Invoice Custom Fields AFter Err=" & CommonM.Ern & " " & CommonM.Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            ' In testing mode, breaks into the debugger, then Resume re-runs the line that failed.
            Resume
        End If
        CommonM.retB = 0
        ErrorMsgProcessing.DoErrorsNoReturnCancel(CommonM.Msg, "CRITICAL" & vbTab & CommonM.Msg, "Click YES to continue, NO to terminate, Cancel to cancel operation", MsgBoxStyle.YesNo, 7, False, False, True)
        DoInvoiceCustomFieldsAfter = False
        ' Otherwise the error dialog is shown, False is returned, and Resume L0 leaves through the
        ' normal exit.
        Resume L0
    End Function

    Private Function DoInvoiceLineCustomFields(pInvoiceLineAdd As Interop.QBFC16.IInvoiceLineAdd, Optional ByRef pOutReason As String = "") As Boolean
        Dim retVal As Boolean = False
        Dim e As Integer = 0
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim o As String = ""
        Dim s As String = ""
        Dim t As String = ""
        Dim x As String = ""
        Dim y As String = ""
        pOutReason = ""
        Dim cfNdx As Short = 0
        Try
            CommonM.fnDebug("Do Invoice Line Custom Fields entered ", 5, False, True, True, False)
            ' cfNdx advances once per source combo, so each token is matched with the target combo
            ' at the same position.
            For Each CommonM.CBO In CBOColCFItem
                x = CommonM.CBO.Text
                y = cboCFItem(cfNdx).Text
                ' Token handling is skipped entirely while the first update option is checked.
                If x <> "" AndAlso Not optCFItemUpdate(0).Checked Then
                    ' A token that matches none of these branches leaves o as the previous pair
                    ' set it, or empty on the first pair.
                    If x = "--TheLocID--" OrElse x = "%LocID%" Then
                        o = aLanviToM.TheLocID
                    ElseIf x = "%usetrue%" OrElse x.ToUpper() = "USAGETRUE" Then
                        o = CStr(aLanviToM.TheUsageTrueLng)
                    ElseIf x = "%use%" OrElse x.ToUpper() = "USAGE" Then
                        o = aLanviToM.TheUsageStr
                    End If
                    ' Copies both support flags into shared CommonM state for other code to read.
                    CommonM.B = QBCommonBoth.bQBOthersNotSupported
                    CommonM.B1 = QBCommonBoth.bQBLineDEsNotSupported
                    If y <> "" AndAlso x <> "" AndAlso Not QBCommonBoth.bQBLineDEsNotSupported Then
                        If y = "--Other1--" Then
                            qbCommon.QBSetVal(pInvoiceLineAdd.Other1, o, False, False, False, "")
                            retVal = True
                            ' Exit Try returns True after the first Other1 or Other2 assignment,
                            ' so later pairs are not processed.
                            Exit Try
                        End If
                        If y = "--Other2--" Then
                            qbCommon.QBSetVal(pInvoiceLineAdd.Other2, o, False, False, False, "")
                            retVal = True
                            Exit Try
                        End If
                        If Not QBCommonBoth.bQBLineDEsNotSupported Then
                            y = UCase(y)
                            If QBCommonBoth.CustFld4ItemsAR IsNot Nothing Then
                                ' Compares the uppercased target against each custom field name.
                                ' Exceptions here are caught and logged per entry, so the scan
                                ' carries on.
                                For e = 0 To QBCommonBoth.cf4Indx - 1
                                    If Not (e > QBCommonBoth.CustFld4ItemsAR.Length) Then
                                        Try
                                            If y = UCase(QBCommonBoth.CustFld4ItemsAR(e)) Then e = e
                                        Catch ex1 As Exception
                                            CommonM.Ern = Err.Number
                                            CommonM.Erd = ex1.Message
                                            CommonM.fnDebug("Do Invoice Line Custom Fields errored " & CommonM.Ern & " " & CommonM.Erd & " i/len=/" & QBCommonBoth.CustFld4ItemsAR.Length, 5, False, True, True, False)
                                        End Try
                                    Else
                                        CommonM.fnDebug("Do Invoice Line Custom Fields checked " & e & "/" & QBCommonBoth.CustFld4ItemsAR.Length, 5, False, True, True, False)
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
                cfNdx = CShort(cfNdx + 1)
            Next
        Catch ex As Exception
            CommonM.Ern = Err.Number
            CommonM.Erd = ex.Message
            pOutReason = "Do Invoice Line Custom Fields Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message
            Dim stackTail As String = Strings.Right(ex.StackTrace, 20)
            If CommonM.MyTesting Then Debugger.Break()
            ErrorMsgProcessing.DoErrorsNoReturn(pOutReason, "ERROR" & vbTab & CommonM.InCntWorkingOn & vbTab & CommonM.TheName & vbTab & pOutReason, "Click YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, False)
        End Try
        ' The exit is logged on every path, with the result and any reason.
        CommonM.fnDebug("Do Invoice Line Custom Fields exit " & retVal & " " & pOutReason, 5, False, True, True, False)
        Return retVal
    End Function

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim o As Integer = 0
        Dim s As String = ""
        Dim t As String = ""
        Dim x As String = ""
        Dim y As String = ""
        ' Any failure during load jumps to L0. WhereAT records the last stage reached.
        On Error GoTo L0
        CommonM.WhereAT = "Main Load B4 main"
        ' Program-wide setup runs before any form controls are touched.
        aLanviToM.Main()
        CommonM.CreateCtlCollection(Me, -3)
        DesignerExtension()
        ' Both terms combos are gathered into a list so they can be reached by index.
        cboTerms = New List(Of System.Windows.Forms.ComboBox)
        cboTerms.Add(_cboTerms_0)
        cboTerms.Add(_cboTerms_1)
        ' Sets option items 17, 18 and 22 on by default; the list must have at least 23 items, or
        ' the error handler runs.
        lstOptSettings.SetItemChecked(17, True)
        lstOptSettings.SetItemChecked(18, True)
        lstOptSettings.SetItemChecked(22, True)
        CommonM.WhereAT = "Main Load B4 open error"
        ' The error log is opened in append mode before later steps that may log.
        ErrorMsgProcessing.OpenErrLog("APPEND", True, True, "")
        LoadControlsIntoListOf()
        mnuView.Visible = False
        mnuTools.Visible = False
        mnuLoadQBCustomers.Visible = False
        mnuLoadQBItems.Visible = False
        mnuLoadQBCustomers.Visible = False
        mnuLoadQBVendors.Visible = False
        ' Lets shared code post messages to this form's label.
        aLanviToM.lblMsgCurr = lblMsg
        CommonM.WhereAT = "Main Load B4 Excel Housekeeper"
        ExcelStuffM.ExcelHouseKeeper()
        ' The merge prefix box appears only when the selected option file name starts with "M".
        txtMergePrefix.Visible = cboOptFiles.Text <> "" AndAlso cboOptFiles.Text.StartsWith("M")
        lblMergePrefix.Visible = txtMergePrefix.Visible
        CommonM.WhereAT = "Main Load B4 Mapping Housekeeper"
        CommonHeadingsM.MappingHouseKeeper("", False, "", True, "")
        CommonM.TheFFN = OSCommon.CTLPath & SecurityIncludeM.ActRegFn
        ' The license file check is skipped in testing, for the test customer, in trial mode and
        ' for the sample company. Otherwise a missing file disables controls and warns the user,
        ' but loading continues.
        If Not CommonM.MyTesting AndAlso Not CommonM.TestCustomerNmFound AndAlso Not CommonM.pvTrial AndAlso Not QBCommonBoth.IsSampleCompany AndAlso Not My.Computer.FileSystem.FileExists(CommonM.TheFFN) Then
            aLanviToM.DisableCtls = True
            CommonM.Msg = "New Licensing requires re-activation from our Help, Activate/Registration menu in order to function. This program will not function until Re-activated. "
            lblMsg.Text = CommonM.Msg & lblMsg.Text
            ErrorMsgProcessing.WriteLog("CRITICAL" & vbTab & lblMsg.Text, False, False, "", "", "", "", "", "")
            MsgBox(CommonM.Msg, MsgBoxStyle.OkOnly)
        End If
        CommonM.WhereAT = "Main Load B4 timer Set"
        aLanviToM.FormSplash = Me
        ' The tab control stays disabled and the controls are set off until the 50 ms timer runs.
        SSTab1.Enabled = False
        Timer1.Interval = 50
        Timer1.Enabled = True
        CommonM.SetCtls(False)
        ' Keeps the starting caption so it can be restored later.
        aLanviToM.OrigCaption = Me.Text
        CommonM.fnDebug("Main Load Completed ", 5, False, True, True, False)
        Exit Sub
L0:
        CommonM.Ern = Err.Number
        CommonM.Erd = Err.Description
        CommonM.Msg = "frm main=" & CommonM.Ern & " " & CommonM.Erd
        If CommonM.MyTesting Then
            Debugger.Break()
            ' In testing mode, Resume retries the failing statement; otherwise the form closes
            ' with the error message.
            Resume
        End If
        CommonM.retB = 0
        CommonM.CloseWmsg(CommonM.Msg)
    End Sub
End Class
