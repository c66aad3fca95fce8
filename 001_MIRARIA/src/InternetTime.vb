Imports System.Runtime.InteropServices
Imports System.Text
Imports System.net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports System.timers


''' <summary>
''' Supplies a fallback date from a system file's last-write time, for when no time server
''' answers.
''' </summary>
Public Class clsRegistryTime
    Private Declare Function SHGetFolderPath Lib "shell32.dll" Alias _
     "SHGetFolderPath" (ByVal hwndOwner As IntPtr, _
     ByVal nFolder As Integer, ByVal hToken As IntPtr, _
     ByVal dwFlags As Integer, ByVal pszPath As System.Text.StringBuilder) _
     As Integer
    ''' <summary>
    ''' Returns True only when the file exists and was read. Otherwise, or on any exception,
    ''' returns False and leaves datInternetTime unchanged. Platforms other than Win32NT and
    ''' Win32Windows always return False.
    ''' </summary>
    Friend Shared Function GetRegistryTimeStamp(ByRef datInternetTime As DateTime) As Boolean
        Try
            Dim os As OperatingSystem = Environment.OSVersion
            If os.Platform = PlatformID.Win32NT Then
                Dim di As System.IO.DirectoryInfo = New System.IO.DirectoryInfo( _
                    Environment.GetFolderPath(Environment.SpecialFolder.System))
                Dim sSystem As String = di.FullName.ToString
                If System.IO.File.Exists(sSystem + "\Config\SOFTWARE.log") Then
                    ' GetLastWriteTime returns local time, not UTC.
                    datInternetTime = System.IO.File.GetLastWriteTime(sSystem + "\Config\SOFTWARE.log")
                    Return True
                End If
            ElseIf os.Platform = PlatformID.Win32Windows Then
                ' 300 characters is above the MAX_PATH (260) buffer that SHGetFolderPath
                ' requires.
                Dim sbPath As StringBuilder = New StringBuilder(300)
                ' A result of 0 (S_OK) means sbPath holds the folder for id 36.
                If SHGetFolderPath(Nothing, CInt(36), Nothing, 0, sbPath) = 0 Then
                    If System.IO.File.Exists(sbPath.ToString + "\system.da0") Then
                        datInternetTime = System.IO.File.GetLastWriteTime(sbPath.ToString + "\system.da0")
                        Return True
                    End If
                End If
            End If
        Catch
            Return False
        End Try
        Return False
    End Function
End Class

Friend Class clsInternetTime
    Private mobjTimer As New System.Timers.Timer
    Dim msListOfServer() As String = _
        {"ntp2a.mcc.ac.uk", "swisstime.ethz.ch", "time.chu.nrc.ca", _
        "clock.nc.fukuoka-u.ac.jp", "ntp1.cs.wisc.edu", "ntp2b.mcc.ac.uk", _
        "ntp.univ-lyon1.fr"}
    Dim miServerNr As Integer = 0
    Dim mbServerAnswered As Boolean = False
    Dim mudpSocket As New UdpClient
    Dim mdatInternetTime As DateTime = Nothing
    ''' <summary>
    ''' 48 bytes is the size of an NTP packet. The same buffer is sent and then replaced by the
    ''' reply.
    ''' </summary>
    Dim mby_ntpData(47) As Byte
    Friend msServer As String = ""
    Friend miPort As Integer = 123

    Private Const offsetTransmitTime As Byte = 40
    Friend Sub New()
        AddHandler mobjTimer.Elapsed, New ElapsedEventHandler(AddressOf OnTimedEvent)
    End Sub
    Friend Sub New(ByVal sServer As String)
        msServer = sServer
        AddHandler mobjTimer.Elapsed, New ElapsedEventHandler(AddressOf OnTimedEvent)
    End Sub
    Friend Sub New(ByVal sServer As String, ByVal iPort As Integer)
        msServer = sServer
        miPort = iPort
        AddHandler mobjTimer.Elapsed, New ElapsedEventHandler(AddressOf OnTimedEvent)
    End Sub

    ''' <summary>
    ''' Queries a single server. Returns False on any exception, such as a failed DNS lookup, no
    ''' reply within 2 s, or a reply shorter than 48 bytes. Only the first resolved address is tried.
    ''' </summary>
    Friend Function bInternetTime(ByRef datInternetTime As DateTime) As Boolean
        bInternetTime = False
        Try
            Dim oDnsEntry As IPHostEntry = Dns.Resolve(msServer)
            Dim oIPEndPoint As New IPEndPoint(oDnsEntry.AddressList(0), miPort)
            mudpSocket.Connect(oIPEndPoint)
            Dim lsecsSince1900 As Long = 0
            Dim lFraction As Long = 0
            'The UDP port number assigned to NTP is 123
            'Set the first byte's bits to 00,011,011 for 
            'li=00 ( no leap seconds ),vn = 011 for version 3 , mode=011 for Client Mode
            mby_ntpData(0) = CByte(27)
            'Zero out the rest
            For i As Integer = 1 To 47
                mby_ntpData(i) = CByte(0)
            Next
            mudpSocket.Send(mby_ntpData, mby_ntpData.Length())
            'NTP Server should return with time
            mudpSocket.Client.ReceiveTimeout = 2000
            mby_ntpData = mudpSocket.Receive(oIPEndPoint)
            'Offset TRANSMIT TIME = 40
            For i As Integer = 0 To 3
                ' Big-endian seconds. Long holds values up to 2^32-1, which would overflow
                ' Integer. Bytes 00 00 01 00 give 256.
                lsecsSince1900 = lsecsSince1900 * 256L + mby_ntpData(offsetTransmitTime + i)
            Next
            'We get the Fraction part by Bytes 44 to 47
            For i As Integer = 4 To 7
                lFraction = lFraction * 256L + mby_ntpData(offsetTransmitTime + i)
            Next
            Dim lMilliseconds As Long = _
             (lsecsSince1900 * 1000L + CLng(lFraction * 1000L / 4294967296.0R))
            datInternetTime = New Date(1900, 1, 1)
            datInternetTime = datInternetTime.AddMilliseconds(lMilliseconds)
            ' A date built this way has Kind Unspecified, and ToLocalTime treats it as UTC.
            ' The result is local time.
            datInternetTime = datInternetTime.ToLocalTime()
            Return True
        Catch newException As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each tick tries the next server. The timer is stopped while a server is tried, so ticks
    ''' never overlap, and is started again only when that server did not answer. After the first
    ''' tick the interval becomes 2000 ms, so a server is tried about 2 s after the last one failed.
    ''' </summary>
    Private Sub OnTimedEvent(ByVal source As Object, ByVal e As ElapsedEventArgs)
        mobjTimer.Stop()
        mobjTimer.Interval = 2000
        miServerNr = miServerNr + 1
        ' Past the last index nothing is tried, and the wait loop in GetInternetUTC sees this
        ' and ends.
        If miServerNr > msListOfServer.GetUpperBound(0) Then
            mbServerAnswered = False
        Else
            msServer = msListOfServer(miServerNr)
            mbServerAnswered = bInternetTime(mdatInternetTime)
            If Not mbServerAnswered Then mobjTimer.Start()
        End If
    End Sub

    Friend Function GetInternetUTC(ByRef datInternetTime As DateTime) As Boolean
        ' -1 makes the first tick, after 200 ms, start at index 0. An earlier call's answer and
        ' closed socket are not carried over.
        miServerNr = -1
        mbServerAnswered = False
        If mudpSocket.Client Is Nothing Then mudpSocket = New UdpClient
        mobjTimer.Interval = 200
        mobjTimer.Start()
        Do
            ' Elapsed runs on a pool thread. DoEvents keeps the UI pumping while this thread
            ' waits.
            Application.DoEvents()
        Loop Until (mbServerAnswered Or miServerNr > msListOfServer.GetUpperBound(0))
        mobjTimer.Stop()
        If Not mudpSocket Is Nothing Then
            Try
                mudpSocket.Close()
            Catch
            End Try
        End If
        ' On failure this returns whatever mdatInternetTime holds, which is Nothing unless an
        ' earlier call set it.
        datInternetTime = mdatInternetTime
        Return mbServerAnswered
    End Function
End Class
