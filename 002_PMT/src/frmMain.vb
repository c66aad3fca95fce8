Public Class frmMain

	' The protection settings of PMT. Key2 is also handed to the unlock dialog, which checks the
	' product part of an unlock code with it.
	Private Const msKey1 As String = "Pm7#tQ2x"
	Private Const msKey2 As String = "zR4!pM8w"
	Private Const msKey3 As String = "T9$kLm2@Pq7#Xw4!Zr"
	Private Const msKey4 As String = "pM5t"
	Private Const msProduct As String = "PMT1"

	Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim objBL As New MIRARIA.clsSMS_Pro
		Dim sMsg As String = ""
		Dim lResult As Long

		objBL.Key1 = msKey1
		objBL.Key2 = msKey2
		objBL.Key3 = msKey3
		objBL.Key4 = msKey4
		objBL.R1 = "Pmt1"
		objBL.R2 = "Pmt2"
		objBL.R3 = "Pmt3"
		objBL.R4 = "Pmt4"
		objBL.R5 = "Pmt5"
		objBL.TMaxDays = 30
		objBL.Product = msProduct

		'9256 just installed, 9257 licensed or trial accepted, 9258 not registered, 9259 error
		lResult = objBL.PCk(sMsg)
		Select Case lResult
			Case 9256, 9257
				'go on to the main window
			Case 9258
				Dim frm As New MIRARIA.frmInfo
				frm.objBL = objBL
				frm.sSN = objBL.GetSerialNumber()
				frm.sProduct = objBL.Product
				frm.sGarbColl = msKey2
				frm.sWhat = "PMT"
				frm.sBoxCodeIsWhere = "The box code is printed on the label of the program's box."
				frm.sBoxCodeForXUnlock = "To unlock PMT you need the box code that came with the program, and the serial number and product shown here."
				frm.sPhoneFax = "Call or fax the unlock service with your box code, serial number and product. You will be given your unlock code."
				frm.sPhoneFaxButtons = "Phone / Fax"
				frm.sWebServiceAddressForTest = New MIRARIA.SmsUnlockWebService.Service().Url
				frm.ShowDialog()
				If frm.dVal <> 9257 Then Me.Close()
			Case Else
				MsgBox(sMsg, MsgBoxStyle.Critical, "Protection Error")
				Me.Close()
		End Select
	End Sub

	Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
		frmAbout.ShowDialog()
	End Sub

End Class
