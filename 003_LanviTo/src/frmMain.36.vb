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
    ''' serial pSerial (from pFlds when pSerial is empty). "" when there is none; pOutReason says why.
    ''' </summary>
    Private Function GetCustomer(ByVal pName As String, ByVal pSerial As String, ByRef pFlds() As String, ByVal pPoolName As String, ByVal pShipTo As String,
                                 ByVal pPtr As Integer, ByVal pClass As String, ByRef pOutInfo As String, ByVal pReportErrs As Boolean, Optional ByRef pOutReason As String = "") As String
        Dim Nm As String = ""
        pOutReason = ""
        If pSerial = "" AndAlso pFlds IsNot Nothing Then GetFldIfThere(pSerial, pgmFSerialNo, False, 0, pFlds)
        If pSerial = "" Then
            pOutReason = "Serial is blank"
        ElseIf GetCustomerBySerial(pSerial, pOutReason) Then
            Nm = DBGetIfThere("CustomerName", ODBCRSCustomerItems, drCustomerItemsCurrent, DBTabNameCustomerItems, True, False, True, pOutReason)
        Else
            pOutReason = "No database record for serial " & pSerial & " " & pOutReason
        End If
        fnDebug("Get Customer " & pSerial & "=" & Nm & " " & pOutReason, 5, False, True, True, False)
        Return Nm
    End Function

    ''' <summary>
    ''' Reads the database record of serial pSerNo for pass 1: pQBName and pPPName get its customer
    ''' and pool names when it has them. Without a record pOutWhere is "NODBREC" and it returns False.
    ''' </summary>
    Private Function ProcessTheFileRowsPass1GetDBRecs(ByRef pQBName As String, ByRef pOutRecsReturned As Integer, ByVal pSerNo As String, ByRef pPPName As String,
                                                      ByRef pOutWhere As String, Optional ByRef pOutReason As String = "") As Boolean
        Dim s As String
        pOutWhere = "" : pOutRecsReturned = 0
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
