Imports Microsoft.Win32
Imports LanviTo

' Connecting with several online-edition companies: the connection tickets kept per company under
' HKCU\Software\Intuit\QBOEQBXMLRP\<app> are listed (QBOECommon.GetQBConnTktFromRegistry), and
' picking a company makes its ticket and installation id the active ones (SwapQBOERegistryEntries).
<Collection("ProgramState")>
Public Class QBOEMultiCompanyTests
  Implements IDisposable

  Private ReadOnly App As String = "LanviToTest" & Guid.NewGuid().ToString("N")
  Private ReadOnly Key As String

  Public Sub New()
    Key = QBOECommon.QBOEKeyCon & App
    Using K As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
      K.SetValue("ConnTkt", "T-ACTIVE")
      K.SetValue("ConnTktAcme", "T-ACME")
      K.SetValue("ConnTktBeta", "T-BETA")
      K.SetValue("InstallationIDAcme", "I-ACME")
    End Using
    QBCommonBoth.cAppName = App
    QBCommonBoth.QBOpened = False
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Registry.CurrentUser.DeleteSubKeyTree(Key, False)
  End Sub

  <Fact>
  Public Sub CompaniesAreListedAndThePickedOneBecomesActive()
    Dim cnt As Integer = -4
    Assert.True(QBOECommon.GetQBConnTktFromRegistry(QBOECommon.QBOEKeyConnTktCon, Key, cnt))
    Assert.Equal(2, cnt)
    Dim listed As New Dictionary(Of String, String)
    For i As Integer = 0 To cnt - 1
      listed(QBOECommon.QBOECompRegistryAR(QBOECommon.QBOECompNameEN, i)) = QBOECommon.QBOECompRegistryAR(QBOECommon.QBOECompConnEN, i)
    Next
    Assert.Equal("T-ACME", listed("Acme"))
    Assert.Equal("T-BETA", listed("Beta"))

    Assert.True(QBOECommon.SwapQBOERegistryEntries(App, "", "Acme", False, False))
    Using K As RegistryKey = Registry.CurrentUser.OpenSubKey(Key)
      ' The active ticket is written as binary, the installation id with the type it was read as.
      Assert.Equal("T-ACME", System.Text.Encoding.ASCII.GetString(CType(K.GetValue("ConnTkt"), Byte())))
      Assert.Equal("I-ACME", CStr(K.GetValue("InstallationID")))
      Assert.Equal("T-BETA", CStr(K.GetValue("ConnTktBeta")))
    End Using
  End Sub
End Class
