''' <summary>
''' A clsSMS_Pro set up with the test's own keys and its own key names under SOFTWARE\Softs
''' (the name given, then 1 to 5), which Dispose removes with any trial marker file.
''' </summary>
Friend NotInheritable Class TestLicence
    Implements IDisposable

    Public Const Key1 As String = "tK1-8chr"
    Public Const Key2 As String = "tK2-8chr"
    Public Const Key3 As String = "tK3-eighteen-chars"
    Public Const Product As String = "TST1"
    Public Const AccessCode As String = "ACCESS_CODE_PLACEHOLDER"
    Private Const msSofts As String = "SOFTWARE\Softs\"
    Public ReadOnly Name As String
    Public ReadOnly BL As New MIRARIA.clsSMS_Pro

    Public Sub New(ByVal sName As String, Optional ByVal iTrialDays As Integer = 30)
        Name = "Test" & sName
        Dispose()
        BL.Key1 = Key1
        BL.Key2 = Key2
        BL.Key3 = Key3
        BL.Key4 = "tK4-"
        BL.R1 = Name & "1"
        BL.R2 = Name & "2"
        BL.R3 = Name & "3"
        BL.R4 = Name & "4"
        BL.R5 = Name & "5"
        BL.TMaxDays = iTrialDays
        BL.Product = Product
    End Sub

    Public Shared Function CE(ByVal sAction As String, ByVal sKey As String, ByVal sSrc As String) As String
        Return New MIRARIA.clsUtil().CE(AccessCode, sAction, sKey, sSrc)
    End Function

    ''' <summary>The value of key Name &amp; sKey in HKLM, or Nothing where there is none.</summary>
    Public Function Value(ByVal sKey As String) As String
        Using oRk As RegistryKey = Registry.LocalMachine.OpenSubKey(msSofts & Name & sKey)
            Return If(oRk Is Nothing, Nothing, CStr(oRk.GetValue(Nothing)))
        End Using
    End Function

    ''' <summary>Writes sPlain, encrypted with Key3 as the protection stores it, to key Name &amp; sKey.</summary>
    Public Sub Store(ByVal sKey As String, ByVal sPlain As String)
        Using oRk As RegistryKey = Registry.LocalMachine.CreateSubKey(msSofts & Name & sKey)
            oRk.SetValue(Nothing, CE("E", Key3, sPlain))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Remove(Name)
    End Sub

    ''' <summary>Removes every key under SOFTWARE\Softs whose name starts with sPrefix, and the trial marker files.</summary>
    Public Shared Sub Remove(ByVal sPrefix As String)
        For Each objHive As RegistryKey In {Registry.LocalMachine, Registry.CurrentUser}
            Using oRk As RegistryKey = objHive.OpenSubKey(msSofts.TrimEnd("\"c), True)
                If oRk Is Nothing Then Continue For
                For Each sKey As String In oRk.GetSubKeyNames()
                    If sKey.StartsWith(sPrefix, StringComparison.OrdinalIgnoreCase) Then oRk.DeleteSubKeyTree(sKey)
                Next
            End Using
        Next
        For Each sFile As String In IO.Directory.GetFiles(Application.StartupPath, "ReadMe_Seamanship*.txt")
            IO.File.SetAttributes(sFile, IO.FileAttributes.Normal)
            IO.File.Delete(sFile)
        Next
    End Sub

End Class
