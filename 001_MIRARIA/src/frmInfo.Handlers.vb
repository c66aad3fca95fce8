' Drives the unlock dialog, which offers several ways to get an unlock code: a direct web-service
' request, an e-mail or printout built from the user's details, and entry of a code by phone or
' fax. Box codes typed in either box-code field are normalised and checked by IsBoxCodeValid, then
' copied into both fields, and UpdateText rebuilds the request text that the print, clipboard and
' e-mail commands send. Any code, typed or returned by the service, goes through RegisterSoftware,
' which checks it with IsUnlockValid and then passes it to objBL.Rg. The shared dVal field holds
' the outcome, and the Closed handler reads it to decide whether to warn that the program is not
' registered.
Imports System.IO

Partial Public Class frmInfo
    Inherits System.Windows.Forms.Form

    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The four help labels start hidden, and cmdHelp_Click shows them on request.
        lblHelp1.Visible = False
        lblHelp2.Visible = False
        lblHelp3.Visible = False
        lblHelp4.Visible = False

        lblHelp1.Text = " «««« (1) ENTER YOUR CODE HERE." & vbCrLf & sBoxCodeIsWhere.ToUpper

        'Put version problem panel in the right place
        panVersionProblem.Visible = False
        ' The panel is pinned to the form's top-left corner so that, when shown, it covers the
        ' tabs until the user picks Ignore or Exit.
        panVersionProblem.Top = 0
        panVersionProblem.Left = 0
        ' sStr is reused by both checks: IsFramework11Running fills it with the runtime version
        ' used in the message, and IsVista then resets it to the OS name, which is not shown.
        Dim sStr As String = ""
        ' With a 1.1 runtime (for example "1.1.4322.2032") no warning is built, so the Vista text
        ' below becomes the whole label.
        If Not IsFramework11Running(sStr) Then
            lblVersionProblem.Text = "The program requires the Microsoft .Net 1.1 framework to work properly." & vbCrLf & _
            "You have a different version of the framework (" & sStr & ")." & vbCrLf & _
            "Please install the .NET framework v1.1.4322 that can be found on the CD-Rom (in the 'Utilities\DotNet' folder) or go to http://www.microsoft.com/downloads and search for 'dotnet 1.1 redistributable package'." & vbCrLf & _
            "Multiple versions of the .NET framework can be safely installed on the same machine." & vbCrLf & _
            "Without this specific version of the .NET framework, the program will unlock properly then start but you will get later errors like 'Error in LoadFile. An event was unable to invoke any of the subscribers.' or 'The specified module could not be found'." & vbCrLf
            panVersionProblem.Visible = True
        End If
        ' The Vista note is added only when msVistaText is not empty, so an empty setting leaves
        ' the panel as the framework check left it.
        If IsVista(sStr) Then
            If msVistaText <> "" Then
                lblVersionProblem.Text &= vbCrLf & vbCrLf & msVistaText
                panVersionProblem.Visible = True
            End If
        End If

        ' The unlock-code entry group stays hidden until tabInfo_SelectedIndexChanged selects an
        ' e-mail or phone/fax tab.
        grpEnterUnlockCode.Visible = False

        Me.Text = " Unlock the " & sWhat

        tabInfo.TabPages(0).Text = "Options to unlock your " & sWhat
        lblOptionsMainText.Text = sBoxCodeForXUnlock
        lblOptionsFourOptions.Text = "You have four options to unlock your " & sWhat & ":"

        lblManualEmail.Text = "The unlock server e-mail address is unlock.server@licensing.example. The subject of the message MUST contain the words 'unlock' and '" & msProduct & "'. The body of the message should always be formatted as displayed below. "
        txtPaste.Text = vbCrLf & "This text is generated automatically." & vbCrLf & vbCrLf & "Please fill the form at the E-mail tab in order to generate the text."
        lblManualEmail.Text = "The unlock server e-mail address is unlock.server@licensing.example. The subject of the message MUST contain the words 'unlock' and '" & msProduct & "'. The body of the message should always be formatted as displayed below."

        ' The serial and product boxes get these values, and their TextChanged handlers below
        ' write the same values back after any edit.
        txtSN.Text = msSN
        txtProduct.Text = msProduct
        txtPhoneSN.Text = msSN
        txtPhoneProduct.Text = msProduct
        txtUnlockCode.Text = ""

        lblInternetWhereBoxCode.Text = sBoxCodeIsWhere
        lblEmailWhereCode.Text = sBoxCodeIsWhere
        lblPhoneWhereBoxCode.Text = sBoxCodeIsWhere
        ' The sample shape is the product code followed by four groups of four characters, which
        ' matches the 20 characters IsBoxCodeValid expects once the dashes are removed.
        lblPhoneLookOfBoxCode.Text = "The code is similar to " & msProduct & "-AA11-CC22-DD33-EE44."
        lblEmailHowLooksCode.Text = lblPhoneLookOfBoxCode.Text
        lblPhoneFax.Text = sPhoneFax
        cmdFaxPhone.Text = sPhoneFaxButtons & " Option"
        tabPhoneFax.Text = sPhoneFaxButtons
        picConnection.Visible = False

        ' iCounter counts unlock attempts in RegisterSoftware, so it restarts at zero each time
        ' the form loads.
        iCounter = 0
        ' dVal starts at 9258, and frmInfo_Closed warns on 9258 or 9259. Only a successful
        ' registration in RegisterSoftware sets it to 9257, which closes the form without the
        ' warning.
        dVal = 9258

    End Sub

    Private Function IsVista(ByRef sNameOfOS As String) As Boolean
        ' The name is cleared first so it stays empty for any platform or version the Select cases
        ' do not match.
        sNameOfOS = ""
        Try
            Dim os As OperatingSystem = Environment.OSVersion
            ' Win9x-family systems are told apart by the minor version and NT-family systems by
            ' the major version. Only the NT branch can return True.
            Select Case os.Platform
                Case PlatformID.Win32Windows
                    Select Case os.Version.Minor
                        Case 0
                            sNameOfOS = "Windows 95"
                        Case 10
                            If os.Version.Revision.ToString() = "2222A" Then
                                sNameOfOS = "Windows 98 Second Edition"
                            Else
                                sNameOfOS = "Windows 98"
                            End If
                        Case 90
                            sNameOfOS = "Windows Me"
                    End Select
                Case PlatformID.Win32NT
                    Select Case os.Version.Major
                        Case 3
                            sNameOfOS = "Windows NT 3.51"
                        Case 4
                            sNameOfOS = "Windows NT 4.0"
                        Case 5
                            If os.Version.Minor = 0 Then
                                sNameOfOS = "Windows 2000"
                            ElseIf os.Version.Minor = 1 Then
                                sNameOfOS = "Windows XP"
                            ElseIf os.Version.Minor = 2 Then
                                sNameOfOS = "Windows Server 2003"
                            Else
                                sNameOfOS = "Version " + os.Version.ToString()
                            End If
                        ' Every NT major version 6 returns True, not only minor 0. Minor 0 is
                        ' named Vista, and any other minor is shown as its raw version string.
                        Case 6
                            If os.Version.Minor = 0 Then
                                sNameOfOS = "Windows Vista"
                            Else
                                sNameOfOS = "Version " + os.Version.ToString()
                            End If
                            Return True
                    End Select
            End Select
        Catch ex As Exception
        End Try
        ' This is reached for every non-6 version and after any exception, which the empty Catch
        ' discards.
        Return False

    End Function

    Private Function IsFramework11Running(ByRef sFrameworkSN As String) As Boolean

        ' Environment.Version is the version of the runtime that is executing the program, not a
        ' list of installed frameworks.
        sFrameworkSN = ""
        Try
            sFrameworkSN = Environment.Version.ToString
            ' The check is a plain prefix test: "1.1.4322.573" returns True, while "2.0.50727.42"
            ' returns False and leaves that string in the ByRef argument for the warning.
            Return sFrameworkSN.StartsWith("1.1")
        Catch ex As Exception
            ' If reading the version fails, the method returns True so that no version warning is
            ' raised.
            Return True
        End Try

    End Function

    Private Sub frmInfo_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' The message is shown after the form has closed for either failure value: 9258 when no
        ' registration succeeded, and 9259 when objBL.Rg rejected a code.
        If dVal = 9258 Or dVal = 9259 Then
            MsgBox("Program not registered. It will close automatically.", MsgBoxStyle.Information, "Protection Info")
        End If
    End Sub

    ''' <summary>
    ''' Builds a mailto URI and hands it to the shell, which opens the default mail program. Returns
    ''' False only if Process.Start throws.
    ''' </summary>
    Private Function OpenEmail(ByVal EmailAddress As String, Optional ByVal Subject As String = "", Optional ByVal Body As String = "") As Boolean
        Dim Info As ProcessStartInfo
        Dim sDestination As String
        Dim bRetVal As Boolean
        bRetVal = True
        sDestination = EmailAddress
        ' The prefix test ignores case, so "MAILTO:x" is kept as is and a bare address gets
        ' "mailto:" added.
        If LCase(Microsoft.VisualBasic.Left(sDestination, 7)) <> "mailto:" Then
            sDestination = "mailto:" & sDestination
        End If
        If Subject <> "" Then
            sDestination = sDestination & "?subject=" & Subject
        End If
        If Body <> "" Then
            ' The body joins with "?" when there is no subject and with "&" after one: the address
            ' with subject "Unlock P" and body "B" gives mailto:address?subject=Unlock P&body=B.
            sDestination = sDestination & IIf(Subject = "", "?", "&") & "body=" & Body
        End If
        Try
            Info = New ProcessStartInfo(sDestination)
            Process.Start(Info)
        Catch
            bRetVal = False
        End Try
        Return bRetVal
    End Function


    '-----------------------------------------------------------------------------
    ' Controls if a product unlock code is valid or not
    '
    ' @param  sUn       the code
    ' @param  sMsg      an error message returned when the unlock code is invalid
    ' @return           True if the code is valid, False if it is not
    '-----------------------------------------------------------------------------
    Private Function IsUnlockValid(ByVal sProductCode As String, ByRef sUn As String, ByVal sK2 As String, ByRef sMsg As String) As Boolean
        ' Checks a typed unlock code in two stages: first its syntax, then the content of the
        ' value that Encrypt.Crypt produces from it with sK2. The ByRef sUn returns the code after
        ' the I/O substitution, and RegisterSoftware passes that form on to objBL.Rg.
        Dim c As String
        Dim i As Short
        Dim sValid As String
        Dim bRetVal As Boolean
        Dim sErrCar As String
        Dim sTempProduct As String
        ' Unlock codes use only hexadecimal symbols, unlike box codes, which use a wider alphabet.
        sValid = "0123456789ABCDEF"
        '-----------------------------------------------------------------------------
        ' If length is zero
        '-----------------------------------------------------------------------------
        If sUn = "" Then
            sMsg = "The unlock code has not been entered."
            Return False
        End If
        '-----------------------------------------------------------------------------
        ' Replace I by 1 and O by 0
        '-----------------------------------------------------------------------------
        If InStr(1, sUn, "I") > 0 Then
            sUn = Replace(sUn, "I", "1")
        End If
        If InStr(1, sUn, "O") > 0 Then
            sUn = Replace(sUn, "O", "0")
        End If
        '-----------------------------------------------------------------------------
        ' Take "-" away for valid syntax then uppercase then trim
        '-----------------------------------------------------------------------------
        Dim sT As String = UCase(Trim(Replace(sUn, "-", "")))
        '-----------------------------------------------------------------------------
        ' Validate number of letters or figures
        '-----------------------------------------------------------------------------
        bRetVal = True
        sMsg = ""
        ' The length is counted after dashes are removed, so "1234-5678-9ABC-DEF0-12" (22
        ' characters) passes as 18.
        If Len(sT) <> 18 Then
            bRetVal = False
            sMsg = "The unlock code has a wrong length." & vbCrLf & "It should have 18 letters or figures." & vbCrLf & _
            "Each group of 4 symbols can optionally be separated by '-'."
            GoTo errtag
        End If
        sErrCar = ""
        '-----------------------------------------------------------------------------
        ' Validate syntax letter by letter
        '-----------------------------------------------------------------------------
        For i = 1 To 20
            c = Mid(sT, i, 1)
            If InStr(1, sValid, c) = 0 Then
                bRetVal = False
                sErrCar = sErrCar & c
            End If
        Next i
        '-----------------------------------------------------------------------------
        ' Validate syntax of the code product number
        '-----------------------------------------------------------------------------
        If bRetVal Then
            ' The syntax-valid code is passed to Encrypt.Crypt with mode "D" and the key sK2, and
            ' the resulting string is then checked for its expected content.
            Dim sPN As String = Encrypt.Crypt("D", sK2, sT)
            ' With a one-letter prefix and a positive slot, the expected product becomes the
            ' letter plus the slot padded to three digits: prefix "V" and slot 7 give "V007".
            ' Otherwise the passed product code is used.
            If msStartLetterVirtualProductCode.Length = 1 And miSlotNr > 0 Then
                sTempProduct = msStartLetterVirtualProductCode & Format(miSlotNr, "000")
            Else
                sTempProduct = sProductCode
            End If
            ' The first four characters of the result must equal the expected product, and the
            ' last four must be numeric. Either failure sets its own message.
            If sPN.Substring(0, 4) <> sTempProduct Then
                bRetVal = False
                sMsg = "Invalid unlock code (first half)"
            ElseIf (Not IsNumeric(sPN.Substring(sPN.Length - 4, 4))) Then
                bRetVal = False
                sMsg = "Invalid unlock code (second half)"
            End If
        Else
            sMsg = "The unlock code contains invalid character(s): " & sErrCar & "." & vbCrLf & _
            "Valid characters are 0 1 2 3 4 5 6 7 8 9 and A, B, C, D, E, F."
        End If
        Return bRetVal

