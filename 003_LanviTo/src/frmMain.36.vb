Option Strict Off
Option Explicit On

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>The class of the usage line being built (ProcessTheServiceRecs).</summary>
    Private ClassSalesLine As String = ""
    ' Testing breakpoints in the row passes, hit once per run.
    Private ProcessTheServiceRecsbTest As Boolean
    Private ProcessTheFileRowsPass1testSwt As Boolean

    ''' <summary>
    ''' The VB6-style control arrays built from the designer's numbered controls, with their
    ''' handlers (frmMain.3).
    ''' </summary>
    Private Sub DesignerExtension()
        PopulateListOFs()
        CommonM.MakeCtlArray("cboCustomer", cboCustomer, 1, Me)
        CommonM.MakeCtlArray("cboAccnt", cboAccnt, 4, Me)
        CommonM.MakeCtlArray("cboDynaTemplate", cboDynaTemplate, 5, Me)
        CommonM.MakeCtlArray("cboDynaTrnsClass", cboDynaTrnsClass, 5, Me)
        CommonM.MakeCtlArray("cboSpecAccnt1", cboSpecAccnt1, 2, Me)
        CommonM.MakeCtlArray("cboSpecAccnt2", cboSpecAccnt2, 2, Me)
        CommonM.MakeCtlArray("optCFCustomerUpdate", optCFCustomerUpdate, 3, Me)
        CommonM.MakeCtlArray("optCFItemUpdate", optCFItemUpdate, 2, Me)
        CommonM.MakeCtlArray("chkPaymentARAccnt", chkPaymentARAccnt, 1, Me)
        CommonM.MakeCtlArray("chks", chks, 18, Me)
        CommonM.MakeCtlArray(_cboCFCust_0, cboCFCust, 15, Me)
        CommonM.MakeCtlArray(_cboColCFCust_0, cboColCFCust, 15, Me)
        CommonM.MakeCtlArray(_cboCFItem_0, cboCFItem, 15, Me)
        CommonM.MakeCtlArray(_cboColCFItem_0, CBOColCFItem, 15, Me)
    End Sub

    ''' <summary>The grouped item, class and text box lists the import reads by index (frmMain.4).</summary>
    Private Sub LoadControlsIntoListOf()
        CBOPopulateListOfs()
    End Sub

    ''' <summary>
    ''' An import needs the load to have finished (host open, licence checked) and a live edition;
    ''' an expired trial (level 0) imports nothing.
    ''' </summary>
    Private Function CheckRequirements(Optional ByRef pOutReason As String = "") As Boolean
        pOutReason = ""
        If Not MainComplete Then pOutReason = "The program has not finished loading"
        If thisPV <= 0 Then pOutReason = "Invalid / Expired Trial, import not available"
        If pOutReason = "" Then Return True
        lblMsg.Text = pOutReason
        Return False
    End Function

    ''' <summary>
    ''' The customer the database holds for a device: the CustomerName of the CustomerItems row of
    ''' the serial in pFlds when a record is given, else of pSerial, else of the current row's serial;
    ''' "" when there is none, the reason going to the debug log. The callers' variables in the last
    ''' places are left as they are.
    ''' </summary>
    Private Function GetCustomer(ByVal pName As String, ByVal pSerial As String, ByRef pFlds() As String, ByVal pPoolName As String, ByVal pShipTo As String,
                                 ByVal pPtr As Integer, ByVal pClass As String, ByVal pInfo As String, ByVal pReportErrs As Boolean, Optional ByVal pInfo2 As String = "") As String
        Dim Nm As String = ""
        Dim Reason As String = ""
        If pSerial = "" OrElse pFlds IsNot Nothing Then GetFldIfThere(pSerial, pgmFSerialNo, False, 0, pFlds)
        If pSerial = "" Then
            Reason = "Serial is blank"
        ElseIf GetCustomerBySerial(pSerial, Reason) Then
            Nm = DBGetIfThere("CustomerName", ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, Reason)
        Else
            Reason = "No database record for serial " & pSerial & " " & Reason
        End If
        fnDebug("Get Customer " & pSerial & "=" & Nm & " " & Reason, 5, False, True, True, False)
        Return Nm
    End Function

    ''' <summary>
    ''' Reads the database record of serial pSerNo (the current row's serial when empty, set into
    ''' pSerNo) for pass 1: pQBName and pPPName get its customer and pool names when it has them.
    ''' Without a record pOutWhere is "NODBREC" and it returns False.
    ''' </summary>
    Private Function ProcessTheFileRowsPass1GetDBRecs(ByRef pQBName As String, ByRef pOutRecsReturned As Integer, ByRef pSerNo As String, ByRef pPPName As String,
                                                      ByRef pOutWhere As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim s As String
        pOutWhere = "" : pOutRecsReturned = 0
        If pSerNo = "" Then GetFldIfThere(pSerNo, pgmFSerialNo, False, 0, Nothing)
        If Not GetCustomerBySerial(pSerNo, pOutReason) Then
            pOutWhere = "NODBREC"
            pOutReason = "No database record for serial " & pSerNo & " " & pOutReason
            Return False
        End If
        pOutRecsReturned = 1
        s = DBGetIfThere("CustomerName", ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)
        If s <> "" Then pQBName = s
        s = DBGetIfThere("PoolName", ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)
        If s <> "" Then pPPName = s
        Return True
    End Function
End Class
