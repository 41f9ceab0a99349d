Imports System.Reflection
Imports System.Windows.Forms

' Every test class of this assembly belongs to one of these two collections, whose fixture starts,
' once per run, a watch on the program's modal boxes: a message box still open after a few seconds
' (a test's own PromptAnswerer answers within 0.1 s) is answered with its default button, any other
' modal form is cancelled, and its text is kept in Seen. A test that runs into a box it did not
' expect then goes on and fails on its own assertions instead of waiting for a click forever.
<CollectionDefinition("ProgramState")>
Public Class ProgramStateCollection
  Implements ICollectionFixture(Of PromptSafetyNet)
End Class

<CollectionDefinition("CustomerDatabase")>
Public Class CustomerDatabaseCollection
  Implements ICollectionFixture(Of PromptSafetyNet)
End Class

Public Class PromptSafetyNet
  Public Shared ReadOnly Seen As New List(Of String)
  Private Shared Watch As Threading.Timer
  Private Shared ReadOnly FirstSeen As New Dictionary(Of Form, Date)
  Private Shared ReadOnly BoxType As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MessageBox+MessageBoxForm")

  Public Sub New()
    SyncLock FirstSeen
      If Watch Is Nothing Then Watch = New Threading.Timer(AddressOf Tick, Nothing, 1000, 1000)
    End SyncLock
  End Sub

  Private Shared Sub Tick(ByVal pState As Object)
    SyncLock FirstSeen
      Try
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
          If frm.IsDisposed OrElse Not frm.Modal Then Continue For
          If Not FirstSeen.ContainsKey(frm) Then FirstSeen(frm) = Now : Continue For
          If Now - FirstSeen(frm) < TimeSpan.FromSeconds(3) Then Continue For
          FirstSeen(frm) = Now
          Dim f As Form = frm
          f.BeginInvoke(New MethodInvoker(Sub() Answer(f)))
        Next
      Catch ex As Exception
        ' The form list changed while it was read: the next tick looks again.
      End Try
    End SyncLock
  End Sub

  Private Shared Sub Answer(ByVal pForm As Form)
    If pForm.IsDisposed OrElse Not pForm.Visible Then Exit Sub
    If BoxType IsNot Nothing AndAlso BoxType.IsInstanceOfType(pForm) Then
      Seen.Add(CStr(BoxType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(pForm)))
      Dim b As Button = If(TryCast(pForm.AcceptButton, Button), pForm.Controls.OfType(Of Button).FirstOrDefault())
      If b IsNot Nothing Then b.PerformClick() Else pForm.Close()
    Else
      Seen.Add(pForm.Name & ": " & pForm.Text)
      pForm.DialogResult = DialogResult.Cancel
    End If
  End Sub
End Class