errtag:
        Return bRetVal

    End Function


    Private Sub UpdateText()

        ' Rebuilds the request text from the trimmed form fields, one bracketed item per line.
        ' Print, clipboard and e-mail all send this text, so it must be refreshed after any field
        ' changes.
        txtPaste.Text = "[Unicode: yes] (please always include this in your message)" & vbCrLf & _
         "[Box Code: " & Trim(txtBoxCode.Text) & "]" & vbCrLf & _
         "[Serial Number: " & Trim(txtSN.Text) & "]" & vbCrLf & _
         "[Surname: " & Trim(txtSurname.Text) & "] [Firstname: " & Trim(txtFirstname.Text) & "]" & vbCrLf & _
         "[Company: " & Trim(txtCompany.Text) & "]" & vbCrLf & _
         "[Address: " & Trim(txtAddress.Text) & "]" & vbCrLf & _
         "[PostCode: " & Trim(txtPostCode.Text) & "]" & vbCrLf & _
         "[City: " & Trim(txtCity.Text) & "]" & vbCrLf & _
         "[Country: " & Trim(txtCountry.Text) & "]" & vbCrLf & _
         "[Phone: " & Trim(txtPhone.Text) & "]" & vbCrLf & _
         "[Reply Address: " & Trim(txtReply.Text) & "]" & vbCrLf & _
         "[Newsletter: " & IIf(True, "yes", "no") & "]"

    End Sub

    ''' <summary>
    ''' Each contact field refreshes the request text when it loses focus, so the text tracks the
    ''' latest input without a separate button.
    ''' </summary>
    Private Sub txtX_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSurname.Leave, txtReply.Leave, txtPostCode.Leave, txtPhone.Leave, txtFirstname.Leave, txtCountry.Leave, txtCompany.Leave, txtCity.Leave, txtBoxCode.Leave, txtAddress.Leave
        UpdateText()
    End Sub


    ''' <summary>
    ''' Shared gate for the print, clipboard and e-mail commands. The box code must pass
    ''' IsBoxCodeValid and the surname must be non-empty, and then UpdateText runs so the text they
    ''' send is current.
    ''' </summary>
    Private Function ValidateCodeAndSurname() As Boolean
        Dim sB, sM As String
        '------------------------------------------------------------------------
        ' Code
        '------------------------------------------------------------------------
        sB = txtBoxCode.Text
        If IsBoxCodeValid(sB, msProduct, sM) Then
            txtBoxCode.Text = sB
        Else
            System.Windows.Forms.MessageBox.Show(sM, " CD/DVD Code Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End If

        '------------------------------------------------------------------------
        ' Surname
        '------------------------------------------------------------------------
        If txtSurname.Text = "" Then
            System.Windows.Forms.MessageBox.Show("Surname is a mandatory field. Please fill it in.", " Surname Missing", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Return False
        End If
        UpdateText()
        Return True
    End Function

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        If ValidateCodeAndSurname() Then

            ' A new StringReader is created from the request text on each print, because PrintPage
            ' reads lines from objReader across pages and a reader used up by an earlier print
            ' would yield nothing.
            ThePrintDialog.Document = ThePrintDocument

            objReader = New StringReader(txtPaste.Text)

            ' Printing starts only if the dialog is confirmed, and the PrintPage handler then
            ' consumes objReader.
            If ThePrintDialog.ShowDialog = DialogResult.OK Then
                ThePrintDocument.Print()
            End If
        End If
    End Sub

    Private Sub cmdClipboard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClipboard.Click
        If ValidateCodeAndSurname() Then
            ' The text is copied only after validation, so the clipboard never gets the
            ' placeholder text set at load.
            Clipboard.SetDataObject(txtPaste.Text)
            MessageBox.Show("Use Ctrl-V to paste in your e-mail", " Text copied to the clipboard", System.Windows.Forms.MessageBoxButtons.OK, _
            System.Windows.Forms.MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub cmdEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEmail.Click
        ' The request text becomes the mail body and "Unlock " plus the product becomes the
        ' subject. A failure to open a mail program is not reported here.
        If ValidateCodeAndSurname() Then OpenEmail("unlock.server@licensing.example", "Unlock " & msProduct, txtPaste.Text)
    End Sub

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdVersionProblemIgnore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVersionProblemIgnore.Click
        panVersionProblem.Visible = False
    End Sub
    Private Sub cmdVersionProblemExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdVersionProblemExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Normalises the box code after the user leaves the field and copies it into the web-service
    ''' box so both tabs show the same code. An invalid code only produces a message, and the text
    ''' is left unchanged.
    ''' </summary>
    Private Sub txtBoxCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoxCode.Validated
        Dim sB, sM As String
        sB = txtBoxCode.Text
        If IsBoxCodeValid(sB, msProduct, sM) Then
            txtBoxCode.Text = sB
            txtBoxCodeForWebService.Text = sB
            UpdateText()
        Else
            MsgBox(sM, MsgBoxStyle.Exclamation, " CD/DVD Code Error")
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the handler above: a valid code typed on the Internet tab is written to both
    ''' fields and into the request text.
    ''' </summary>
    Private Sub txtBoxCodeForWebService_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBoxCodeForWebService.Validated
        Dim sB, sM As String
        sB = txtBoxCodeForWebService.Text
        If IsBoxCodeValid(sB, msProduct, sM) Then
            txtBoxCodeForWebService.Text = sB
            txtBoxCode.Text = sB
            UpdateText()
        Else
            MsgBox(sM, MsgBoxStyle.Exclamation, " CD/DVD Code Error")
        End If
    End Sub

    Private Function IsBoxCodeValid(ByRef sBoxCode As String, ByVal sProductCode As String, ByRef sMsg As String) As Boolean
        Dim c As String
        Dim i As Short
        Dim sValid As String
        Dim bRetVal As Boolean
        Dim sErrCar As String
        sValid = "0123456789ACDEFGHJKLMNPQRSTUVWXYZ"
        '-----------------------------------------------------------------------------
        ' If length is zero
        '-----------------------------------------------------------------------------
        If sBoxCode = "" Then
            sMsg = "The box code has not been entered."
            Return False
        End If
        '-----------------------------------------------------------------------------
        ' Replace B by 8, I by 1 and O by 0
        '-----------------------------------------------------------------------------
        If InStr(1, sBoxCode, "B") > 0 Then
            ' For example, "O1B2-..." becomes "0182-..." before the length and character checks.
            sBoxCode = Replace(sBoxCode, "B", "8")
        End If
        If InStr(1, sBoxCode, "I") > 0 Then
            sBoxCode = Replace(sBoxCode, "I", "1")
        End If
        If InStr(1, sBoxCode, "O") > 0 Then
            sBoxCode = Replace(sBoxCode, "O", "0")
        End If
        '-----------------------------------------------------------------------------
        ' Take "-" away for valid syntax then uppercase then trim
        '-----------------------------------------------------------------------------
        Dim sT As String = UCase(Trim(Replace(sBoxCode, "-", "")))
        '-----------------------------------------------------------------------------
        ' Validate number of letters or figures
        '-----------------------------------------------------------------------------
        bRetVal = True
        sMsg = ""
        ' With the dashes removed, "ABCD-1234-5678-9ACD-EFGH" is 20 characters and passes. One
        ' group too few gives 16 and the length message.
        If sT.Length <> 20 Then
            bRetVal = False
            sMsg = "The box code has a wrong length. It should have" & vbCrLf & "4 letters or figures for the product code then 16 letters or figures." & vbCrLf & _
            "Each group of 4 symbols can optionally be separated by '-'."
            GoTo errtag
        End If
        sErrCar = ""
        '-----------------------------------------------------------------------------
        ' Validate syntax letter by letter
        '-----------------------------------------------------------------------------
        For i = 1 To 20
            ' Every one of the 20 positions is checked, and all bad characters are collected so
            ' the message can list them together.
            c = Mid(sT, i, 1)
            If InStr(1, sValid, c) = 0 Then
                bRetVal = False
                sErrCar = sErrCar & c
            End If
        Next
        '-----------------------------------------------------------------------------
        ' Validate syntax of the code product number
        '-----------------------------------------------------------------------------
        If Not bRetVal Then
            ' Reached only when at least one character was rejected. The product part of the code
            ' is not compared with sProductCode.
            sMsg = "The box code contains invalid character(s): " & sErrCar & "." & vbCrLf & _
            "Valid characters are 0 1 2 3 4 5 6 7 8 9 and A to Z EXCEPT B, I and O."
        End If

