''' <summary>
''' About box that, on load, fills its caption and labels from the assembly's application info,
''' closes on OK, and opens a web page when the web label is clicked.
''' </summary>
Public NotInheritable Class frmAbout

	Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Set the title of the form.
		Dim ApplicationTitle As String
		' With no title set, it falls back to the assembly name without its extension, so the
		' caption never reads just "About ".
		If My.Application.Info.Title <> "" Then
			ApplicationTitle = My.Application.Info.Title
		Else
			ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
		End If
		Me.Text = String.Format("About {0}", ApplicationTitle)
		' Initialize all of the text displayed on the About Box.
		Me.LabelProductName.Text = My.Application.Info.ProductName
		Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
		Me.LabelCopyright.Text = My.Application.Info.Copyright
		Me.LabelCompanyName.Text = My.Application.Info.CompanyName
		Me.TextBoxDescription.Text = My.Application.Info.Description
	End Sub

	Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
	 Handles OKButton.Click
		Me.Close()
	End Sub

	Private Sub lblWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
	 Handles lblWeb.Click
		' The address goes to the shell rather than to a named browser, so the system's default
		' handler opens it.
		System.Diagnostics.Process.Start("www.solvenorseamanship.com")
	End Sub

End Class
