''' <summary>frmInfo, the unlock dialog, opened as PMT opens it.</summary>
Public Class UnlockDialogTests

    ''' <summary>
    ''' The dialog rewrites this box code into msMappedBoxCode before using it, as the later tests
    ''' assert on txtBoxCode.
    ''' </summary>
    Private Const msBoxCode As String = "TST1-BIO2-2222-3333-4444"
    Private Const msMappedBoxCode As String = "TST1-8102-2222-3333-4444"

    ''' <summary>
    ''' Opens the dialog for an installed licence. The dialog's own checks may show message boxes
    ''' whenever focus moves (a box code field left empty), so one answerer serves a whole test.
    ''' </summary>
    Private Shared Function Open(ByVal objLicence As TestLicence) As MIRARIA.frmInfo
        ' The install run gives the licence its keys and serial. The settings below mirror
        ' frmMain's 9258 branch. sGarbColl gets Key2, the key used to encrypt the test unlock
        ' codes.
        Assert.Equal(9256L, objLicence.BL.PCk(""))
        Dim frm As New MIRARIA.frmInfo
        frm.objBL = objLicence.BL
        frm.sSN = objLicence.BL.GetSerialNumber()
        frm.sProduct = objLicence.BL.Product
        frm.sGarbColl = TestLicence.Key2
        frm.sWhat = "Test Program"
        frm.sBoxCodeIsWhere = "The box code is on the box."
        frm.sBoxCodeForXUnlock = "Unlock the test program with its box code."
        frm.sPhoneFax = "Call the unlock service."
        frm.sPhoneFaxButtons = "Phone"
        frm.sWebServiceAddressForTest = New MIRARIA.SmsUnlockWebService.Service().Url
        ' Show, unlike ShowDialog, returns at once, so the test drives the buttons itself while
        ' the answerer handles the message boxes.
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Single also asserts that the name is unique within the dialog.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(ByVal frm As Form, ByVal sName As String) As T
        Return CType(frm.Controls.Find(sName, True).Single(), T)
    End Function

    Private Shared Sub Press(ByVal frm As Form, ByVal sName As String)
        Ctl(Of Button)(frm, sName).PerformClick()
    End Sub

    ''' <summary>
    ''' PerformClick returns only after any message box is answered, because the answerer's timer
    ''' ticks inside that box's modal loop. Take therefore holds the boxes raised since the last
    ''' Take.
    ''' </summary>
    Private Shared Function Register(ByVal frm As Form, ByVal objAnswerer As DialogAnswerer, ByVal sCode As String) As List(Of String)
        Ctl(Of TextBox)(frm, "txtUnlockCode").Text = sCode
        Press(frm, "cmdRegister")
        Return objAnswerer.Take()
    End Function

    <Fact>
    Public Sub DialogShowsTheUnlockOptions()
        Using objLicence As New TestLicence("Dialog"), objAnswerer As New DialogAnswerer()
            Dim frm As MIRARIA.frmInfo = Open(objLicence)
            Dim tabInfo As TabControl = Ctl(Of TabControl)(frm, "tabInfo")
            Assert.Equal(" Unlock the Test Program", frm.Text)
            Assert.Equal(objLicence.BL.GetSerialNumber(), Ctl(Of TextBox)(frm, "txtSN").Text)
            Assert.Equal("TST1", Ctl(Of TextBox)(frm, "txtPhoneProduct").Text)
            ' The dialog opens on the options tab with the version problem panel showing. Each
            ' test dismisses that panel with Ignore first.
            Assert.Equal("tabOptions", tabInfo.SelectedTab.Name)
            Assert.True(Ctl(Of Panel)(frm, "panVersionProblem").Visible)
            Press(frm, "cmdVersionProblemIgnore")
            Assert.False(Ctl(Of Panel)(frm, "panVersionProblem").Visible)

            ' Each option button switches the tab. The unlock code group is hidden on the internet
            ' tab and shown on the phone and fax tab.
            Press(frm, "cmdInternet")
            Assert.Equal("tabInternet", tabInfo.SelectedTab.Name)
            Assert.False(Ctl(Of GroupBox)(frm, "grpEnterUnlockCode").Visible)
            tabInfo.SelectedIndex = 0
            Press(frm, "cmdFaxPhone")
            Assert.Equal("tabPhoneFax", tabInfo.SelectedTab.Name)
            Assert.True(Ctl(Of GroupBox)(frm, "grpEnterUnlockCode").Visible)
            tabInfo.SelectedIndex = 0
            Press(frm, "cmdEmailFromAnotherPC")
            ' Link labels have no PerformClick, so they are clicked with the mouse.
            DialogAnswerer.Click(Ctl(Of LinkLabel)(frm, "llbGotoEmail"))
            Assert.Equal("tabEmailAuto", tabInfo.SelectedTab.Name)
            DialogAnswerer.Click(Ctl(Of LinkLabel)(frm, "llbEmailGotoFromAnotherPC"))
            Assert.Equal("tabEmailManual", tabInfo.SelectedTab.Name)

            tabInfo.SelectedIndex = 0
            Press(frm, "cmdAutoEmail")
            ' cmdHelp toggles the help labels and its own caption between showing and hiding.
            Press(frm, "cmdHelp")
            Assert.True(Ctl(Of Label)(frm, "lblHelp1").Visible)
            Assert.Equal("Hide Help", Ctl(Of Button)(frm, "cmdHelp").Text)
            Press(frm, "cmdHelp")
            Assert.False(Ctl(Of Label)(frm, "lblHelp4").Visible)

            ' Discards the boxes raised by focus changes so far, so the next Take holds only what
            ' cmdExit shows.
            objAnswerer.Take()
            Press(frm, "cmdExit")
            Assert.Contains("Protection Info|Program not registered. It will close automatically.", objAnswerer.Take())
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub EmailRequestIsCheckedThenCopiedPrintedOrMailed()
        Dim frmPrint As Form = Nothing
        ' fnForm records the modal form that cmdPrint opens and closes it, so that the cmdPrint
        ' click returns.
        Using objLicence As New TestLicence("Email"), objAnswerer As New DialogAnswerer(fnForm:=Sub(frmShown As Form)
                                                                                                   frmPrint = frmShown
                                                                                                   frmShown.Close()
                                                                                               End Sub)
            Dim frm As MIRARIA.frmInfo = Open(objLicence)
            Press(frm, "cmdVersionProblemIgnore")
            Press(frm, "cmdAutoEmail")
            ' Types a box code, clears earlier boxes, presses cmdClipboard, and joins the boxes it
            ' raised so that Contains can test the whole text.
            Dim fnRequest As Func(Of String, String) = Function(sBoxCode As String)
                                                           Ctl(Of TextBox)(frm, "txtBoxCode").Text = sBoxCode
                                                           objAnswerer.Take()
                                                           Press(frm, "cmdClipboard")
                                                           Return String.Join(vbLf, objAnswerer.Take())
                                                       End Function
            ' The checks run as length, then characters, then the mandatory surname. A well-formed
            ' box code is rewritten even when the surname is missing.
            Assert.Contains(" CD/DVD Code Error|The box code has a wrong length.", fnRequest("TST1-2222"))
            Assert.Contains(" CD/DVD Code Error|The box code contains invalid character(s): $%.", fnRequest("TST1-2222-3333-4444-55$%"))
            Assert.Contains(" Surname Missing|Surname is a mandatory field. Please fill it in.", fnRequest(msBoxCode))
            Assert.Equal(msMappedBoxCode, Ctl(Of TextBox)(frm, "txtBoxCode").Text)

            Ctl(Of TextBox)(frm, "txtSurname").Text = "Smith"
            Ctl(Of TextBox)(frm, "txtCity").Text = " Hull "
            Assert.Contains(" Text copied to the clipboard|Use Ctrl-V to paste in your e-mail", fnRequest(msBoxCode))
            ' cmdClipboard puts the request on the clipboard and then shows its box. The answerer
            ' saves that text before copying the box and puts it back afterwards, so the request
            ' is what is read here.
            Dim sRequest As String = Clipboard.GetText()
            Assert.Equal(Ctl(Of TextBox)(frm, "txtPaste").Text, sRequest)
            Assert.Contains("[Box Code: " & msMappedBoxCode & "]", sRequest)
            Assert.Contains("[Serial Number: " & objLicence.BL.GetSerialNumber() & "]", sRequest)
            ' Surrounding spaces are trimmed from the fields, and an empty first name is still
            ' listed.
            Assert.Contains("[Surname: Smith] [Firstname: ]", sRequest)
            Assert.Contains("[City: Hull]", sRequest)

            Press(frm, "cmdPrint")
            Assert.NotNull(frmPrint)
            objAnswerer.Take()
            Press(frm, "cmdEmail")
            Assert.Empty(objAnswerer.Take())
            ' Sets the value frmMain takes for success before closing, so the test ends without
            ' the refusal that follows cmdExit.
            frm.dVal = 9257
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub InternetUnlockAsksTheServiceAndShowsItsRefusal()
        Using objLicence As New TestLicence("Internet"), objAnswerer As New DialogAnswerer()
            Dim frm As MIRARIA.frmInfo = Open(objLicence)
            Dim lblStatus As Label = Ctl(Of Label)(frm, "lblStatusInternet")
            Press(frm, "cmdVersionProblemIgnore")
            Press(frm, "cmdInternet")
            Ctl(Of TextBox)(frm, "txtBoxCodeForWebService").Text = msBoxCode
            objAnswerer.Take()
            ' With no e-mail entered, the unlock is refused before the service is asked, and the
            ' status label stays empty.
            Press(frm, "cmdUnlock")
            Assert.Contains("E-mail missing|Please enter your e-mail or a name in order to register your product.", objAnswerer.Take())
            Assert.Equal("", lblStatus.Text)

            Ctl(Of TextBox)(frm, "txtEmailForWebService").Text = "user@mail.example"
            ' The service's answer is shown without its "Error: " prefix. The status label reports
            ' failure, and the rewritten box code is also copied into txtBoxCode.
            Press(frm, "cmdUnlock")
            Assert.Contains("The unlock request has failed|No unlock code is given here for product TST1 and box code " & msMappedBoxCode & ".", objAnswerer.Take())
            Assert.Equal("Failure. Please try again or use the e-mail.", lblStatus.Text)
            Assert.Equal(msMappedBoxCode, Ctl(Of TextBox)(frm, "txtBoxCode").Text)
            frm.dVal = 9257
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub UnlockCodeIsCheckedBeforeItIsRegistered()
        Using objLicence As New TestLicence("Code"), objAnswerer As New DialogAnswerer()
            Dim frm As MIRARIA.frmInfo = Open(objLicence)
            Press(frm, "cmdVersionProblemIgnore")
            Press(frm, "cmdFaxPhone")
            ' The checks run in order: empty, then length, then characters, then the product part.
            ' "0123-4567" has only 8 of the 18 symbols, and the next code has 18 symbols, of which
            ' G and H are invalid.
            Assert.Contains("Unlock Code Error|Please enter the unlock code in the red box.", Register(frm, objAnswerer, ""))
            Assert.Contains("Unlock Code Error|The unlock code has a wrong length." & vbCrLf & "It should have 18 letters or figures." & vbCrLf & _
                            "Each group of 4 symbols can optionally be separated by '-'.", Register(frm, objAnswerer, "0123-4567"))
            Assert.Contains("Unlock Code Error|The unlock code contains invalid character(s): GH." & vbCrLf & _
                            "Valid characters are 0 1 2 3 4 5 6 7 8 9 and A, B, C, D, E, F.", Register(frm, objAnswerer, "0123-4567-89AB-CDEF-GH"))
            ' Encrypting eight characters with Key2 gives a code that passes the format checks.
            ' Its product part is not TST1, so the first half is refused.
            Dim sOtherProduct As String = TestLicence.CE("E", TestLicence.Key2, "XYZ01234")
            Assert.Contains("Unlock Code Error|Invalid unlock code (first half)", Register(frm, objAnswerer, sOtherProduct))
            ' Sending the same wrong code again raises the three-code limit box, after which the
            ' dialog closes itself.
            Assert.Contains(" Max. 3 codes allowed|Sorry: for security reasons, you need to restart the program after entering 3 wrong unlock codes", _
                            Register(frm, objAnswerer, sOtherProduct))
            Assert.True(frm.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterRefusesACodeThatDoesNotFit()
        Using objLicence As New TestLicence("Register"), objAnswerer As New DialogAnswerer()
            Dim frm As MIRARIA.frmInfo = Open(objLicence)
            Press(frm, "cmdVersionProblemIgnore")
            Press(frm, "cmdAutoEmail")
            'The product part is right; the id digits are other than this computer's, so the code can't fit.
            Dim sDigits As String = TestLicence.CE("D", TestLicence.Key1, Replace(objLicence.BL.GetSerialNumber(), "-", "")).Substring(4)
            Dim sCode As String = TestLicence.CE("E", TestLicence.Key2, "TST1" & If(sDigits = "0000", "1111", "0000"))
            ' The refusal leaves dVal at 9259, and key 5 is never written.
            Assert.Contains("Registration ERROR|This is not a valid registration code.", Register(frm, objAnswerer, sCode))
            Assert.Equal(9259.0, frm.dVal)
            Assert.Null(objLicence.Value("5"))
            frm.dVal = 9257
            frm.Close()
        End Using
    End Sub

End Class