errtag:
        Return bRetVal

    End Function

#Region "Print"

    Private Sub ThePrintDocument_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles ThePrintDocument.PrintPage
        ' Prints the lines of objReader in the text box's font, as many as fit inside the margins,
        ' and requests another page while lines remain.
        Dim no_of_lines_per_page As Single = 0
        Dim XPos As Single = 0
        Dim count As Integer = 0
        Dim YPos As Single = 0
        Dim left_margin As Single = ev.MarginBounds.Left
        Dim top_margin As Single = ev.MarginBounds.Top
        Dim line As String = Nothing
        ' Calculate the number of lines per page.
        no_of_lines_per_page = ev.MarginBounds.Height / Me.txtPaste.Font.GetHeight(ev.Graphics)
        Dim objBrush As SolidBrush
        objBrush = New SolidBrush(Color.Black)
        Dim theFont As System.Drawing.Font = Me.txtPaste.Font
        line = objReader.ReadLine
        ' The page holds margin height divided by line height: a 900-unit margin area with a
        ' 15-unit font allows 60 lines. In VB, comparing a string with Nothing treats an empty
        ' string as equal, so a blank line also ends the loop for this page.
        Do While count < no_of_lines_per_page And line <> Nothing
            YPos = top_margin + (count * theFont.GetHeight(ev.Graphics))
            ev.Graphics.DrawString(line, theFont, objBrush, left_margin, YPos, New StringFormat)
            count += 1
            line = objReader.ReadLine
        Loop

        ' The line read after the last printed one decides whether another page is needed. It is
        ' not drawn here, and the next page continues from the line after it.
        If line IsNot Nothing Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
        End If

        ' The brush is created on each page event, so it is disposed on each one.
        objBrush.Dispose()
    End Sub

