Imports Microsoft.Win32
Imports System.Text
Imports Microsoft.VisualBasic.Compatibility

Public Class clsSMS_Pro
    Private SoK1 As String 'This is the value for Soak1
    Private SoK2 As String 'This is the value for Soak2
    Private SoK3 As String 'This is the value for Soak3
    Private SoK4 As String 'This is the value for Soak4 (used for the insprotalloc)
    Private Reg1 As String 'main key
    Private Reg2 As String 'This is the key for the installation date and computer id
    Private Reg3 As String 'This is the key for the expiry date
    Private Reg4 As String 'This is the key for the serial number
    Private Reg5 As String 'This is the key where unlock codes are stored
    Private Reg6 As String = "" 'This is the key where insprotalloc is stored
    Private Reg6StartValue As String = ""
    Private iTrMaxDays As Integer 'Trial Days from grace period start
    Private SerN As String
    Private ProductCode As String
    Private mbLocalMachineReadAccess As Boolean
    Private mbLocalMachineWriteAccess As Boolean
    Private mbCurrentUserReadAccess As Boolean
    Private mbCurrentUserWriteAccess As Boolean
    Private msStartLetterVirtualProductCode As String = ""
    Private mbSuppressRegistryPermissionWarning As Boolean = False

    ''' <summary>
    ''' The volume serial number comes back in lpVolumeSerialNumber, and the name buffers are passed
    ''' with a size one less than their capacity.
    ''' </summary>
    Private Declare Ansi Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal pVolumeNameBuffer As StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As StringBuilder, ByVal nFileSystemNameSize As Integer) As Integer

    ''' <summary>
    ''' A value that is too short is stored as an empty key and a message box is shown. The setter
    ''' never throws, so the caller gets no error back.
    ''' </summary>
    Public WriteOnly Property Key1() As String
        Set(ByVal Value As String)
            'Minimum length is 8, maximum length here unlimited
            If Len(Value) < 8 Then
                SoK1 = ""
                MsgBox("The minimum size for the key 1 is 8 characters (e.g. '+{#h0.x1')", MsgBoxStyle.Exclamation, "Property Error")
            Else
                SoK1 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property Key2() As String
        Set(ByVal Value As String)
            'Minimum length is 8, maximum length here unlimited
            If Len(Value) < 8 Then
                SoK2 = ""
                MsgBox("The minimum size for the key 2 is 8 characters (e.g. '+{#h0.x1')", MsgBoxStyle.Exclamation, "Property Error")
            Else
                SoK2 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property Key3() As String
        Set(ByVal Value As String)
            'Minimum length is 18, maximum length here unlimited
            If Len(Value) < 18 Then
                SoK3 = ""
                MsgBox("The minimum size for the key 3 is 18 characters (e.g. '+{#h0.x1&HG%~?184 ')", MsgBoxStyle.Exclamation, "Property Error")
            Else 'valid key3
                SoK3 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property Key4() As String 'We give a minimum length
        Set(ByVal Value As String)
            'Minimum length is 4, maximum length here unlimited
            If Len(Value) < 4 Then
                SoK4 = ""
                MsgBox("The minimum size for the key 4 is 4 characters (e.g. 'W3r+')", MsgBoxStyle.Exclamation, "Property Error")
            Else
                SoK4 = Value
            End If
        End Set
    End Property

    Public WriteOnly Property R1() As String
        Set(ByVal Value As String)
            Reg1 = Value
        End Set
    End Property

    Public WriteOnly Property R2() As String
        Set(ByVal Value As String)
            Reg2 = Value
        End Set
    End Property

    Public WriteOnly Property R3() As String
        Set(ByVal Value As String)
            Reg3 = Value
        End Set
    End Property

    Public WriteOnly Property R4() As String
        Set(ByVal Value As String)
            Reg4 = Value
        End Set
    End Property

    Public WriteOnly Property R5() As String
        Set(ByVal Value As String)
            Reg5 = Value
        End Set
    End Property

    Public WriteOnly Property R6() As String
        Set(ByVal Value As String)
            Reg6 = Value
        End Set
    End Property

    Public WriteOnly Property R6StartValue() As String
        Set(ByVal Value As String)
            Reg6StartValue = Value
        End Set
    End Property

    Public WriteOnly Property TMaxDays() As Integer
        Set(ByVal Value As Integer)
            iTrMaxDays = Value
        End Set
    End Property

    Public Property Product() As String
        Get
            Return ProductCode
        End Get
        Set(ByVal Value As String) 'we accept only 4 chars and transform to uppercase
            ' The value is trimmed, cut to 4 characters and uppercased, e.g. " abcde" becomes
            ' "ABCD". IsR compares the first 4 unlock characters with this value.
            ProductCode = UCase(Left(Trim(Value), 4))
        End Set
    End Property

    Public Property StartLetterVirtualProductCode() As String
        Get
            Return msStartLetterVirtualProductCode
        End Get
        Set(ByVal Value As String)
            msStartLetterVirtualProductCode = Value.Trim.ToUpper
        End Set
    End Property

    Public WriteOnly Property SuppressRegistryPermissionWarning() As Boolean
        Set(ByVal Value As Boolean)
            mbSuppressRegistryPermissionWarning = Value
        End Set
    End Property

    ''' <summary>
    ''' Moves the default value of one key from HKLM to HKCU and returns False when there is nothing
    ''' to move.
    ''' </summary>
    Private Function LM2CU(ByVal strKey As String) As Boolean
        Dim oRk As RegistryKey
        Dim strEncVal As String
        Try
            oRk = Registry.LocalMachine.OpenSubKey(strKey, False)
            If oRk Is Nothing Then
                Return False
            End If
            ' "error" is the default returned when the key has no default value. In that case
            ' nothing is copied and the source key is left alone.
            strEncVal = CType(oRk.GetValue(Nothing, "error"), String)
            oRk.Close()
            If strEncVal = "error" Then Return False
            oRk = Registry.CurrentUser.OpenSubKey(strKey, True)
            If oRk Is Nothing Then
                oRk = Registry.CurrentUser.CreateSubKey(strKey)
            End If
            oRk.SetValue(Nothing, strEncVal)
            oRk.Close()
            Try
                ' A failed delete is ignored on purpose. The copy has already been written, so the
                ' data may then exist in both hives.
                Registry.LocalMachine.DeleteSubKey(strKey)
            Catch ex As Exception

            End Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CU2LM(ByVal strKey As String) As Boolean
        Dim oRk As RegistryKey
        Dim strEncVal As String
        Try
            oRk = Registry.CurrentUser.OpenSubKey(strKey, False)
            If oRk Is Nothing Then
                Return False
            End If
            strEncVal = CType(oRk.GetValue(Nothing, "error"), String)
            oRk.Close()
            If strEncVal = "error" Then Return False
            oRk = Registry.LocalMachine.OpenSubKey(strKey, True)
            If oRk Is Nothing Then
                oRk = Registry.LocalMachine.CreateSubKey(strKey)
            End If
            oRk.SetValue(Nothing, strEncVal)
            oRk.Close()
            Try
                Registry.CurrentUser.DeleteSubKey(strKey)
            Catch ex As Exception

            End Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function AccLM(ByVal strKey As String, ByVal boolWriteAccess As Boolean) As Boolean
        Dim oRk As RegistryKey
        Try
            oRk = Registry.LocalMachine.OpenSubKey(strKey, boolWriteAccess)
            ' For write access to a missing key, creating and deleting the sibling key strKey &
            ' "X" tests whether keys can be created under the parent. A security exception at any
            ' step gives False.
            If (oRk Is Nothing) And boolWriteAccess Then
                oRk = Registry.LocalMachine.CreateSubKey(strKey & "X")
                Registry.LocalMachine.DeleteSubKey(strKey & "X")
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function AccCu(ByVal strKey As String, ByVal boolWriteAccess As Boolean) As Boolean
        Dim oRk As RegistryKey
        Try
            oRk = Registry.CurrentUser.OpenSubKey(strKey, boolWriteAccess)
            If (oRk Is Nothing) And boolWriteAccess Then
                oRk = Registry.CurrentUser.CreateSubKey(strKey & "X")
                Registry.CurrentUser.DeleteSubKey(strKey & "X")
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any location other than "HKLM" writes to HKCU. CreateSubKey also opens an existing key, so
    ''' the default value is overwritten.
    ''' </summary>
    Private Function WriteVal(ByVal strRegLocation As String, ByVal strKey As String, ByVal strValue As String) As Boolean
        Dim oRk As RegistryKey
        Try 'for internal use do not use. do not provide strRegLocation = "". we should know in advance where to write
            If strRegLocation = "HKLM" Then
                oRk = Registry.LocalMachine.CreateSubKey(strKey)
            Else
                oRk = Registry.CurrentUser.CreateSubKey(strKey)
            End If
            oRk.SetValue(Nothing, strValue)
            oRk.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function PiNS(ByVal strRegLocation As String, ByRef sMsg As String) As Boolean
        'PiNS - Program is NOT Sealed
        Dim oRk As RegistryKey
        Try
            If strRegLocation = "HKLM" Then
                oRk = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
            ElseIf strRegLocation = "HKCU" Then
                oRk = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
            Else
                sMsg = "PiNS - Incorrect Location specified." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return False
            End If
            ' A missing Reg2 returns False and leaves sMsg untouched, which PCk reads as "not
            ' installed here". A missing Reg4 or Reg3 with Reg2 present sets a message, because
            ' the install data is incomplete.
            If oRk Is Nothing Then
                Return False
            End If

            If strRegLocation = "HKLM" Then
                oRk = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
            ElseIf strRegLocation = "HKCU" Then
                oRk = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
            End If
            If oRk Is Nothing Then
                sMsg = "PiNS - Some mandatory data (R4) has been deleted." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return False
            End If

            If strRegLocation = "HKLM" Then
                oRk = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
            ElseIf strRegLocation = "HKCU" Then
                oRk = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
            End If
            If oRk Is Nothing Then
                sMsg = "PiNS - Some mandatory data (R3) has been deleted." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return False
            End If

            Return True

        Catch ex As Exception
            sMsg = "PiNS - Unspecified Error"
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes Reg2, Reg1, Reg4 and Reg3 in that order. A failed write returns 9259 and leaves the
    ''' values written before it in place.
    ''' </summary>
    Private Function iNSP(ByVal strRegLocation As String, ByRef sMsg As String) As Long
        'iNstall the program - SP added to ensure no chance of mixups
        Dim res As Long 'result of the call
        Dim VolNam As StringBuilder
        Dim lVolSerNr As Integer
        Dim lMaxCompLen As Integer
        Dim lFileSysFlag As Integer
        Dim FileSysNam As StringBuilder
        Dim sComputerid As String
        Dim dInstallationDate As Date
        Dim sIdDate As String
        Dim strReg As String

        Dim NumDrive As String = "c:\"
        VolNam = New StringBuilder("" & Chr(0), 256)
        FileSysNam = New StringBuilder("" & Chr(0), 256)
        res = GetVolumeInformation(NumDrive, VolNam, 255, lVolSerNr, lMaxCompLen, lFileSysFlag, FileSysNam, 255)
        If res = 0 Then
            sMsg = "iNSP - The program cannot access your C: drive." & ControlChars.CrLf & _
                "Please check your computer and try again."
            Return 9259
        Else
            ' The volume serial is signed, hence Abs. It is padded to 15 digits and the last 8 are
            ' kept, e.g. 123456789 gives "000000123456789" and then "23456789".
            sComputerid = Format(System.Math.Abs(lVolSerNr), "000000000000000")
            'we use only the LSB 8 figures because of networks that sometimes give big number
            sComputerid = sComputerid.Substring(7, 8)

            'write the iDate. Start with the date
            dInstallationDate = CheckComputerDate()
            sIdDate = Format(dInstallationDate, "dd/MM/yyyy")

            'Write iD on registry/install date (Reg 2)
            strReg = Encrypt.Crypt("E", SoK3, (sIdDate & sComputerid).Trim)
            If strRegLocation = "HKLM" Then
                If Not WriteVal("HKLM", "SOFTWARE\Softs\" & Reg2, strReg) Then
                    sMsg = "iNSP - The program cannot save some mandatory data - part 1a." & ControlChars.CrLf & _
                        "Please contact Bluewater Nautical Press Limited."
                    Return 9259
                End If
            ElseIf strRegLocation = "HKCU" Then
                If Not WriteVal("HKCU", "SOFTWARE\Softs\" & Reg2, strReg) Then
                    sMsg = "iNSP - The program cannot save some mandatory data - part 1b." & ControlChars.CrLf & _
                        "Please contact Bluewater Nautical Press Limited."
                    Return 9259
                End If
            Else
                sMsg = "iNSP - Incorrect Location." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            'Write watermark (Reg 1)
            strReg = Encrypt.Crypt("E", "314116", "EA3BE0B8CD5CABD4D0")
            If Not WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg1, strReg) Then
                sMsg = "iNSP - The program cannot save some mandatory data - part 2." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            'create the serial number
            Dim strTemp As String = ProductCode & sComputerid.Substring(sComputerid.Length - 4, 4)
            ' The plain serial is 8 characters: the 4-character product code followed by the last
            ' 4 id digits, e.g. "ABCD" & "6789". IsR expects the encrypted result to be 18 hex
            ' characters.
            SerN = Encrypt.Crypt("E", SoK1, strTemp)

            'Write the Serial number (Reg 4)
            strReg = Encrypt.Crypt("E", SoK3, SerN)
            If Not WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg4, strReg) Then
                sMsg = "iNSP - The program cannot save some mandatory data - part 3." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            'Write real expiry date (Reg 3) - current date for no expiry
            strTemp = Format(dInstallationDate, "dd/MM/yyyy")
            ' The install date plus "12345678" is 18 characters, the same length as the Reg2 plain
            ' text. IsR rejects any other length.
            strReg = Encrypt.Crypt("E", SoK3, (strTemp & "12345678").Trim)
            'Note: the last 8 digits are used for InsProtAlloc - do not replace with cid 
            If Not WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, strReg) Then
                sMsg = "iNSP - The program cannot save some mandatory data - part 4." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            'All OK, return 9256
            Return 9256
        End If
    End Function

    Public Function PCk(ByVal iSlot As Integer, ByRef sMsg As String) As Long
        ' The start letter must be exactly one character, so that letter plus three slot digits
        ' make a 4-character product code.
        If msStartLetterVirtualProductCode.Length <> 1 Then
            sMsg = "Invalid start letter for the product part." & ControlChars.CrLf & _
                "Please contact techhelp@support.example."
            Return 9259
        End If

        If iSlot < 1 Then
            sMsg = "Invalid slot number for the product." & ControlChars.CrLf & _
                "Please contact techhelp@support.example."
            Return 9259
        End If

        Dim lResult As Long
        'set the extension and boost the product then go to PCk
        'backup the initial values
        Dim sReg1 As String
        Dim sReg2 As String
        Dim sReg3 As String
        Dim sReg4 As String
        Dim sReg5 As String
        Dim sReg6 As String
        Dim sProduct As String
        Dim sExtension As String

        sReg1 = Reg1
        sReg2 = Reg2
        sReg3 = Reg3
        sReg4 = Reg4
        sReg5 = Reg5
        sReg6 = Reg6
        sProduct = Product
        ' Every key name gets the slot number as a suffix, so each slot keeps its own set of Reg1
        ' to Reg6 keys. Reg6 stays empty when it was empty, so InsPtAlloc is skipped for the slot
        ' as well.
        sExtension = CStr(iSlot)

        'set the values that we need
        Reg1 += sExtension
        Reg2 += sExtension
        Reg3 += sExtension
        Reg4 += sExtension
        Reg5 += sExtension
        If Reg6 <> "" Then Reg6 += sExtension
        ' The virtual product code is the start letter plus the slot padded to three digits, e.g.
        ' "M" and 7 give "M007". The Product setter keeps only the first 4 characters.
        Product = msStartLetterVirtualProductCode & Format(iSlot, "000")

        'call the base method and get the result as if it is the usual license
        lResult = PCk(sMsg)

        'set back the usual values
        Reg1 = sReg1
        Reg2 = sReg2
        Reg3 = sReg3
        Reg4 = sReg4
        Reg5 = sReg5
        Reg6 = sReg6
        ' SerN is not put back. After a slot check, SerN holds that slot's serial number, and a
        ' following Rg or GetSerialNumber works on the slot licence.
        Product = sProduct

        'display the result and exit
        Return lResult
    End Function

    ''' <summary>
    ''' Returns 9256 after a fresh install, 9257 when licensed or in an accepted trial, 9258 when
    ''' not registered, and 9259 on error. sMsg is filled only for some of these outcomes.
    ''' </summary>
    Public Function PCk(ByRef sMsg As String) As Long
        'Check whether a program is registered without passing any parameters (just like VB6 does).
        'set the current read/write permissions based on the existing rights (rely on unleashed(when run as administrator)
        'Reg2 is the primary key to be examined
        'the procedure SHOULD leave the access rights as they were before if possible
        '9257 registered
        '9258 not registered - could install
        '9259 not registered - error or may want to suspend it

        'get access info
        mbLocalMachineReadAccess = AccLM("SOFTWARE\Softs\" & Reg2, False)
        ' "Read access" only means that opening the key raised no exception. It is True even when
        ' the key does not exist, so it says nothing about whether the program was installed.
        mbLocalMachineWriteAccess = AccLM("SOFTWARE\Softs\" & Reg2, True)
        mbCurrentUserReadAccess = AccCu("SOFTWARE\Softs\" & Reg2, False)
        mbCurrentUserWriteAccess = AccCu("SOFTWARE\Softs\" & Reg2, True)

        'if it is completely read-locked then no need to continue
        If (Not mbCurrentUserReadAccess) And (Not mbLocalMachineReadAccess) Then
            sMsg = "PCk - Unable to read protection information." & ControlChars.CrLf & _
                "Please contact Bluewater Nautical Press." & ControlChars.CrLf & ControlChars.CrLf & _
                "NOTE:" & ControlChars.CrLf & "If you are running this software from a NETWORK DRIVE (not C: or D: or a CD), " & ControlChars.CrLf & _
                "please read first the instructions on the installation disc" & ControlChars.CrLf & _
                "or go to our support page http://www.publisher.example/cm/support_network.htm"
            Return 9259
        End If

        'we will attempt the insertion of protection allocation
        If Reg6 <> "" Then InsPtAlloc()

        'check to see whether the program is to be INSTALLED or it is there
        Dim boolRegLM As Boolean
        Dim boolRegCU As Boolean
        Dim lRes1 As Long

        'first check the HKLM
        If mbLocalMachineReadAccess Then
            boolRegLM = PiNS("HKLM", sMsg)
        Else
            boolRegLM = False
        End If

        'then check if no LM CU found
        If mbCurrentUserReadAccess Then
            boolRegCU = PiNS("HKCU", sMsg)
        Else
            boolRegCU = False
        End If

        'arrange the decision variables
        Dim boolRegSealed As Boolean = False
        Dim boolRegUserSealed As Boolean = False

        'in all of our scenarios if there is data in local machine
        'what is in current user is not to be considered
        If boolRegLM Then
            ' HKLM is checked before HKCU and wins when both hold data. So a copy left in both
            ' hives by a failed delete in CU2LM or LM2CU does no harm.
            lRes1 = IsR("HKLM", sMsg)
            If lRes1 = 9257 Then
                'this program is licensed
                boolRegSealed = True
            ElseIf lRes1 = 9259 Then
                'check error was made - this is an error and we exit
                Return 9259
            Else
                'this program is not registered
                boolRegSealed = False
            End If
        End If

        If boolRegCU Then
            lRes1 = IsR("HKCU", sMsg)
            If lRes1 = 9257 Then
                'this program is licensed
                boolRegUserSealed = True
            ElseIf lRes1 = 9259 Then
                'check error was made - this is an error and we exit
                Return 9259
            Else
                'this program is not registered
                boolRegUserSealed = False
            End If
        End If

        'next part is what we need to do in each case - simplify data if necessary

        'if the program is locally sealed then we do not need to proceed further
        If boolRegSealed Then
            Return 9257
        End If

        'if the program is user sealed we should transfer the data from HKCU to HKLM
        If boolRegUserSealed Then
            ' A user-level licence is promoted to machine level when possible, including the
            ' unlock code in Reg5 and the Reg6 allocation. The result is 9257 whether or not the
            ' copy succeeds.
            If mbLocalMachineWriteAccess Then
                'Transfer the data to HKLM
                CU2LM("SOFTWARE\Softs\" & Reg1)
                CU2LM("SOFTWARE\Softs\" & Reg2)
                CU2LM("SOFTWARE\Softs\" & Reg3)
                CU2LM("SOFTWARE\Softs\" & Reg4)
                CU2LM("SOFTWARE\Softs\" & Reg5)
                CU2LM("SOFTWARE\Softs\" & Reg6)
            End If
            Return 9257
        End If

        'at this point we detected nothing and we have to ask whether we can transfer the data
        'from HKLM to HKCU and provide HKCU access only or operate in trial mode
        Dim iYesNo As Integer

        If boolRegLM Then
            If mbLocalMachineWriteAccess Then
                ' The machine-wide data stays where it is. Registration is left to the caller,
                ' which writes to HKLM through Rg.
                Return 9258 'the not-registered situation will be dealt with later in CLL-IR
            ElseIf mbSuppressRegistryPermissionWarning Then
                'if the conditions are met re-write
                iYesNo = 6
            Else
                'ask the user for a decision and then transfer the HKLM content to HKCU if necessary
                Cursor.Current = Cursors.Default
                MsgBox("Your current permissions only allow you to unlock the program for yourself." & ControlChars.CrLf & _
                    "If you wish to unlock the software for any user," & ControlChars.CrLf & _
                    "you will need to exit the program and log on with Administrator rights.", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Information, _
                    "Unlock for current user only")
                iYesNo = MsgBox("Do you wish to unlock the program for yourself only?", _
                    MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                    "Unlock for current user only")
            End If

            ' 6 is the value of MsgBoxResult.Yes, so the suppressed warning counts as a Yes. Only
            ' Reg1 to Reg4 are moved, because this branch is reached only when no valid unlock
            ' code was found.
            If iYesNo = MsgBoxResult.Yes Then
                LM2CU("SOFTWARE\Softs\" & Reg1)
                LM2CU("SOFTWARE\Softs\" & Reg2)
                LM2CU("SOFTWARE\Softs\" & Reg3)
                LM2CU("SOFTWARE\Softs\" & Reg4)
                Return 9258
            Else
                sMsg = "Please log on as Administrator and re-run the program."
                Return 9259
            End If
        End If

        If boolRegCU Then
            If mbLocalMachineWriteAccess Then
                'Transfer the data to HKLM
                CU2LM("SOFTWARE\Softs\" & Reg1)
                CU2LM("SOFTWARE\Softs\" & Reg2)
                CU2LM("SOFTWARE\Softs\" & Reg3)
                CU2LM("SOFTWARE\Softs\" & Reg4)
            End If
            ' The trial data moves to HKLM when possible, but the caller is still told the program
            ' is not registered.
            Return 9258 'the not-registered situation will be dealt with later in CLL-IR
        End If

        'the program was not sealed. We now have to seal the program
        'return 9256 - sealed ok
        'return 9259 - error in sealing
        If mbLocalMachineWriteAccess Then Return iNSP("HKLM", sMsg)

        ' Without HKLM write access, the install goes to HKCU only after the user agrees or the
        ' warning is suppressed. A successful install returns 9256 from iNSP, not 9257.
        If mbCurrentUserWriteAccess Then
            If mbSuppressRegistryPermissionWarning Then
                'if the conditions are met re-write
                iYesNo = 6
            Else
                'ask the user for a decision and then install the HKCU if the acceptance is done
                Cursor.Current = Cursors.Default
                MsgBox("Your current permissions only allow you to unlock the program for yourself." & ControlChars.CrLf & _
                    "If you wish to unlock the software for any user," & ControlChars.CrLf & _
                    "you will need to exit the program and log on with Administrator rights.", _
                    MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Information, _
                    "Unlock for current user only")
                iYesNo = MsgBox("Do you wish to unlock the program for yourself only?", _
                    MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                    "Unlock for current user only")
            End If

            If iYesNo = MsgBoxResult.Yes Then
                Return iNSP("HKCU", sMsg)
            Else
                sMsg = "Please log on as Administrator and re-run the program"
                Return 9259
            End If
        End If

        'no way to install the program
        sMsg = "Unable to install protection." & ControlChars.CrLf & "Please log on as Administrator and re-run the program."
        Return 9259
    End Function

    ''' <summary>
    ''' Reads Reg2, Reg4, Reg3 and Reg5 from one hive in that order and stops with 9259 at the first
    ''' value that is missing or malformed.
    ''' </summary>
    Private Function IsR(ByVal strRegLocation As String, ByRef sMsg As String) As Long
        'IsR 9257=IsRegistered 9258=Not registered but can install 9259=error or cannot install - suspend install
        Dim dExpDate As Date
        Dim sExpiryDate As String
        Dim dIdDate As Date
        Dim sIdDate As String
        Dim res As Long 'result of the call
        Dim VolNam As StringBuilder
        Dim lVolSerNr As Integer
        Dim lMaxCompLen As Integer
        Dim lFileSysFlag As Integer
        Dim FileSysNam As StringBuilder
        Dim sComputerid As String
        Dim sCurrentComputerid As String
        Dim dCheckedDate As Date
        Dim sReadRegistryDate As String
        Dim sUnlockCode As String
        Dim oRk As RegistryKey
        VolNam = New StringBuilder("" & Chr(0), 256)
        FileSysNam = New StringBuilder("" & Chr(0), 256)

        If strRegLocation = "HKLM" Then
            oRk = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
        Else
            oRk = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg2, False)
        End If

        If Not oRk Is Nothing Then
            Try
                'initially we will open the first key - we should extract the first installation date
                sReadRegistryDate = CType(oRk.GetValue(Nothing, "error"), String)
                oRk.Close()
            Catch ex As Exception
                sReadRegistryDate = "error"
            End Try

            If sReadRegistryDate = "error" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1A." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            If sReadRegistryDate = "" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1A2." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            sReadRegistryDate = Encrypt.Crypt("D", SoK3, sReadRegistryDate)

            ' The plain text must be "dd/MM/yyyy" followed by 8 id digits, 10 + 8 = 18 characters,
            ' as written by iNSP.
            If sReadRegistryDate.Length <> 18 Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1A3." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            sIdDate = sReadRegistryDate.Substring(0, 10)
            Try
                Dim iYYYY As Integer
                Dim iMM As Integer
                Dim iDD As Integer
                Dim sDD As String
                Dim sMM As String
                Dim sYYYY As String
                sYYYY = sIdDate.Substring(6, 4)
                sMM = sIdDate.Substring(3, 2)
                sDD = sIdDate.Substring(0, 2)

                If IsNumeric(sDD) Then
                    iDD = CInt(sDD)
                    If (iDD < 1) Or (iDD > 31) Then
                        iDD = 999
                    End If
                Else
                    iDD = 999
                End If

                If IsNumeric(sMM) Then
                    iMM = CInt(sMM)
                    If (iMM < 1) Or (iMM > 12) Then
                        iMM = 999
                    End If
                Else
                    iMM = 999
                End If

                If IsNumeric(sYYYY) Then
                    iYYYY = CInt(sYYYY)
                    If (iYYYY < 1000) Or (iYYYY > 3000) Then
                        iYYYY = 999
                    End If
                Else
                    iYYYY = 999
                End If

                ' The range checks come before DateSerial because DateSerial does not reject a bad
                ' day. Day 31 of month 2 passes the checks and rolls into early March.
                If (iDD = 999) Or (iMM = 999) Or (iYYYY = 999) Then
                    sMsg = "IsR - The program cannot read some mandatory data - part 1B1." & ControlChars.CrLf & _
                        "Please contact Bluewater Nautical Press Limited."
                    Return 9259
                Else
                    'all OK, get the date
                    dIdDate = DateSerial(iYYYY, iMM, iDD)
                End If
            Catch ex As Exception
                sMsg = "IsR - The program cannot read some mandatory data - part 1B2." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End Try

            'get the computerid
            sComputerid = sReadRegistryDate.Substring(sReadRegistryDate.Length - 8, 8)
            ' The last 8 characters must be digits, because they are compared as text with the id
            ' taken from the current C: volume.
            If Not IsNumeric(sComputerid) Then
                sMsg = "IsR - The program cannot read some mandatory data - part 1C." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            'get SERN
            Try
                If strRegLocation = "HKLM" Then
                    oRk = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
                Else
                    oRk = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg4, False)
                End If
            Catch ex As Exception
                'we just do nothing as the ORK will be empty and we get the message in the next step
                sMsg = "IsR - Some mandatory data (R4) has been deleted." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
            End Try

            Try
                sReadRegistryDate = CType(oRk.GetValue(Nothing, "error"), String)
                oRk.Close()
            Catch ex As Exception
                sReadRegistryDate = "error"
            End Try

            If sReadRegistryDate = "error" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 2A." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            If sReadRegistryDate = "" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 2A2." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            SerN = Encrypt.Crypt("D", SoK3, sReadRegistryDate)
            ' SerN must be exactly 18 hex characters. The test is done in chunks of 8, 2 and 8
            ' characters so that each chunk stays short enough to convert as a hex number.
            If (SerN.Length <> 18) OrElse (Not (IsNumeric("&H" & SerN.Substring(0, 8)) And IsNumeric("&H" & SerN.Substring(8, 2)) And IsNumeric("&H" & SerN.Substring(10)))) Then
                sMsg = "IsR - The program cannot read some mandatory data - part 2B." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            'check expiry date. Real expiry date first - Reg 3b
            Try
                If strRegLocation = "HKLM" Then
                    oRk = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
                Else
                    oRk = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg3, False)
                End If
            Catch ex As Exception
                'we just do nothing as the ORK will be empty and we get the message in the next step
                sMsg = "IsR - Some mandatory data (R3) has been deleted." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
            End Try

            Try
                sReadRegistryDate = CType(oRk.GetValue(Nothing, "error"), String)
                oRk.Close()
            Catch ex As Exception
                sReadRegistryDate = "error"
            End Try

            If sReadRegistryDate = "error" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 3A." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            If sReadRegistryDate = "" Then
                sMsg = "IsR - The program cannot read some mandatory data - part 3A2." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            sReadRegistryDate = Encrypt.Crypt("D", SoK3, sReadRegistryDate)

            If sReadRegistryDate.Length <> 18 Then
                sMsg = "IsR - The program cannot read some mandatory data - part 3A3." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited."
                Return 9259
            End If

            sExpiryDate = sReadRegistryDate.Substring(0, 10)

            ' A date field starting with "XX" marks the trial as finished for good. Once it is
            ' set, no trial window is checked again and only an unlock code can give 9257.
            If Not sExpiryDate.StartsWith("XX") Then
                Try
                    Dim iYYYY As Integer
                    Dim iMM As Integer
                    Dim iDD As Integer
                    Dim sDD As String
                    Dim sMM As String
                    Dim sYYYY As String
                    sYYYY = sExpiryDate.Substring(6, 4)
                    sMM = sExpiryDate.Substring(3, 2)
                    sDD = sExpiryDate.Substring(0, 2)

                    If IsNumeric(sDD) Then
                        iDD = CInt(sDD)
                        If (iDD < 1) Or (iDD > 31) Then
                            iDD = 999
                        End If
                    Else
                        iDD = 999
                    End If

                    If IsNumeric(sMM) Then
                        iMM = CInt(sMM)
                        If (iMM < 1) Or (iMM > 12) Then
                            iMM = 999
                        End If
                    Else
                        iMM = 999
                    End If

                    If IsNumeric(sYYYY) Then
                        iYYYY = CInt(sYYYY)
                        If (iYYYY < 1000) Or (iYYYY > 3000) Then
                            iYYYY = 999
                        End If
                    Else
                        iYYYY = 999
                    End If

                    If (iDD = 999) Or (iMM = 999) Or (iYYYY = 999) Then
                        sMsg = "IsR - The program cannot read some mandatory data - part 3B1." & ControlChars.CrLf & _
                            "Please contact Bluewater Nautical Press Limited."
                        Return 9259
                    Else
                        'all OK, get the date
                        dExpDate = DateSerial(iYYYY, iMM, iDD)
                    End If
                Catch ex As Exception
                    sMsg = "IsR - The program cannot read some mandatory data - part 3B2." & ControlChars.CrLf & _
                        "Please contact Bluewater Nautical Press Limited."
                    Return 9259
                End Try
            End If
        End If

        'now we check whether this is unlocked permanently by using unlocking codes

        Try
            If strRegLocation = "HKLM" Then
                oRk = Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\" & Reg5, False)
            Else
                oRk = Registry.CurrentUser.OpenSubKey("SOFTWARE\Softs\" & Reg5, False)
            End If
        Catch ex As Exception
            sMsg = "IsR - The program cannot read some mandatory data - part 4A." & ControlChars.CrLf & _
                "Please contact Bluewater Nautical Press Limited."
            Return 9259
        End Try

        Dim iStartTrial As Integer
        Dim lResStartTrial As Integer

        ' With no Reg5 key, the trial logic decides the result. With a Reg5 key present, the trial
        ' is never checked and only the unlock code counts.
        If oRk Is Nothing Then
            ' 1609 means no trial is running and 1852 means the user accepted the trial. Any value
            ' other than 1852 ends in 9258, so declining the trial and an expired trial look the
            ' same to the caller.
            iStartTrial = 1609

            'we check whether the trial period has expired ONLY if an expiry date is set and this is not permanent key
            If (Not sExpiryDate.StartsWith("XX")) And (Not IsTFile()) Then

                'we proceed with the expiry date first
                If dExpDate <= Now.Date Then
                    ' For example, with iTrMaxDays = 30 a run is allowed on install day + 29 but
                    ' not on install day + 30. The local date is tested here first and the date
                    ' from CheckComputerDate below.
                    If Now.Date < dIdDate.AddDays(iTrMaxDays) Then
                        'we can proceed with the trial period unless later on it is not permissible to do so

                        'first we check the computerid
                        Dim NumDrive As String = "c:\"
                        res = GetVolumeInformation(NumDrive, VolNam, 255, lVolSerNr, lMaxCompLen, lFileSysFlag, FileSysNam, 255)
                        If res = 0 Then
                            sMsg = "IsR - The program cannot access your C: drive (trial)." & ControlChars.CrLf & _
                                "Please check your computer and try again."
                            Return 9259
                        Else
                            sCurrentComputerid = Format(System.Math.Abs(lVolSerNr), "000000000000000")
                            'we use only the LSB 8 figures because of networks that sometimes give big number
                            sCurrentComputerid = sCurrentComputerid.Substring(7, 8)

                            'compare
                            'If the computerid is not correct exit
                            If sComputerid = sCurrentComputerid Then
                                'this is the first check to make...
                                dCheckedDate = CheckComputerDate()
                                If dExpDate <= dCheckedDate.Date Then
                                    'ok, we therefore trust whom we should
                                    If dCheckedDate.Date < dIdDate.AddDays(iTrMaxDays) Then
                                        'we can continue using the trial version

                                        'let us check how many days are left
                                        Dim lDays As Long = 1 + DateDiff(DateInterval.Day, dCheckedDate, dIdDate.AddDays(iTrMaxDays))
                                        Dim sInfoDays As String
                                        sInfoDays = ""
                                        ' lDays counts today as a day. Checked on install day + 27
                                        ' with 30 trial days gives 1 + 3 = 4.
                                        If lDays > 2 Then
                                            sInfoDays = "You have " & lDays.ToString() & " day(s) left for evaluation."
                                        ElseIf lDays = 2 Then
                                            sInfoDays = "Your trial will expire tomorrow at 23:59:59"
                                        Else
                                            sInfoDays = "This is your last evaluation day."
                                        End If

                                        Cursor.Current = Cursors.Default
                                        lResStartTrial = MessageBox.Show("The program is running in TRIAL MODE." & ControlChars.CrLf & ControlChars.CrLf & _
                                        sInfoDays & ControlChars.CrLf & "The program will stop working on " & Format(dIdDate.AddDays(iTrMaxDays), "dd MMM yyyy") & _
                                        "." & ControlChars.CrLf & ControlChars.CrLf & "Do you want to continue the evaluation?" & ControlChars.CrLf & _
                                        "YES to continue the trial." & ControlChars.CrLf & _
                                        "NO to unlock the program immediately." & ControlChars.CrLf, " + + +  T R I A L  M O D E  + + +", _
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

                                        'IF YES THEN START THE TRIAL
                                        If lResStartTrial = MsgBoxResult.Yes Then
                                            iStartTrial = 1852
                                        Else
                                            'trial does not start
                                            iStartTrial = 1609
                                        End If
                                    Else
                                        'the trial should not start
                                        CreateTFile()
                                        ' This keeps the day, month and year after the first two
                                        ' characters and overwrites the day digits with "XX". With
                                        ' "12345678" appended it is 18 characters again, so the
                                        ' length check on the next read still passes.
                                        sExpiryDate = "XX" & sExpiryDate.Substring(2)
                                        sReadRegistryDate = Encrypt.Crypt("E", SoK3, (sExpiryDate & "12345678").Trim)
                                        If Not WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sReadRegistryDate) Then
                                            sMsg = "isR - Trial mode failure - 7." & ControlChars.CrLf & _
                                                "Please contact Bluewater Nautical Press Limited."
                                            Return 9259
                                        End If
                                    End If
                                End If
                            Else
                                'the trial should not start
                                CreateTFile()
                                sExpiryDate = "XX" & sExpiryDate.Substring(2)
                                sReadRegistryDate = Encrypt.Crypt("E", SoK3, (sExpiryDate & "12345678").Trim)
                                If Not WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sReadRegistryDate) Then
                                    sMsg = "isR - Trial mode failure - 6." & ControlChars.CrLf & _
                                        "Please contact Bluewater Nautical Press Limited."
                                    Return 9259
                                End If
                            End If
                        End If

                    Else
                        'the trial should not start
                        CreateTFile()
                        sExpiryDate = "XX" & sExpiryDate.Substring(2)
                        sReadRegistryDate = Encrypt.Crypt("E", SoK3, (sExpiryDate & "12345678").Trim)
                        If Not WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sReadRegistryDate) Then
                            sMsg = "isR - Trial mode failure - 4." & ControlChars.CrLf & _
                                "Please contact Bluewater Nautical Press Limited."
                            Return 9259
                        End If
                    End If
                End If
            End If

            ' Only a trial the user chose to continue gets here. The checked date is written back
            ' as the new Reg3 date, and on the next run it must not lie after the checked date
            ' then.
            If iStartTrial = 1852 Then
                sExpiryDate = Format(dCheckedDate.Date, "dd/MM/yyyy")
                sReadRegistryDate = Encrypt.Crypt("E", SoK3, (sExpiryDate & "12345678").Trim)
                If Not WriteVal(strRegLocation, "SOFTWARE\Softs\" & Reg3, sReadRegistryDate) Then
                    sMsg = "isR - Trial mode failure." & ControlChars.CrLf & _
                        "Please contact Bluewater Nautical Press Limited."
                    Return 9259
                Else
                    sMsg = ""
                    Return 9257
                End If
            Else
                ' The message is cleared on purpose, so a declined or expired trial leaves no text
                ' for the caller to show.
                sMsg = "" 'unless stated otherwise. normally never tell the user what you did. this is only for you
                Return 9258
            End If
        End If

        Try
            sReadRegistryDate = CType(oRk.GetValue(Nothing, "error"), String)
            oRk.Close()
        Catch ex As Exception
            sReadRegistryDate = "error"
        End Try

        If sReadRegistryDate = "error" Then
            sMsg = "IsR - The program cannot read some mandatory data - part 4B." & ControlChars.CrLf & _
                "Please contact Bluewater Nautical Press Limited."
            Return 9259
        End If

        If sReadRegistryDate = "" Then
            sMsg = "IsR - The program cannot read some mandatory data - part 4B2." & ControlChars.CrLf & _
                "Please contact Bluewater Nautical Press Limited."
            Return 9259
        End If

        sReadRegistryDate = Encrypt.Crypt("D", SoK3, sReadRegistryDate)

        If (sReadRegistryDate.Length <> 18) OrElse (Not (IsNumeric("&H" & sReadRegistryDate.Substring(0, 8)) And IsNumeric("&H" & sReadRegistryDate.Substring(8, 2)) And IsNumeric("&H" & sReadRegistryDate.Substring(10)))) Then
            sMsg = "IsR - The program cannot read some mandatory data - part 4C." & ControlChars.CrLf & _
                "Please contact Bluewater Nautical Press Limited."
            Return 9259
        End If

        ' The Reg5 value is stored with SoK3 and is decoded again with SoK2. The result must equal
        ' SerN decoded with SoK1, which by iNSP is the product code followed by the last 4 id
        ' digits, e.g. "ABCD6789".
        sUnlockCode = Encrypt.Crypt("D", SoK2, sReadRegistryDate)

        'compare the unlock date - if they match then the program is to be sealed
        If sUnlockCode = Encrypt.Crypt("D", SoK1, SerN) Then
            'check if it locked on another machine
            Dim NumDrive As String = "c:\"
            res = GetVolumeInformation(NumDrive, VolNam, 255, lVolSerNr, lMaxCompLen, lFileSysFlag, FileSysNam, 255)
            If res = 0 Then
                sMsg = "IsR - The program cannot access your C: drive - part 4D." & ControlChars.CrLf & _
                    "Please check your computer and try again."
                Return 9259
            Else
                ' The same 8-digit id is derived as in iNSP. The stored id must equal it, and
                ' unlock characters 5 to 8 must equal the last 4 id digits. So a code copied from
                ' a machine whose volume serial differs is refused.
                sCurrentComputerid = Format(System.Math.Abs(lVolSerNr), "000000000000000")
                'we use only the LSB 8 figures because of networks that sometimes give big number
                sCurrentComputerid = sCurrentComputerid.Substring(7, 8)
                'proceed with the checking
                If (sComputerid.CompareTo(sCurrentComputerid) = 0) And (sUnlockCode.Substring(4, 4).CompareTo(sCurrentComputerid.Substring(4, 4)) = 0) Then
                    'proceed with other checks
                    If sUnlockCode.Substring(0, 4) <> ProductCode Then
                        'someone tried to modify the registry for another product
                        sMsg = "IsR - The program mandatory data is copied from another product." & ControlChars.CrLf & _
                            "The program cannot run properly."
                        Return 9259
                    Else
                        'everything is OK here
                        sMsg = "" 'unless stated otherwise. never tell the user what you do
                        Return 9257
                    End If
                Else
                    'the program was copied on another computer also - we need to start again
                    sMsg = "IsR - The program was registered on another computer." & ControlChars.CrLf & _
                        "It cannot run properly as the licence is granted per user."
                    Return 9259
                End If
            End If
        Else
            'Unlock date not the same - something was not happy here, we do not tell exactly what.
            sMsg = "Invalid unlock code"
            Return 9259
        End If
    End Function

    Friend Function Rg(ByVal sRegCode As String, ByRef sMsg As String) As Boolean
        'Registration - Rg - Registration Key in HKLM subkey 5
        Return Rg(0, sRegCode, sMsg)
    End Function

    Friend Function Rg(ByVal iSlotNr As Integer, ByVal sRegCode As String, ByRef sMsg As String) As Boolean
        'Registration - Rg - Registration Key in HKLM subkey 5
        Dim oRk As RegistryKey
        Dim sTemp As String
        Dim sTest As String
        Dim sKeyi5 As String
        ' Case and dashes are removed, so a code typed in the dashed groups shown by
        ' GetSerialNumber is accepted. The cleaned code, not the typed one, is stored.
        sTest = UCase(Trim(sRegCode))
        sTest = Replace(sTest, "-", "")
        ' This needs SerN from an earlier PCk or slot PCk on this instance. The comparison is the
        ' same one IsR makes with the stored code.
        If Encrypt.Crypt("D", SoK2, sTest) = Encrypt.Crypt("D", SoK1, SerN) Then
            sKeyi5 = Encrypt.Crypt("E", SoK3, sTest)
            Dim sCompleteKey As String

            If iSlotNr > 0 Then
                sTemp = CStr(iSlotNr)
                sCompleteKey = Reg5 & sTemp
            Else
                sCompleteKey = Reg5
            End If
            'we need to be 100% sure that the write is done
            Try
                ' The write goes to the hive chosen by the last access probe. With neither write
                ' flag set, oRk stays Nothing and SetValue fails into the catch below.
                If mbLocalMachineWriteAccess Then
                    oRk = Registry.LocalMachine.CreateSubKey("SOFTWARE\Softs\" & sCompleteKey)
                ElseIf mbCurrentUserWriteAccess Then
                    oRk = Registry.CurrentUser.CreateSubKey("SOFTWARE\Softs\" & sCompleteKey)
                End If

                oRk.SetValue(Nothing, sKeyi5)
                oRk.Close()
            Catch ex As Exception
                sMsg = "The registration code is valid but the program is unable to" & ControlChars.CrLf & _
                    "write the code on the computer." & ControlChars.CrLf & _
                    "Please contact Bluewater Nautical Press Limited." & ControlChars.CrLf & _
                    "In the meantime, you can run the program but" & ControlChars.CrLf & _
                    "you will need to enter the code at each start."
            End Try
            ' True means the code itself is valid, even when storing it failed. The message then
            ' tells the user to enter it at each start.
            Return True
        Else
            sMsg = "This is not a valid registration code."
            Return False
        End If
    End Function

    Public Function GetSerialNumber() As String
        Dim sTemp As String

        ' An 18-character serial is shown in groups of 4-4-4-4-2, e.g. "0123-4567-89AB-CDEF-01".
        ' Any other length is returned unchanged.
        If SerN.Length = 18 Then
            sTemp = SerN.Substring(0, 4) & "-" & SerN.Substring(4, 4) & "-" & SerN.Substring(8, 4) & "-" & SerN.Substring(12, 4) & "-" & SerN.Substring(16, 2)
            Return sTemp
        Else
            'probably a development or other error - this is for test purposes only
            Return SerN
        End If
    End Function

    Friend Function CheckComputerDate() As Date
        Dim dCurrentDate As Date
        Dim objITime As New clsInternetTime

        ' The date comes from internet time first, then from a registry time stamp, and the local
        ' clock is used only when both fail.
        If objITime.GetInternetUTC(dCurrentDate) = False Then
            If clsRegistryTime.GetRegistryTimeStamp(dCurrentDate) = False Then
                'we could proceed with a HACK to avoid operation in the June 2002-September 2002
                'trial period but we rather need to be sure that we are better informed
                dCurrentDate = Now
            End If
        End If

        objITime = Nothing

        Return dCurrentDate
    End Function

    Private Sub CreateTFile()
        Dim sExe As String
        Dim objStreamWriter As IO.StreamWriter
        Dim dTuneFileCreationGMT As DateTime
        Dim dTuneFileAccessLocal As DateTime
        Dim dTuneFileWriteLocal As DateTime

        Try
            'create a hidden system file dated Feb 2002
            dTuneFileCreationGMT = New Date(631498983230000000)
            dTuneFileAccessLocal = New Date(631498983230000000)
            dTuneFileWriteLocal = New Date(631498983230000000)

            Randomize()
            ' Rnd is in [0, 1), so CInt(Rnd * 2) is 0, 1 or 2, and the name ends in "1", "2" or
            ' "3". IsTFile must test exactly these three names.
            sExe = ChrW(49 + CInt(Rnd() * 2))
            sExe = Application.StartupPath & "\ReadMe_Seamanship" & sExe & ".txt"

            objStreamWriter = IO.File.CreateText(sExe)

            objStreamWriter.WriteLine("For technical help, please e-mail Bluewater at")
            objStreamWriter.WriteLine("techhelp@support.example")
            objStreamWriter.WriteLine()
            objStreamWriter.WriteLine("ReadMe - Feb 2002")
            objStreamWriter.Close()

            ' The creation time is set in UTC and the other two times in local time, all from the
            ' same fixed tick value. The Hidden and System attributes are set last, after the
            ' content has been written and the stream closed.
            IO.File.SetCreationTimeUtc(sExe, dTuneFileCreationGMT)
            IO.File.SetLastAccessTime(sExe, dTuneFileAccessLocal)
            IO.File.SetLastWriteTime(sExe, dTuneFileWriteLocal)
            IO.File.SetAttributes(sExe, IO.FileAttributes.Hidden Or IO.FileAttributes.System)
        Catch
            'we do not care if we do not manage to create the file
        End Try
    End Sub

    Private Function IsTFile() As Boolean
        'Check whether the file exists.
        Dim sExe As String
        Dim bExist As Boolean = False

        Try
            ' Any one of the three files is enough to block the trial. It blocks it even when Reg3
            ' has been reset, because the marker lives next to the program and not in the
            ' registry.
            sExe = Application.StartupPath & "\ReadMe_Seamanship1.txt"
            If IO.File.Exists(sExe) Then
                Return True
            End If

            sExe = Application.StartupPath & "\ReadMe_Seamanship2.txt"
            If IO.File.Exists(sExe) Then
                Return True
            End If

            sExe = Application.StartupPath & "\ReadMe_Seamanship3.txt"
            Return IO.File.Exists(sExe)
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An exception here is only shown to the user. It does not stop the licence check that
    ''' follows.
    ''' </summary>
    Private Sub InsPtAlloc() 'Insert Protection Alloc
        'Check whether the C value is allocated.
        'If it is not checked, verify if it is available
        Try
            Dim sRegC As String 'The C Value
            Dim sEncryptedR6 As String 'the C pointer
            sRegC = Reg6
            sEncryptedR6 = Encrypt.Crypt("E", SoK4, Reg6StartValue)

            ' These four assignments replace the access flags that PCk has just worked out for
            ' Reg2. Whenever Reg6 is set, the rest of PCk and any later Rg call use the results of
            ' this probe against the Reg6 key instead.
            mbLocalMachineReadAccess = AccLM("SOFTWARE\Softs\" & sRegC, False)
            mbLocalMachineWriteAccess = AccLM("SOFTWARE\Softs\" & sRegC, True)
            mbCurrentUserReadAccess = AccCu("SOFTWARE\Softs\" & sRegC, False)
            mbCurrentUserWriteAccess = AccCu("SOFTWARE\Softs\" & sRegC, True)

            'check to see whether c key exists
            If TestVal("HKLM", "SOFTWARE\Softs\" & sRegC) Then
                'C already allocated, we exit the trial
                Return
            Else
                'see if there is a local user key in HKCU
                If TestVal("HKCU", "SOFTWARE\Softs\" & sRegC) Then
                    'key created in HKCU.
                    'we try to write this in HKLM
                    If mbLocalMachineWriteAccess Then
                        ' An HKCU allocation is promoted to HKLM when possible. An existing value
                        ' in either hive is never overwritten with the start value.
                        CU2LM("SOFTWARE\Softs\" & sRegC)
                    Else
                        'HKCU only. do nothing more
                        Return
                    End If
                Else
                    'no c allocation found
                    'we can create this without problems
                    If mbLocalMachineWriteAccess Then
                        ' The start value is written only when no allocation exists in either
                        ' hive. Without write access anywhere, nothing is written and PCk carries
                        ' on.
                        WriteVal("HKLM", "SOFTWARE\Softs\" & sRegC, sEncryptedR6)
                    ElseIf mbCurrentUserWriteAccess Then
                        WriteVal("HKCU", "SOFTWARE\Softs\" & sRegC, sEncryptedR6)
                    Else
                        'You do not have the right to write at all
                        Return
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox("Error in InsPtAlloc" & ControlChars.CrLf & ex.Message, MsgBoxStyle.Information, "Error")
            Return
        End Try
    End Sub

    Private Function TestVal(ByVal strRegLocation As String, ByVal strKey As String) As Boolean
        Dim oRk As RegistryKey
        'does this registry entry exist (test)
        Dim strRead As String
        Try
            If strRegLocation = "HKLM" Then
                oRk = Registry.LocalMachine.OpenSubKey(strKey)
            Else
                oRk = Registry.CurrentUser.OpenSubKey(strKey)
            End If

            ' A missing key makes oRk Nothing, and the exception lands in the catch. A key without
            ' a default value also returns False, so both count as unallocated.
            strRead = CType(oRk.GetValue(Nothing, "NOT_FOUND"), String)
            oRk.Close()

            If strRead = "NOT_FOUND" Then
                Return False 'empty
            Else
                Return True 'full
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
