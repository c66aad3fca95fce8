''' <summary>PMT: its start with the licence check, the About box and its web link.</summary>
Public Class PmtTests

    ''' <summary>
    ''' Searches the whole control tree, and Single fails the test if the name is missing or found
    ''' twice.
    ''' </summary>
    Private Shared Function AboutText(ByVal frm As Form, ByVal sName As String) As String
        Return frm.Controls.Find(sName, True).Single().Text
    End Function

    <Fact>
    Public Sub StartInstallsTheProtectionThenAsksAboutTheTrial()
        ' Clears Pmt1 to Pmt5 in both hives and the marker files, so the first Show is an install
        ' run. The Finally block clears them again for the other tests.
        TestLicence.Remove("Pmt")
        Try
            Dim frmFirst As New PMT.frmMain
            ' Show raises Load, which runs PCk, and the 9256 result lets the form stay open and
            ' visible.
            frmFirst.Show()
            Assert.True(frmFirst.Visible)
            For Each sKey As String In {"Pmt1", "Pmt2", "Pmt3", "Pmt4"}
                Assert.NotNull(Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & sKey))
            Next
            frmFirst.Close()

            Dim frmInfo As Form = Nothing
            ' On the second start, No to the trial box gives 9258, and Load shows frmInfo modally.
            ' fnForm fills both box code fields and presses cmdExit, which raises the
            ' not-registered box. Since dVal is not 9257, Load closes frmMain, so it is disposed
            ' by the time Show returns.
            Using objAnswerer As New DialogAnswerer(Function(sCaption) "No", _
                                                    Sub(frmShown As Form)
                                                        frmInfo = frmShown
                                                        'A box code typed in, so that closing shows no box code message (Mono checks both fields on close).
                                                        For Each sName As String In {"txtBoxCode", "txtBoxCodeForWebService"}
                                                            frmShown.Controls.Find(sName, True).Single().Text = "PMT1-2222-3333-4444-5555"
                                                        Next
                                                        CType(frmShown.Controls.Find("cmdExit", True).Single(), Button).PerformClick()
                                                    End Sub)
                Dim frmSecond As New PMT.frmMain
                frmSecond.Show()
                Assert.True(frmSecond.IsDisposed)
                Assert.StartsWith(" + + +  T R I A L  M O D E  + + +|", objAnswerer.Seen(0))
                Assert.Contains("Protection Info|Program not registered. It will close automatically.", objAnswerer.Seen)
            End Using
            ' The dialog caption is built from sWhat, which frmMain sets to "PMT".
            Assert.Equal(" Unlock the PMT", frmInfo.Text)
        Finally
            TestLicence.Remove("Pmt")
        End Try
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheAssemblyValues()
        Dim frmAbout As Form = Nothing
        Dim sTexts As New List(Of String)
        ' ShowDialog blocks until fnForm presses OKButton, so the texts are read while the box is
        ' open and checked after the Using block.
        Using objAnswerer As New DialogAnswerer(fnForm:=Sub(frmShown As Form)
                                                            frmAbout = frmShown
                                                            For Each sName As String In {"LabelProductName", "LabelVersion", "LabelCopyright", "LabelCompanyName", "TextBoxDescription"}
                                                                sTexts.Add(AboutText(frmShown, sName))
                                                            Next
                                                            CType(frmShown.Controls.Find("OKButton", True).Single(), Button).PerformClick()
                                                        End Sub)
            Dim frmMain As New PMT.frmMain
            ' The click runs mnuHelpAbout_Click, which shows the default frmAbout instance.
            ' frmMain is never shown, so its Load and the licence check do not run here.
            CType(frmMain.MainMenuStrip.Items("mnuHelp"), ToolStripMenuItem).DropDownItems("mnuHelpAbout").PerformClick()
        End Using
        Assert.Equal("About PMT", frmAbout.Text)
        Assert.Equal({"PMT", "Version 1.0.0.0", "Copyright © Solvenor Seamanship International Ltd", "Solvenor Seamanship International Ltd", "PMT"}, sTexts)
        Assert.NotNull(CType(frmAbout.Controls.Find("LogoPictureBox", True).Single(), PictureBox).Image)
        Assert.False(frmAbout.Visible)
    End Sub

    <Fact>
    Public Sub WebLinkHandsTheAddressToTheShell()
        Dim exHandOff As Exception = Nothing
        ' The click is handled inside the DoEvents loop in DialogAnswerer.Click, so an exception
        ' from the handler reaches Application.ThreadException, where it is stored.
        Dim objHandler As New Threading.ThreadExceptionEventHandler(Sub(sender As Object, e As Threading.ThreadExceptionEventArgs) exHandOff = e.Exception)
        Dim frm As New PMT.frmAbout
        AddHandler Application.ThreadException, objHandler
        Try
            frm.Show()
            ' A label has no PerformClick, so a real mouse click is sent.
            DialogAnswerer.Click(frm.Controls.Find("lblWeb", True).Single())
        Finally
            RemoveHandler Application.ThreadException, objHandler
            frm.Close()
        End Try
        'Mono 6.8 can't hand an address to the shell here: Process.Start fails, which shows that the click reached it.
        Assert.IsType(Of ComponentModel.Win32Exception)(exHandOff)
        ' The stack trace confirms that the failure came from Process.Start inside lblWeb_Click.
        Assert.Contains("Process.Start", exHandOff.StackTrace)
        Assert.Contains("lblWeb_Click", exHandOff.StackTrace)
    End Sub

End Class
