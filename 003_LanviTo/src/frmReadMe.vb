''' <summary>
''' Records whether the user accepted the license by setting the shared flag
''' SecurityIncludeM.bLicenseAccepted to True or False from its two buttons, then closes itself.
''' </summary>
Friend Class frmReadMe
	Inherits System.Windows.Forms.Form
    Private Sub cmdAccept_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccept.Click

        SecurityIncludeM.bLicenseAccepted = True
		Me.Close()
		
	End Sub
    Private Sub cmdDeclined_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeclined.Click

        SecurityIncludeM.bLicenseAccepted = False
		Me.Close()
		
	End Sub
	
End Class
