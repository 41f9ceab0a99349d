Option Strict Off
Option Explicit On

' See Import Results: one tab per kind of record; ErrorMsgProcessing.WriteLog adds a row for each
' INFO line that tells of something added or changed (tab order = WriteLog's iTrns).
Partial Friend Class frmImportResults
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Set by the first Logical_Form_Load call, so the columns of the seven lists are built only once
  ''' in a run.
  ''' </summary>
  Private BE As Boolean

  ''' <summary>
  ''' Sets up the result lists once; later calls keep the rows already added. Always returns True.
  ''' </summary>
  Public Function Logical_Form_Load() As Boolean
    ' AddResult calls this before every row, so without the flag each new row would clear and
    ' rebuild the columns of all seven lists.
    If Not BE Then
      BE = True
      ' All seven lists get the same seven columns. AddResult fills its cells in this same order:
      ' Code, Name, Ref No, Amount, Date, Type, Message.
      For Each LVW As ListView In New ListView() {lvwTrans, lvwCustomers, lvwItems, lvwOther, lvwVendors, lvwOtherNames, lvwEmployees}
        LVW.Columns.Clear()
        LVW.Columns.Add("Code", 60)
        LVW.Columns.Add("Name", 160)
        LVW.Columns.Add("Ref No", 80)
        LVW.Columns.Add("Amount", 80)
        LVW.Columns.Add("Date", 80)
        LVW.Columns.Add("Type", 90)
        LVW.Columns.Add("Message", 400)
      Next
    End If
    Return True
  End Function

  Private Function AddResult(ByVal pLVW As ListView, ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String,
          ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Try
      ' Rows can arrive before the form has ever been set up or shown, so the columns are made
      ' sure of first.
      Logical_Form_Load()
      ' Appending "" turns a Nothing argument into an empty cell, so a missing field leaves its
      ' column blank.
      Dim LI As New ListViewItem(pCode & "")
      LI.SubItems.Add(pName & "")
      LI.SubItems.Add(pRefNo & "")
      LI.SubItems.Add(pAmt & "")
      LI.SubItems.Add(pDate & "")
      LI.SubItems.Add(pType & "")
      ' The callers put the message after a run of tabs; the list shows it without them.
      LI.SubItems.Add((pMsg & "").TrimStart(CChar(vbTab)))
      pLVW.Items.Add(LI)
      Return True
    Catch ex As Exception
      ' A failure is written to the debug log and reported as False rather than thrown, so the
      ' caller that is logging the import carries on.
      fnDebug("Import Results add row Err=" & ex.Message, 5, False, True, True, False)
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Each DoViewAdd function differs only in the list it fills. For example, DoViewAddTrans adds
  ''' its row to lvwTrans and DoViewAddVendors adds its row to lvwVendors.
  ''' </summary>
  Public Function DoViewAddTrans(ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Return AddResult(lvwTrans, pCode, pName, pRefNo, pAmt, pDate, pType, pMsg)
  End Function

  Public Function DoViewAddCustomers(ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Return AddResult(lvwCustomers, pCode, pName, pRefNo, pAmt, pDate, pType, pMsg)
  End Function

  Public Function DoViewAddItems(ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Return AddResult(lvwItems, pCode, pName, pRefNo, pAmt, pDate, pType, pMsg)
  End Function

  Public Function DoViewAddOther(ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Return AddResult(lvwOther, pCode, pName, pRefNo, pAmt, pDate, pType, pMsg)
  End Function

  Public Function DoViewAddVendors(ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Return AddResult(lvwVendors, pCode, pName, pRefNo, pAmt, pDate, pType, pMsg)
  End Function

  Public Function DoViewAddOtherNames(ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Return AddResult(lvwOtherNames, pCode, pName, pRefNo, pAmt, pDate, pType, pMsg)
  End Function

  Public Function DoViewAddEmployees(ByVal pCode As String, ByVal pName As String, ByVal pRefNo As String, ByVal pAmt As String, ByVal pDate As String, ByVal pType As String, ByVal pMsg As String) As Boolean
    Return AddResult(lvwEmployees, pCode, pName, pRefNo, pAmt, pDate, pType, pMsg)
  End Function

  Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
    ' Only hiding the form keeps the rows, so they are still there when the results are shown
    ' again.
    Me.Hide()
  End Sub

  Private Sub frmImportResults_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' The rows stay for the rest of the run, so a close only hides the form.
    If eventArgs.CloseReason = CloseReason.UserClosing Then
      Me.Hide()
      ' Cancelling stops a user's close from disposing the form. Closes for any other reason, such
      ' as the application ending, go ahead.
      eventArgs.Cancel = True
    End If
  End Sub
End Class
