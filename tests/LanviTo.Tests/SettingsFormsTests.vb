Imports LanviTo

' Base settings (Edit > Base Settings) saved to the ini and read back the way the program does.
<Collection("ProgramState")>
Public Class SettingsFormsTests

  Private Shared Sub NewFormsList()
    ' As aLanviToM's start-up does: empty form and control lists, ini lines not yet read.
    ReDim CommonM.CtlCollectionAR(2), CommonM.FormsAR(2), CommonM.FormsNdxAR(2)
    ReDim CommonM.IniAR(500)
    CommonM.iniNdx = 0
  End Sub

  <Fact>
  Public Sub BaseSettingsRoundTripThroughIni()
    Dim dir As String = Path.Combine(Path.GetTempPath(), "lvt-settings-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(dir)
    Try
      CommonM.iniFn = "LanviTo.ini"
      CommonM.iniFFn = Path.Combine(dir, CommonM.iniFn)

      NewFormsList()
      Dim f As New frmSettingsBase()
      Assert.True(f.Logical_Form_Load())
      f.chkCacheEnabled.Checked = True
      f.chkDontCheckUpdates.Checked = False
      f.txtIterationMax.Text = "25"
      f.nupQBLogoff.Value = 15
      f.cboFileNameDoneDays.Text = "30"
      CommonM.SaveSettingsDoIt(f, True, True, False, "")

      Dim lines As String() = File.ReadAllLines(CommonM.iniFFn)
      Assert.Contains("[frmSettingsBase]", lines)
      Assert.Contains("chkCacheEnabled=True", lines)

      NewFormsList()
      Dim g As New frmSettingsBase()
      g.chkDontCheckUpdates.Checked = True
      Assert.True(g.Logical_Form_Load())
      Assert.True(g.chkCacheEnabled.Checked)
      Assert.False(g.chkDontCheckUpdates.Checked)
      Assert.Equal("25", g.txtIterationMax.Text)
      Assert.Equal(15D, g.nupQBLogoff.Value)
      Assert.Equal("30", g.cboFileNameDoneDays.Text)
      f.Dispose() : g.Dispose()
    Finally
      Directory.Delete(dir, True)
    End Try
  End Sub

  <Fact>
  Public Sub BaseSettingsShownAndLeftWithReturnReadBackWithoutABox()
    ' Once the dialog has been up, the date pickers are saved by Value (a date with a time); the
    ' next read must take them and keep the settings that follow them.
    Dim dir As String = Path.Combine(Path.GetTempPath(), "lvt-settings-" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(dir)
    Try
      CommonM.iniFn = "LanviTo.ini"
      CommonM.iniFFn = Path.Combine(dir, CommonM.iniFn)
      NewFormsList()
      Dim f As New frmSettingsBase()
      Assert.True(f.Logical_Form_Load())
      f.txtDeleteDaysDebugErr.Text = "9"
      Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
      AddHandler t.Tick, Sub()
                           If Not f.Visible Then Exit Sub
                           t.Stop() : f.cmdReturn.PerformClick()
                         End Sub
      t.Start()
      ' As Edit > Base Settings shows it (frmMain_Load.vb, mnuSettingsBase).
      Microsoft.VisualBasic.Compatibility.VB6.ShowForm(f, Microsoft.VisualBasic.Compatibility.VB6.FormShowConstants.Modal)
      t.Dispose()
      CommonM.SaveSettingsDoIt(f, True, True, False, "")

      NewFormsList()
      Dim g As New frmSettingsBase()
      Using answers As New PromptAnswerer()
        Assert.True(g.Logical_Form_Load())
        Assert.Empty(answers.Seen)
      End Using
      Assert.Equal("9", g.txtDeleteDaysDebugErr.Text)
      f.Dispose() : g.Dispose()
    Finally
      Directory.Delete(dir, True)
    End Try
  End Sub

  <Fact>
  Public Sub LoggedAddsShowInTheirImportResultsTab()
    ' WriteLog routes each INFO "... Added" line to the See Import Results tab of its kind.
    Dim results As frmImportResults = LanviTo.My.MyProject.Forms.frmImportResults
    Dim custBefore As Integer = results.lvwCustomers.Items.Count
    Dim transBefore As Integer = results.lvwTrans.Items.Count
    ErrorMsgProcessing.WriteLogFormated("Smith", "1001", 3, "Added", "Customer")
    ErrorMsgProcessing.WriteLogFormated("INV-1", "1001", 3, "Added", "Trans Invoice")
    Assert.Equal(custBefore + 1, results.lvwCustomers.Items.Count)
    Assert.Equal(transBefore + 1, results.lvwTrans.Items.Count)
    Assert.EndsWith("Customer Added", results.lvwCustomers.Items(custBefore).SubItems(6).Text)
  End Sub
End Class
