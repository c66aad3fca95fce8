Partial Public Class frmInfo
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.panVersionProblem = New System.Windows.Forms.Panel
        Me.lblVersionProblemTitle = New System.Windows.Forms.Label
        Me.lblVersionProblem = New System.Windows.Forms.Label
        Me.cmdVersionProblemIgnore = New System.Windows.Forms.Button
        Me.cmdVersionProblemExit = New System.Windows.Forms.Button
        Me.tabInfo = New System.Windows.Forms.TabControl
        Me.tabOptions = New System.Windows.Forms.TabPage
        Me.tabInternet = New System.Windows.Forms.TabPage
        Me.tabEmailAuto = New System.Windows.Forms.TabPage
        Me.tabEmailManual = New System.Windows.Forms.TabPage
        Me.tabPhoneFax = New System.Windows.Forms.TabPage
        Me.lblOptionsMainText = New System.Windows.Forms.Label
        Me.lblOptionsFourOptions = New System.Windows.Forms.Label
        Me.cmdInternet = New System.Windows.Forms.Button
        Me.cmdAutoEmail = New System.Windows.Forms.Button
        Me.cmdEmailFromAnotherPC = New System.Windows.Forms.Button
        Me.cmdFaxPhone = New System.Windows.Forms.Button
        Me.lblInternetWhereBoxCode = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtBoxCodeForWebService = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.txtEmailForWebService = New System.Windows.Forms.TextBox
        Me.cmdUnlock = New System.Windows.Forms.Button
        Me.picConnection = New System.Windows.Forms.PictureBox
        Me.lblStatusInternet = New System.Windows.Forms.Label
        Me.lblEmailWhereCode = New System.Windows.Forms.Label
        Me.lblEmailHowLooksCode = New System.Windows.Forms.Label
        Me.lblBox = New System.Windows.Forms.Label
        Me.txtBoxCode = New System.Windows.Forms.TextBox
        Me.lblSN = New System.Windows.Forms.Label
        Me.txtSN = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtProduct = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSurname = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFirstname = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtCompany = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtPostCode = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtCountry = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtPhone = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtReply = New System.Windows.Forms.TextBox
        Me.cmdEmail = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdClipboard = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.llbEmailGotoFromAnotherPC = New System.Windows.Forms.LinkLabel
        Me.lblHelp1 = New System.Windows.Forms.Label
        Me.lblHelp2 = New System.Windows.Forms.Label
        Me.lblHelp3 = New System.Windows.Forms.Label
        Me.lblHelp4 = New System.Windows.Forms.Label
        Me.lblManualEmail = New System.Windows.Forms.Label
        Me.txtPaste = New System.Windows.Forms.TextBox
        Me.llbGotoEmail = New System.Windows.Forms.LinkLabel
        Me.lblPhoneFax = New System.Windows.Forms.Label
        Me.lblPhoneWhereBoxCode = New System.Windows.Forms.Label
        Me.lblPhoneLookOfBoxCode = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtPhoneSN = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtPhoneProduct = New System.Windows.Forms.TextBox
        Me.grpEnterUnlockCode = New System.Windows.Forms.GroupBox
        Me.lblUnlock = New System.Windows.Forms.Label
        Me.txtUnlockCode = New System.Windows.Forms.TextBox
        Me.cmdRegister = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.ThePrintDocument = New System.Drawing.Printing.PrintDocument
        Me.ThePrintDialog = New System.Windows.Forms.PrintDialog
        Me.panVersionProblem.SuspendLayout()
        Me.tabInfo.SuspendLayout()
        Me.tabOptions.SuspendLayout()
        Me.tabInternet.SuspendLayout()
        Me.tabEmailAuto.SuspendLayout()
        Me.tabEmailManual.SuspendLayout()
        Me.tabPhoneFax.SuspendLayout()
        Me.grpEnterUnlockCode.SuspendLayout()
        CType(Me.picConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panVersionProblem
        '
        Me.panVersionProblem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panVersionProblem.Controls.Add(Me.lblVersionProblemTitle)
        Me.panVersionProblem.Controls.Add(Me.lblVersionProblem)
        Me.panVersionProblem.Controls.Add(Me.cmdVersionProblemIgnore)
        Me.panVersionProblem.Controls.Add(Me.cmdVersionProblemExit)
        Me.panVersionProblem.Location = New System.Drawing.Point(0, 0)
        Me.panVersionProblem.Name = "panVersionProblem"
        Me.panVersionProblem.Size = New System.Drawing.Size(760, 534)
        Me.panVersionProblem.TabIndex = 0
        '
        'lblVersionProblemTitle
        '
        Me.lblVersionProblemTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersionProblemTitle.Location = New System.Drawing.Point(16, 16)
        Me.lblVersionProblemTitle.Name = "lblVersionProblemTitle"
        Me.lblVersionProblemTitle.Size = New System.Drawing.Size(724, 24)
        Me.lblVersionProblemTitle.TabIndex = 0
        Me.lblVersionProblemTitle.Text = "Version Problem"
        '
        'lblVersionProblem
        '
        Me.lblVersionProblem.Location = New System.Drawing.Point(16, 48)
        Me.lblVersionProblem.Name = "lblVersionProblem"
        Me.lblVersionProblem.Size = New System.Drawing.Size(724, 420)
        Me.lblVersionProblem.TabIndex = 1
        Me.lblVersionProblem.Text = "lblVersionProblem"
        '
        'cmdVersionProblemIgnore
        '
        Me.cmdVersionProblemIgnore.Location = New System.Drawing.Point(560, 490)
        Me.cmdVersionProblemIgnore.Name = "cmdVersionProblemIgnore"
        Me.cmdVersionProblemIgnore.Size = New System.Drawing.Size(88, 26)
        Me.cmdVersionProblemIgnore.TabIndex = 2
        Me.cmdVersionProblemIgnore.Text = "Ignore"
        '
        'cmdVersionProblemExit
        '
        Me.cmdVersionProblemExit.Location = New System.Drawing.Point(656, 490)
        Me.cmdVersionProblemExit.Name = "cmdVersionProblemExit"
        Me.cmdVersionProblemExit.Size = New System.Drawing.Size(88, 26)
        Me.cmdVersionProblemExit.TabIndex = 3
        Me.cmdVersionProblemExit.Text = "Exit"
        '
        'tabInfo
        '
        Me.tabInfo.Controls.Add(Me.tabOptions)
        Me.tabInfo.Controls.Add(Me.tabInternet)
        Me.tabInfo.Controls.Add(Me.tabEmailAuto)
        Me.tabInfo.Controls.Add(Me.tabEmailManual)
        Me.tabInfo.Controls.Add(Me.tabPhoneFax)
        Me.tabInfo.Location = New System.Drawing.Point(8, 8)
        Me.tabInfo.Name = "tabInfo"
        Me.tabInfo.SelectedIndex = 0
        Me.tabInfo.Size = New System.Drawing.Size(744, 424)
        Me.tabInfo.TabIndex = 1
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.lblOptionsMainText)
        Me.tabOptions.Controls.Add(Me.lblOptionsFourOptions)
        Me.tabOptions.Controls.Add(Me.cmdInternet)
        Me.tabOptions.Controls.Add(Me.cmdAutoEmail)
        Me.tabOptions.Controls.Add(Me.cmdEmailFromAnotherPC)
        Me.tabOptions.Controls.Add(Me.cmdFaxPhone)
        Me.tabOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.Size = New System.Drawing.Size(736, 398)
        Me.tabOptions.TabIndex = 0
        Me.tabOptions.Text = "Options"
        Me.tabOptions.UseVisualStyleBackColor = True
        '
        'lblOptionsMainText
        '
        Me.lblOptionsMainText.Location = New System.Drawing.Point(8, 8)
        Me.lblOptionsMainText.Name = "lblOptionsMainText"
        Me.lblOptionsMainText.Size = New System.Drawing.Size(720, 80)
        Me.lblOptionsMainText.TabIndex = 0
        Me.lblOptionsMainText.Text = "lblOptionsMainText"
        '
        'lblOptionsFourOptions
        '
        Me.lblOptionsFourOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptionsFourOptions.Location = New System.Drawing.Point(8, 96)
        Me.lblOptionsFourOptions.Name = "lblOptionsFourOptions"
        Me.lblOptionsFourOptions.Size = New System.Drawing.Size(720, 20)
        Me.lblOptionsFourOptions.TabIndex = 1
        Me.lblOptionsFourOptions.Text = "lblOptionsFourOptions"
        '
        'cmdInternet
        '
        Me.cmdInternet.Location = New System.Drawing.Point(24, 128)
        Me.cmdInternet.Name = "cmdInternet"
        Me.cmdInternet.Size = New System.Drawing.Size(260, 32)
        Me.cmdInternet.TabIndex = 2
        Me.cmdInternet.Text = "Internet Option"
        '
        'cmdAutoEmail
        '
        Me.cmdAutoEmail.Location = New System.Drawing.Point(24, 172)
        Me.cmdAutoEmail.Name = "cmdAutoEmail"
        Me.cmdAutoEmail.Size = New System.Drawing.Size(260, 32)
        Me.cmdAutoEmail.TabIndex = 3
        Me.cmdAutoEmail.Text = "E-mail Option"
        '
        'cmdEmailFromAnotherPC
        '
        Me.cmdEmailFromAnotherPC.Location = New System.Drawing.Point(24, 216)
        Me.cmdEmailFromAnotherPC.Name = "cmdEmailFromAnotherPC"
        Me.cmdEmailFromAnotherPC.Size = New System.Drawing.Size(260, 32)
        Me.cmdEmailFromAnotherPC.TabIndex = 4
        Me.cmdEmailFromAnotherPC.Text = "E-mail from Another PC Option"
        '
        'cmdFaxPhone
        '
        Me.cmdFaxPhone.Location = New System.Drawing.Point(24, 260)
        Me.cmdFaxPhone.Name = "cmdFaxPhone"
        Me.cmdFaxPhone.Size = New System.Drawing.Size(260, 32)
        Me.cmdFaxPhone.TabIndex = 5
        Me.cmdFaxPhone.Text = "Phone / Fax Option"
        '
        'tabInternet
        '
        Me.tabInternet.Controls.Add(Me.lblInternetWhereBoxCode)
        Me.tabInternet.Controls.Add(Me.Label1)
        Me.tabInternet.Controls.Add(Me.txtBoxCodeForWebService)
        Me.tabInternet.Controls.Add(Me.lblEmail)
        Me.tabInternet.Controls.Add(Me.txtEmailForWebService)
        Me.tabInternet.Controls.Add(Me.cmdUnlock)
        Me.tabInternet.Controls.Add(Me.picConnection)
        Me.tabInternet.Controls.Add(Me.lblStatusInternet)
        Me.tabInternet.Location = New System.Drawing.Point(4, 22)
        Me.tabInternet.Name = "tabInternet"
        Me.tabInternet.Size = New System.Drawing.Size(736, 398)
        Me.tabInternet.TabIndex = 1
        Me.tabInternet.Text = "Internet"
        Me.tabInternet.UseVisualStyleBackColor = True
        '
        'lblInternetWhereBoxCode
        '
        Me.lblInternetWhereBoxCode.Location = New System.Drawing.Point(8, 8)
        Me.lblInternetWhereBoxCode.Name = "lblInternetWhereBoxCode"
        Me.lblInternetWhereBoxCode.Size = New System.Drawing.Size(720, 44)
        Me.lblInternetWhereBoxCode.TabIndex = 0
        Me.lblInternetWhereBoxCode.Text = "lblInternetWhereBoxCode"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Box code:"
        '
        'txtBoxCodeForWebService
        '
        Me.txtBoxCodeForWebService.Location = New System.Drawing.Point(110, 64)
        Me.txtBoxCodeForWebService.Name = "txtBoxCodeForWebService"
        Me.txtBoxCodeForWebService.Size = New System.Drawing.Size(250, 20)
        Me.txtBoxCodeForWebService.TabIndex = 2
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(8, 97)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(96, 20)
        Me.lblEmail.TabIndex = 3
        Me.lblEmail.Text = "E-mail:"
        '
        'txtEmailForWebService
        '
        Me.txtEmailForWebService.Location = New System.Drawing.Point(110, 94)
        Me.txtEmailForWebService.Name = "txtEmailForWebService"
        Me.txtEmailForWebService.Size = New System.Drawing.Size(250, 20)
        Me.txtEmailForWebService.TabIndex = 4
        '
        'cmdUnlock
        '
        Me.cmdUnlock.Location = New System.Drawing.Point(110, 126)
        Me.cmdUnlock.Name = "cmdUnlock"
        Me.cmdUnlock.Size = New System.Drawing.Size(100, 28)
        Me.cmdUnlock.TabIndex = 5
        Me.cmdUnlock.Text = "Unlock"
        '
        'picConnection
        '
        Me.picConnection.Location = New System.Drawing.Point(376, 64)
        Me.picConnection.Name = "picConnection"
        Me.picConnection.Size = New System.Drawing.Size(32, 32)
        Me.picConnection.TabIndex = 6
        Me.picConnection.TabStop = False
        '
        'lblStatusInternet
        '
        Me.lblStatusInternet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusInternet.Location = New System.Drawing.Point(110, 166)
        Me.lblStatusInternet.Name = "lblStatusInternet"
        Me.lblStatusInternet.Size = New System.Drawing.Size(600, 40)
        Me.lblStatusInternet.TabIndex = 7
        '
        'tabEmailAuto
        '
        Me.tabEmailAuto.Controls.Add(Me.lblEmailWhereCode)
        Me.tabEmailAuto.Controls.Add(Me.lblEmailHowLooksCode)
        Me.tabEmailAuto.Controls.Add(Me.lblBox)
        Me.tabEmailAuto.Controls.Add(Me.txtBoxCode)
        Me.tabEmailAuto.Controls.Add(Me.lblSN)
        Me.tabEmailAuto.Controls.Add(Me.txtSN)
        Me.tabEmailAuto.Controls.Add(Me.Label2)
        Me.tabEmailAuto.Controls.Add(Me.txtProduct)
        Me.tabEmailAuto.Controls.Add(Me.Label3)
        Me.tabEmailAuto.Controls.Add(Me.txtSurname)
        Me.tabEmailAuto.Controls.Add(Me.Label4)
        Me.tabEmailAuto.Controls.Add(Me.txtFirstname)
        Me.tabEmailAuto.Controls.Add(Me.Label5)
        Me.tabEmailAuto.Controls.Add(Me.txtCompany)
        Me.tabEmailAuto.Controls.Add(Me.Label6)
        Me.tabEmailAuto.Controls.Add(Me.txtAddress)
        Me.tabEmailAuto.Controls.Add(Me.Label7)
        Me.tabEmailAuto.Controls.Add(Me.txtPostCode)
        Me.tabEmailAuto.Controls.Add(Me.Label8)
        Me.tabEmailAuto.Controls.Add(Me.txtCity)
        Me.tabEmailAuto.Controls.Add(Me.Label9)
        Me.tabEmailAuto.Controls.Add(Me.txtCountry)
        Me.tabEmailAuto.Controls.Add(Me.Label10)
        Me.tabEmailAuto.Controls.Add(Me.txtPhone)
        Me.tabEmailAuto.Controls.Add(Me.Label11)
        Me.tabEmailAuto.Controls.Add(Me.txtReply)
        Me.tabEmailAuto.Controls.Add(Me.cmdEmail)
        Me.tabEmailAuto.Controls.Add(Me.cmdPrint)
        Me.tabEmailAuto.Controls.Add(Me.cmdClipboard)
        Me.tabEmailAuto.Controls.Add(Me.cmdHelp)
        Me.tabEmailAuto.Controls.Add(Me.llbEmailGotoFromAnotherPC)
        Me.tabEmailAuto.Controls.Add(Me.lblHelp1)
        Me.tabEmailAuto.Controls.Add(Me.lblHelp2)
        Me.tabEmailAuto.Controls.Add(Me.lblHelp3)
        Me.tabEmailAuto.Controls.Add(Me.lblHelp4)
        Me.tabEmailAuto.Location = New System.Drawing.Point(4, 22)
        Me.tabEmailAuto.Name = "tabEmailAuto"
        Me.tabEmailAuto.Size = New System.Drawing.Size(736, 398)
        Me.tabEmailAuto.TabIndex = 2
        Me.tabEmailAuto.Text = "E-mail"
        Me.tabEmailAuto.UseVisualStyleBackColor = True
        '
        'lblEmailWhereCode
        '
        Me.lblEmailWhereCode.Location = New System.Drawing.Point(8, 8)
        Me.lblEmailWhereCode.Name = "lblEmailWhereCode"
        Me.lblEmailWhereCode.Size = New System.Drawing.Size(720, 32)
        Me.lblEmailWhereCode.TabIndex = 0
        Me.lblEmailWhereCode.Text = "lblEmailWhereCode"
        '
        'lblEmailHowLooksCode
        '
        Me.lblEmailHowLooksCode.Location = New System.Drawing.Point(8, 42)
        Me.lblEmailHowLooksCode.Name = "lblEmailHowLooksCode"
        Me.lblEmailHowLooksCode.Size = New System.Drawing.Size(720, 20)
        Me.lblEmailHowLooksCode.TabIndex = 1
        Me.lblEmailHowLooksCode.Text = "lblEmailHowLooksCode"
        '
        'lblBox
        '
        Me.lblBox.Location = New System.Drawing.Point(8, 73)
        Me.lblBox.Name = "lblBox"
        Me.lblBox.Size = New System.Drawing.Size(96, 20)
        Me.lblBox.TabIndex = 2
        Me.lblBox.Text = "Box code:"
        '
        'txtBoxCode
        '
        Me.txtBoxCode.Location = New System.Drawing.Point(104, 70)
        Me.txtBoxCode.Name = "txtBoxCode"
        Me.txtBoxCode.Size = New System.Drawing.Size(170, 20)
        Me.txtBoxCode.TabIndex = 3
        '
        'lblSN
        '
        Me.lblSN.Location = New System.Drawing.Point(8, 101)
        Me.lblSN.Name = "lblSN"
        Me.lblSN.Size = New System.Drawing.Size(96, 20)
        Me.lblSN.TabIndex = 4
        Me.lblSN.Text = "Serial number:"
        '
        'txtSN
        '
        Me.txtSN.Location = New System.Drawing.Point(104, 98)
        Me.txtSN.Name = "txtSN"
        Me.txtSN.Size = New System.Drawing.Size(170, 20)
        Me.txtSN.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 129)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 20)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Product:"
        '
        'txtProduct
        '
        Me.txtProduct.Location = New System.Drawing.Point(104, 126)
        Me.txtProduct.Name = "txtProduct"
        Me.txtProduct.Size = New System.Drawing.Size(170, 20)
        Me.txtProduct.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 157)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 20)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Surname:"
        '
        'txtSurname
        '
        Me.txtSurname.Location = New System.Drawing.Point(104, 154)
        Me.txtSurname.Name = "txtSurname"
        Me.txtSurname.Size = New System.Drawing.Size(170, 20)
        Me.txtSurname.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 185)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 20)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "First name:"
        '
        'txtFirstname
        '
        Me.txtFirstname.Location = New System.Drawing.Point(104, 182)
        Me.txtFirstname.Name = "txtFirstname"
        Me.txtFirstname.Size = New System.Drawing.Size(170, 20)
        Me.txtFirstname.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 213)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 20)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Company:"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(104, 210)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(170, 20)
        Me.txtCompany.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(284, 73)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 20)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Address:"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(374, 70)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(170, 20)
        Me.txtAddress.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(284, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 20)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Post code:"
        '
        'txtPostCode
        '
        Me.txtPostCode.Location = New System.Drawing.Point(374, 98)
        Me.txtPostCode.Name = "txtPostCode"
        Me.txtPostCode.Size = New System.Drawing.Size(170, 20)
        Me.txtPostCode.TabIndex = 17
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(284, 129)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 20)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "City:"
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(374, 126)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(170, 20)
        Me.txtCity.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(284, 157)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 20)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Country:"
        '
        'txtCountry
        '
        Me.txtCountry.Location = New System.Drawing.Point(374, 154)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(170, 20)
        Me.txtCountry.TabIndex = 21
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(284, 185)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 20)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Phone:"
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(374, 182)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(170, 20)
        Me.txtPhone.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(284, 213)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 20)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Reply address:"
        '
        'txtReply
        '
        Me.txtReply.Location = New System.Drawing.Point(374, 210)
        Me.txtReply.Name = "txtReply"
        Me.txtReply.Size = New System.Drawing.Size(170, 20)
        Me.txtReply.TabIndex = 25
        '
        'cmdEmail
        '
        Me.cmdEmail.Location = New System.Drawing.Point(104, 246)
        Me.cmdEmail.Name = "cmdEmail"
        Me.cmdEmail.Size = New System.Drawing.Size(100, 28)
        Me.cmdEmail.TabIndex = 26
        Me.cmdEmail.Text = "E-mail"
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(212, 246)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(100, 28)
        Me.cmdPrint.TabIndex = 27
        Me.cmdPrint.Text = "Print"
        '
        'cmdClipboard
        '
        Me.cmdClipboard.Location = New System.Drawing.Point(320, 246)
        Me.cmdClipboard.Name = "cmdClipboard"
        Me.cmdClipboard.Size = New System.Drawing.Size(100, 28)
        Me.cmdClipboard.TabIndex = 28
        Me.cmdClipboard.Text = "Copy"
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(444, 246)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(100, 28)
        Me.cmdHelp.TabIndex = 29
        Me.cmdHelp.Text = "Show Help"
        '
        'llbEmailGotoFromAnotherPC
        '
        Me.llbEmailGotoFromAnotherPC.Location = New System.Drawing.Point(104, 290)
        Me.llbEmailGotoFromAnotherPC.Name = "llbEmailGotoFromAnotherPC"
        Me.llbEmailGotoFromAnotherPC.Size = New System.Drawing.Size(320, 20)
        Me.llbEmailGotoFromAnotherPC.TabIndex = 30
        Me.llbEmailGotoFromAnotherPC.Text = "Back to the e-mail from another PC"
        '
        'lblHelp1
        '
        Me.lblHelp1.BackColor = System.Drawing.SystemColors.Info
        Me.lblHelp1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHelp1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelp1.Location = New System.Drawing.Point(552, 66)
        Me.lblHelp1.Name = "lblHelp1"
        Me.lblHelp1.Size = New System.Drawing.Size(176, 76)
        Me.lblHelp1.TabIndex = 31
        Me.lblHelp1.Text = "lblHelp1"
        '
        'lblHelp2
        '
        Me.lblHelp2.BackColor = System.Drawing.SystemColors.Info
        Me.lblHelp2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHelp2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelp2.Location = New System.Drawing.Point(552, 150)
        Me.lblHelp2.Name = "lblHelp2"
        Me.lblHelp2.Size = New System.Drawing.Size(176, 40)
        Me.lblHelp2.TabIndex = 32
        Me.lblHelp2.Text = " «««« (2) ENTER YOUR NAME AND ADDRESS."
        '
        'lblHelp3
        '
        Me.lblHelp3.BackColor = System.Drawing.SystemColors.Info
        Me.lblHelp3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHelp3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelp3.Location = New System.Drawing.Point(552, 240)
        Me.lblHelp3.Name = "lblHelp3"
        Me.lblHelp3.Size = New System.Drawing.Size(176, 40)
        Me.lblHelp3.TabIndex = 33
        Me.lblHelp3.Text = " «««« (3) SEND, PRINT OR COPY THE REQUEST."
        '
        'lblHelp4
        '
        Me.lblHelp4.BackColor = System.Drawing.SystemColors.Info
        Me.lblHelp4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHelp4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblHelp4.Location = New System.Drawing.Point(552, 330)
        Me.lblHelp4.Name = "lblHelp4"
        Me.lblHelp4.Size = New System.Drawing.Size(176, 60)
        Me.lblHelp4.TabIndex = 34
        Me.lblHelp4.Text = " (4) ENTER THE UNLOCK CODE THAT YOU RECEIVE IN THE BOX BELOW."
        '
        'tabEmailManual
        '
        Me.tabEmailManual.Controls.Add(Me.lblManualEmail)
        Me.tabEmailManual.Controls.Add(Me.txtPaste)
        Me.tabEmailManual.Controls.Add(Me.llbGotoEmail)
        Me.tabEmailManual.Location = New System.Drawing.Point(4, 22)
        Me.tabEmailManual.Name = "tabEmailManual"
        Me.tabEmailManual.Size = New System.Drawing.Size(736, 398)
        Me.tabEmailManual.TabIndex = 3
        Me.tabEmailManual.Text = "E-mail from Another PC"
        Me.tabEmailManual.UseVisualStyleBackColor = True
        '
        'lblManualEmail
        '
        Me.lblManualEmail.Location = New System.Drawing.Point(8, 8)
        Me.lblManualEmail.Name = "lblManualEmail"
        Me.lblManualEmail.Size = New System.Drawing.Size(720, 48)
        Me.lblManualEmail.TabIndex = 0
        Me.lblManualEmail.Text = "lblManualEmail"
        '
        'txtPaste
        '
        Me.txtPaste.Location = New System.Drawing.Point(8, 60)
        Me.txtPaste.Multiline = True
        Me.txtPaste.Name = "txtPaste"
        Me.txtPaste.ReadOnly = True
        Me.txtPaste.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPaste.Size = New System.Drawing.Size(720, 270)
        Me.txtPaste.TabIndex = 1
        '
        'llbGotoEmail
        '
        Me.llbGotoEmail.Location = New System.Drawing.Point(8, 340)
        Me.llbGotoEmail.Name = "llbGotoEmail"
        Me.llbGotoEmail.Size = New System.Drawing.Size(320, 20)
        Me.llbGotoEmail.TabIndex = 2
        Me.llbGotoEmail.Text = "Go to the E-mail tab to fill in the form"
        '
        'tabPhoneFax
        '
        Me.tabPhoneFax.Controls.Add(Me.lblPhoneFax)
        Me.tabPhoneFax.Controls.Add(Me.lblPhoneWhereBoxCode)
        Me.tabPhoneFax.Controls.Add(Me.lblPhoneLookOfBoxCode)
        Me.tabPhoneFax.Controls.Add(Me.Label12)
        Me.tabPhoneFax.Controls.Add(Me.txtPhoneSN)
        Me.tabPhoneFax.Controls.Add(Me.Label13)
        Me.tabPhoneFax.Controls.Add(Me.txtPhoneProduct)
        Me.tabPhoneFax.Location = New System.Drawing.Point(4, 22)
        Me.tabPhoneFax.Name = "tabPhoneFax"
        Me.tabPhoneFax.Size = New System.Drawing.Size(736, 398)
        Me.tabPhoneFax.TabIndex = 4
        Me.tabPhoneFax.Text = "Phone / Fax"
        Me.tabPhoneFax.UseVisualStyleBackColor = True
        '
        'lblPhoneFax
        '
        Me.lblPhoneFax.Location = New System.Drawing.Point(8, 8)
        Me.lblPhoneFax.Name = "lblPhoneFax"
        Me.lblPhoneFax.Size = New System.Drawing.Size(720, 100)
        Me.lblPhoneFax.TabIndex = 0
        Me.lblPhoneFax.Text = "lblPhoneFax"
        '
        'lblPhoneWhereBoxCode
        '
        Me.lblPhoneWhereBoxCode.Location = New System.Drawing.Point(8, 112)
        Me.lblPhoneWhereBoxCode.Name = "lblPhoneWhereBoxCode"
        Me.lblPhoneWhereBoxCode.Size = New System.Drawing.Size(720, 40)
        Me.lblPhoneWhereBoxCode.TabIndex = 1
        Me.lblPhoneWhereBoxCode.Text = "lblPhoneWhereBoxCode"
        '
        'lblPhoneLookOfBoxCode
        '
        Me.lblPhoneLookOfBoxCode.Location = New System.Drawing.Point(8, 156)
        Me.lblPhoneLookOfBoxCode.Name = "lblPhoneLookOfBoxCode"
        Me.lblPhoneLookOfBoxCode.Size = New System.Drawing.Size(720, 20)
        Me.lblPhoneLookOfBoxCode.TabIndex = 2
        Me.lblPhoneLookOfBoxCode.Text = "lblPhoneLookOfBoxCode"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 189)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(96, 20)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Serial number:"
        '
        'txtPhoneSN
        '
        Me.txtPhoneSN.Location = New System.Drawing.Point(110, 186)
        Me.txtPhoneSN.Name = "txtPhoneSN"
        Me.txtPhoneSN.ReadOnly = True
        Me.txtPhoneSN.Size = New System.Drawing.Size(250, 20)
        Me.txtPhoneSN.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 217)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(96, 20)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Product:"
        '
        'txtPhoneProduct
        '
        Me.txtPhoneProduct.Location = New System.Drawing.Point(110, 214)
        Me.txtPhoneProduct.Name = "txtPhoneProduct"
        Me.txtPhoneProduct.ReadOnly = True
        Me.txtPhoneProduct.Size = New System.Drawing.Size(100, 20)
        Me.txtPhoneProduct.TabIndex = 6
        '
        'grpEnterUnlockCode
        '
        Me.grpEnterUnlockCode.Controls.Add(Me.lblUnlock)
        Me.grpEnterUnlockCode.Controls.Add(Me.txtUnlockCode)
        Me.grpEnterUnlockCode.Controls.Add(Me.cmdRegister)
        Me.grpEnterUnlockCode.Location = New System.Drawing.Point(8, 436)
        Me.grpEnterUnlockCode.Name = "grpEnterUnlockCode"
        Me.grpEnterUnlockCode.Size = New System.Drawing.Size(744, 56)
        Me.grpEnterUnlockCode.TabIndex = 2
        Me.grpEnterUnlockCode.Text = "Enter the unlock code"
        '
        'lblUnlock
        '
        Me.lblUnlock.Location = New System.Drawing.Point(8, 25)
        Me.lblUnlock.Name = "lblUnlock"
        Me.lblUnlock.Size = New System.Drawing.Size(96, 20)
        Me.lblUnlock.TabIndex = 0
        Me.lblUnlock.Text = "Unlock code:"
        '
        'txtUnlockCode
        '
        Me.txtUnlockCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtUnlockCode.Location = New System.Drawing.Point(110, 22)
        Me.txtUnlockCode.Name = "txtUnlockCode"
        Me.txtUnlockCode.Size = New System.Drawing.Size(250, 20)
        Me.txtUnlockCode.TabIndex = 1
        '
        'cmdRegister
        '
        Me.cmdRegister.Location = New System.Drawing.Point(376, 18)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(100, 28)
        Me.cmdRegister.TabIndex = 2
        Me.cmdRegister.Text = "Register"
        '
        'cmdExit
        '
        Me.cmdExit.CausesValidation = False
        Me.cmdExit.Location = New System.Drawing.Point(664, 500)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(88, 26)
        Me.cmdExit.TabIndex = 3
        Me.cmdExit.Text = "Exit"
        '
        'ThePrintDialog
        '
        Me.ThePrintDialog.Document = Me.ThePrintDocument
        '
        'frmInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(760, 534)
        Me.Controls.Add(Me.panVersionProblem)
        Me.Controls.Add(Me.tabInfo)
        Me.Controls.Add(Me.grpEnterUnlockCode)
        Me.Controls.Add(Me.cmdExit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Unlock"
        Me.panVersionProblem.ResumeLayout(False)
        Me.tabInfo.ResumeLayout(False)
        Me.tabOptions.ResumeLayout(False)
        Me.tabInternet.ResumeLayout(False)
        Me.tabInternet.PerformLayout()
        Me.tabEmailAuto.ResumeLayout(False)
        Me.tabEmailAuto.PerformLayout()
        Me.tabEmailManual.ResumeLayout(False)
        Me.tabEmailManual.PerformLayout()
        Me.tabPhoneFax.ResumeLayout(False)
        Me.tabPhoneFax.PerformLayout()
        Me.grpEnterUnlockCode.ResumeLayout(False)
        Me.grpEnterUnlockCode.PerformLayout()
        CType(Me.picConnection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
