''' <summary>clsSMS_Pro: the licence check and the rules it rests on.</summary>
Public Class LicenceTests

    ''' <summary>
    ''' Runs the check once on the freshly cleared keys and asserts 9256, so every test starts from
    ''' installed protection. It returns the message PCk filled in, which
    ''' DeletedDataIsInstalledAfresh reads for the reinstall note.
    ''' </summary>
    Private Shared Function Install(ByVal objLicence As TestLicence) As String
        Dim sMsg As String = ""
        Assert.Equal(9256L, objLicence.BL.PCk(sMsg))
        Return sMsg
    End Function

    <Fact>
    Public Sub FirstRunInstallsTheProtection()
        Using objLicence As New TestLicence("FirstRun")
            Install(objLicence)
            ' Installing writes keys 1 to 4, while key 5 stays absent until an unlock code is
            ' registered.
            For Each sKey As String In {"1", "2", "3", "4"}
                Assert.NotNull(objLicence.Value(sKey))
            Next
            Assert.Null(objLicence.Value("5"))
            ' The serial is four groups of four hex digits and a final group of two, joined by
            ' dashes.
            Assert.Matches("^[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{2}$", objLicence.BL.GetSerialNumber())
        End Using
    End Sub

    <Fact>
    Public Sub LaterRunAsksAboutTheTrial()
        Using objLicence As New TestLicence("Trial")
            Install(objLicence)
            Dim sMsg As String = ""
            ' Answering Yes to the trial box accepts the trial, and the box still shows the full
            ' 30 days because the install run happened moments before.
            Using objAnswerer As New DialogAnswerer(Function(sCaption) "Yes")
                Assert.Equal(9257L, objLicence.BL.PCk(sMsg))
                Assert.Contains("TRIAL MODE", objAnswerer.Seen.Single())
                Assert.Contains("You have 30 day(s) left for evaluation.", objAnswerer.Seen.Single())
            End Using
            ' Answering No to the same single box makes the check refuse with 9258.
            Using objAnswerer As New DialogAnswerer(Function(sCaption) "No")
                Assert.Equal(9258L, objLicence.BL.PCk(sMsg))
                Assert.Single(objAnswerer.Seen)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CheckedDateAfterTodayOrTrialMarkedOverIsRefusedWithoutPrompt()
        Using objLicence As New TestLicence("ClockBack"), objAnswerer As New DialogAnswerer()
            Install(objLicence)
            ' Key 3 holds a dd/MM/yyyy date followed by eight characters. Both a date two days
            ' ahead and an "XX" day field are refused at once, with no trial box shown.
            objLicence.Store("3", Format(Today.AddDays(2), "dd/MM/yyyy") & "12345678")
            Assert.Equal(9258L, objLicence.BL.PCk(""))
            objLicence.Store("3", "XX/12/2026" & "12345678")
            Assert.Equal(9258L, objLicence.BL.PCk(""))
            Assert.Empty(objAnswerer.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ExpiredTrialIsRefusedForGood()
        ' With zero trial days, the run after the install is already past the trial.
        Using objLicence As New TestLicence("Expired", 0)
            Install(objLicence)
            Using objAnswerer As New DialogAnswerer()
                Assert.Equal(9258L, objLicence.BL.PCk(""))
                Assert.Empty(objAnswerer.Seen)
            End Using
            ' Expiry rewrites key 3 so that it decrypts to an "XX" date, and it leaves a
            ' ReadMe_Seamanship marker file, which Remove deletes later.
            Assert.StartsWith("XX", TestLicence.CE("D", TestLicence.Key3, objLicence.Value("3")))
            Assert.NotEmpty(IO.Directory.GetFiles(Application.StartupPath, "ReadMe_Seamanship*.txt"))
        End Using
    End Sub

    <Fact>
    Public Sub AlteredDataIsAnError()
        Using objLicence As New TestLicence("Altered")
            Install(objLicence)
            Dim sMsg As String = ""
            ' A key 5 value that the check cannot accept gives 9259 with the text "Invalid unlock
            ' code". A 13-character key 2 value gives 9259 with a message naming part 1A3.
            objLicence.Store("5", "0123456789ABCDEF01")
            Assert.Equal(9259L, objLicence.BL.PCk(sMsg))
            Assert.Equal("Invalid unlock code", sMsg)
            objLicence.Store("2", "01/01/2026123")
            Assert.Equal(9259L, objLicence.BL.PCk(sMsg))
            Assert.Contains("part 1A3", sMsg)
        End Using
    End Sub

    <Fact>
    Public Sub DeletedDataIsInstalledAfresh()
        Using objLicence As New TestLicence("Deleted")
            Install(objLicence)
            ' Deleting only key 4 makes the next run install again and return 9256, with a note
            ' naming R4.
            Registry.LocalMachine.DeleteSubKey("SOFTWARE\Softs\" & objLicence.Name & "4")
            Dim sMsg As String = Install(objLicence)
            Assert.Contains("(R4) has been deleted", sMsg)
            Assert.NotNull(objLicence.Value("4"))
        End Using
    End Sub

    <Fact>
    Public Sub SlotCheckUsesItsOwnKeysAndProduct()
        Using objLicence As New TestLicence("Slot")
            Dim sMsg As String = ""
            ' Without StartLetterVirtualProductCode, the slot overload fails, and slot 0 is
            ' refused. Slot 7 then writes Name & "27" in place of Name & "2" and leaves Product
            ' unchanged. The serial, decrypted with Key1, starts with the upper-case letter and a
            ' three-digit slot: "m" and 7 give "M007".
            Assert.Equal(9259L, objLicence.BL.PCk(7, sMsg))
            Assert.StartsWith("Invalid start letter", sMsg)
            objLicence.BL.StartLetterVirtualProductCode = "m"
            Assert.Equal(9259L, objLicence.BL.PCk(0, sMsg))
            Assert.StartsWith("Invalid slot number", sMsg)
            Assert.Equal(9256L, objLicence.BL.PCk(7, sMsg))
            Assert.Equal(TestLicence.Product, objLicence.BL.Product)
            Assert.NotNull(objLicence.Value("27"))
            Assert.Null(objLicence.Value("2"))
            Dim sSerial As String = Replace(objLicence.BL.GetSerialNumber(), "-", "")
            Assert.StartsWith("M007", TestLicence.CE("D", TestLicence.Key1, sSerial))
        End Using
    End Sub

End Class
