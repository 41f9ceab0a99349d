Option Strict Off
Option Explicit On

' Chooser for the online company to open: answers through qbCommon.QBCompanySelectedFromForm
' (a company name, or "---NONE---" when the user opens none).
Partial Friend Class frmQBCompanyWhich
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Fills the list with the companies to choose from: the profiles the service returned when it
  ''' returned several, else the names in QBCompanySelectedFromFormAR. Returns False, with the
  ''' reason in pOutReason, when there is none to choose.
  ''' </summary>
  Public Function Logical_Form_Load(Optional ByRef pOutReason As String = "") As Boolean
    Dim s As String
    pOutReason = ""
    lstCompanies.Items.Clear()
    If Not qbCommonOAuth2.Oauth2Profiles Is Nothing AndAlso qbCommonOAuth2.Oauth2Profiles.Count > 1 Then
      For Each p As Oauth2Profile In qbCommonOAuth2.Oauth2Profiles
        If Not lstCompanies.Items.Contains(p.CompanyName) Then lstCompanies.Items.Add(p.CompanyName)
      Next
    ElseIf Not qbCommon.QBCompanySelectedFromFormAR Is Nothing Then
      For Each s In qbCommon.QBCompanySelectedFromFormAR
        If s <> "" AndAlso Not lstCompanies.Items.Contains(s) Then lstCompanies.Items.Add(s)
      Next
    End If
    If lstCompanies.Items.Count = 0 Then
      pOutReason = "No company to choose from"
      Return False
    End If
    lstCompanies.SelectedIndex = 0
    Return True
  End Function

  Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
    If lstCompanies.SelectedIndex < 0 Then Exit Sub
    qbCommon.QBCompanySelectedFromForm = lstCompanies.Items(lstCompanies.SelectedIndex).ToString
    Me.Hide()
  End Sub

  Private Sub lstCompanies_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCompanies.DoubleClick
    cmdOpen_Click(eventSender, eventArgs)
  End Sub

  Private Sub cmdNone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNone.Click
    qbCommon.QBCompanySelectedFromForm = "---NONE---"
    Me.Hide()
  End Sub

  Private Sub frmQBCompanyWhich_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' The close box opens no company; the form is kept for the next choice.
    If eventArgs.CloseReason = CloseReason.UserClosing Then
      qbCommon.QBCompanySelectedFromForm = "---NONE---"
      Me.Hide()
      eventArgs.Cancel = True
    End If
  End Sub
End Class
