Imports LanviTo
Public Class ZzOnlinePopupScratch
  <Fact>
  Public Sub PopupClosesAfterFailedSignIn()
    Dim t As New System.Windows.Forms.Timer With {.Interval = 500}
    Dim closed As New List(Of String)
    AddHandler t.Tick, Sub()
                         For Each fo As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                           If fo.GetType().Name.Contains("MessageBox") Then closed.Add(fo.Text & "|" & String.Join(";", fo.Controls.Cast(Of System.Windows.Forms.Control).Select(Function(c) c.Text))) : fo.Close()
                         Next
                       End Sub
    t.Start()
    Dim popup As New OAuthPopupIENew(New IppRealmOAuthProfile, "")
    Console.WriteLine("constructed; closed=" & String.Join(",", closed))
    Dim d = popup.ShowDialog()
    t.Stop()
    Console.WriteLine("diag=" & d.ToString & " closed=" & String.Join(",", closed))
    Assert.Equal(System.Windows.Forms.DialogResult.Cancel, d)
  End Sub
End Class
