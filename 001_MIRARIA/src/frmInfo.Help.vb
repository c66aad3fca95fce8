Option Strict Off
Option Explicit On
Partial Public Class frmInfo
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Hides all four help labels and resets the button caption to offer help again.
	''' </summary>
	Private Sub EmailHelpOff()
		lblHelp1.Visible = False
		lblHelp2.Visible = False
		lblHelp3.Visible = False
		lblHelp4.Visible = False
		cmdHelp.Text = "Show Help"
	End Sub
End Class