#End Region

    ''' <summary>
    ''' Writing the stored serial back on every change stops the user from editing the field.
    ''' </summary>
    Private Sub txtSN_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSN.TextChanged
        txtSN.Text = msSN
    End Sub

    ''' <summary>
    ''' Same rule for the product field: any edit is replaced by msProduct.
    ''' </summary>
    Private Sub txtProduct_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProduct.TextChanged
        txtProduct.Text = msProduct
    End Sub

    Private Sub cmdUnlock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUnlock.Click


        ' Requests an unlock code from the web service and registers it. The box code and e-mail
        ' are checked first, then connectivity is tested, and only an answer with the expected
        ' prefix goes on to RegisterSoftware.
        Dim sBC As String = txtBoxCodeForWebService.Text
        Dim sEmail As String = txtEmailForWebService.Text
        ' bIsNewsletterOK tells the service whether an e-mail was given. Empty input exits before
        ' the call, so the call always receives True.
        Dim bIsNewsletterOK As Boolean = IIf(sEmail = "", False, True)

        Dim sMsg As String = ""

        Try

            ' Check again the box code in case it has not been lost focus
            ' and not raised its validated event
            If IsBoxCodeValid(sBC, msProduct, sMsg) Then
                ' The normalised code is copied to both box-code fields and the request text
                ' before the service call, so the e-mail tabs match what was sent.
                txtBoxCodeForWebService.Text = sBC
                txtBoxCode.Text = sBC
                UpdateText()
            Else
                MessageBox.Show(sMsg, "CD/DVD Code Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Check that there is an email
            If sEmail = "" Then
                MessageBox.Show("Please enter your e-mail or a name in order to register your product.", "E-mail missing", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Let connect the Web service 
            Me.Cursor = Cursors.WaitCursor
            ' The status picture and label are shown before the pauses, and Pause pumps messages
            ' so they repaint while the handler is still running.
            picConnection.Visible = True
            lblStatusInternet.ForeColor = Color.Green
            lblStatusInternet.Text = "Testing Internet Connection"
            Pause(0.5)

            ' Check if Internet connection available
            If IsConnectionAvailable(sWebServiceAddressForTest) Then
                ' The test address and the service endpoint are separate, so a successful test
                ' does not ensure the service call works. A failing call lands in the Catch below.
                lblStatusInternet.Text = "Internet Connection OK"
                Pause(1)
                lblStatusInternet.Text = "Send Unlock Request" & vbCrLf & "Please wait..."

                ' Connect to the Web service
                Dim objWS As New MIRARIA.SmsUnlockWebService.Service()
                Dim sAnswer As String = ""

                ' Call the web service
                sAnswer = objWS.GetUnlockCode(msProduct, sBC, msSN, sEmail, bIsNewsletterOK)

                lblStatusInternet.Text = "Answer Received"

                Me.Cursor = Cursors.Default

                ' If the answer begin by 'Error: ', show the error 
                If sAnswer.StartsWith("Error: ") Then

                    ' The 7-character "Error: " prefix is removed so only the service's own
                    ' message is shown.
                    MessageBox.Show(sAnswer.Substring(7), "The unlock request has failed", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                    lblStatusInternet.ForeColor = Color.Red
                    lblStatusInternet.Text = "Failure. Please try again or use the e-mail."

                ElseIf sAnswer.StartsWith("Unlock Code: ") Then

                    ' Report the code
                    txtUnlockCode.Text = sAnswer.Substring(13)
                    ' "Unlock Code: " is 13 characters, so "Unlock Code: 1234-..." puts "1234-..."
                    ' into the code box. RegisterSoftware then validates that text exactly as if
                    ' it had been typed.
                    RegisterSoftware()
                    lblStatusInternet.Text = "Successful unlock."

                Else

                    MessageBox.Show("Incorrect return code.", "The unlock request has failed", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
                    lblStatusInternet.ForeColor = Color.Red
                    lblStatusInternet.Text = "Failure. Please try again or use the e-mail."

                End If

            Else
                lblStatusInternet.ForeColor = Color.Red
                lblStatusInternet.Text = "Internet Connection Not Available." & vbCrLf & "Please connect the PC to the Internet first."
                Me.Cursor = Cursors.Default
            End If

            ' This hides the progress picture on every path that did not throw. The Catch does the
            ' same for failures.
            picConnection.Visible = False

        Catch ex As Exception
            ' Something has failed
            Me.Cursor = Cursors.Default
            ' Any exception, from the connection test, from building the service proxy or from the
            ' call itself, is shown to the user with the e-mail option as the fallback.
            picConnection.Visible = False
            MessageBox.Show(ex.Message, "The unlock request has failed", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            lblStatusInternet.ForeColor = Color.Red
            lblStatusInternet.Text = "Failure. Please try again or use the e-mail."
        End Try

    End Sub

    Private Sub cmdRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRegister.Click

        ' The code typed by the user goes through the same validation and registration path as a
        ' code returned by the service.
        RegisterSoftware()

    End Sub

    Private Sub Pause(ByVal nSecond As Single)
        ' Waits nSecond seconds by polling the clock. For example, 0.5 loops until 500 ms have
        ' passed.
        Dim start As DateTime = Now()

        Dim elaps As Single = 0
        While elaps / 1000 < nSecond
            ' DoEvents lets the form repaint and handle input during the wait, so other event
            ' handlers can run before Pause returns.
            Application.DoEvents()
            Dim myTS As TimeSpan = Now.Subtract(start)
            elaps = myTS.TotalMilliseconds
        End While
    End Sub

    Private Function IsConnectionAvailable(ByVal sWebAddress As String) As Boolean
        Dim objRequest As System.Net.WebRequest
        Dim objResponse As System.Net.WebResponse

        ' Check if Internet connection available
        Try
            ' Returns True only if a request to the address gets a response. A malformed address,
            ' a network failure or an HTTP error status all raise an exception and give False.
            Dim testURI As New Uri(sWebAddress)
            objRequest = System.Net.WebRequest.Create(testURI)
            ' The response is closed right away because only its success matters, and an open
            ' response would hold the connection.
            objResponse = objRequest.GetResponse()
            objResponse.Close()
            objRequest = Nothing
            Return True
        Catch ex As Exception
            ' No Internet connection or no Web Service found
            If objRequest IsNot Nothing Then objRequest = Nothing
            Return False
        End Try
    End Function

    Private Sub RegisterSoftware()
        Dim sMsg As String

        '-----------------------------------------------------------------------------
        ' If the code is empty, ask for it
        '-----------------------------------------------------------------------------
        If txtUnlockCode.Text = "" Then
            ' An empty box shows a prompt and does not count as an attempt.
            MsgBox("Please enter the unlock code in the red box.", MsgBoxStyle.Exclamation, "Unlock Code Error")
            Exit Sub
        End If

        ' Every non-empty attempt counts, whether it came from the button or from a service
        ' answer. On the fourth attempt in one form session the user is told to restart and the
        ' form is closed.
        iCounter = iCounter + 1
        If iCounter > 3 Then
            MsgBox("Sorry: for security reasons, you need to restart the program after entering 3 wrong unlock codes", MsgBoxStyle.Critical, " Max. 3 codes allowed")
            Me.Close()
        End If

        '-----------------------------------------------------------------------------
        ' Validate the unlock code
        '-----------------------------------------------------------------------------
        sMsg = ""
        Dim sU As String = txtUnlockCode.Text
        If Not IsUnlockValid(msProduct, sU, sGarbColl, sMsg) Then
            MsgBox(sMsg, MsgBoxStyle.Exclamation, "Unlock Code Error")
            Exit Sub
        End If

        '-----------------------------------------------------------------------------
        ' check for the slot number
        '-----------------------------------------------------------------------------
        sMsg = ""
        ' A positive slot number selects the overload of objBL.Rg that takes the slot.
        ' IsUnlockValid used the same slot to build the expected product prefix.
        If miSlotNr > 0 Then
            ' Success sets dVal to 9257 before closing, so the Closed handler shows no warning.
            ' Failure sets 9259 and leaves the form open for another try.
            If objBL.Rg(miSlotNr, sU, sMsg) Then
                MsgBox("Successful registration. Thanks.", MsgBoxStyle.Information, "Registration OK")
                dVal = 9257
                Me.Close()
            Else
                MsgBox(sMsg, MsgBoxStyle.Critical, "Registration ERROR")
                dVal = 9259
            End If
        Else
            ' Without a slot, the code alone is passed, and the same dVal values record success or
            ' failure.
            If objBL.Rg(sU, sMsg) Then
                MsgBox("Successful registration. Thanks.", MsgBoxStyle.Information, "Registration OK")
                dVal = 9257
                Me.Close()
            Else
                MsgBox(sMsg, MsgBoxStyle.Critical, "Registration ERROR")
                dVal = 9259
            End If
        End If

    End Sub

    Private Sub cmdInternet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdInternet.Click
        ' Each option button selects a tab by index, so the tab order in the designer must match:
        ' 1 Internet, 2 automatic e-mail, 3 e-mail from another PC, 4 phone/fax.
        tabInfo.SelectedTab = tabInfo.TabPages(1)
    End Sub

    Private Sub cmdAutoEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAutoEmail.Click
        tabInfo.SelectedTab = tabInfo.TabPages(2)
    End Sub

    Private Sub cmdEmailFromAnotherPC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEmailFromAnotherPC.Click
        tabInfo.SelectedTab = tabInfo.TabPages(3)
    End Sub

    Private Sub cmdFaxPhone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFaxPhone.Click
        tabInfo.SelectedTab = tabInfo.TabPages(4)
    End Sub

    Private Sub tabInfo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfo.SelectedIndexChanged

        ' Help labels are hidden on every tab change, and the Select then shows the unlock-code
        ' group only on the e-mail and phone/fax tabs, where a code can be typed.
        EmailHelpOff()
        Select Case tabInfo.SelectedTab.Name
            Case "tabOptions"
                grpEnterUnlockCode.Visible = False
            Case "tabInternet"
                grpEnterUnlockCode.Visible = False
            Case "tabEmailAuto"
                ' The flag is set by llbGotoEmail and cleared here after one use, so the back link
                ' appears only when the tab was reached through that link.
                If mbIsFromtabEmailManual Then
                    mbIsFromtabEmailManual = False
                    llbEmailGotoFromAnotherPC.Visible = True
                Else
                    llbEmailGotoFromAnotherPC.Visible = False
                End If
                ' The automatic e-mail tab also gets the unlock-code entry group, because the code
                ' comes back by reply and is typed here.
                grpEnterUnlockCode.Visible = True
            Case "tabEmailManual"
                grpEnterUnlockCode.Visible = True
            Case "tabPhoneFax"
                grpEnterUnlockCode.Visible = True
        End Select

    End Sub

    Private Sub llbGotoEmail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbGotoEmail.LinkClicked
        ' The flag must be set before the tab switch, since changing SelectedTab raises
        ' SelectedIndexChanged, which reads and clears it.
        mbIsFromtabEmailManual = True
        tabInfo.SelectedTab = tabInfo.TabPages(2)
    End Sub

    Private Sub llbEmailGotoFromAnotherPC_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbEmailGotoFromAnotherPC.LinkClicked
        tabInfo.SelectedTab = tabInfo.TabPages(3)
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' The toggle depends on the button caption. EmailHelpOff must set the caption back to
        ' "Show Help" for the next click to show the labels again.
        If cmdHelp.Text = "Show Help" Then
            lblHelp1.Visible = True
            lblHelp2.Visible = True
            lblHelp3.Visible = True
            lblHelp4.Visible = True
            cmdHelp.Text = "Hide Help"
        Else
            EmailHelpOff()
        End If
    End Sub

    Private Sub lblHelp1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHelp1.Click, lblHelp2.Click, lblHelp4.Click, lblHelp3.Click
        ' Clicking any help label hides them, the same as the hide branch of the Help button.
        EmailHelpOff()
    End Sub

End Class
