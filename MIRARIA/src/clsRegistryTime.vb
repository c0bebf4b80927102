Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Timers
Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text


''' <summary>
''' Supplies a clock reference taken from the last write time of a system file, independent of the
''' time the user has set.
''' </summary>
Public Class clsRegistryTime

    <DllImport("shell32.dll", EntryPoint:="SHGetFolderPath")> _
    Private Shared Function SHGetFolderPath(ByVal hwndOwner As IntPtr, ByVal nFolder As Integer, ByVal hToken As IntPtr, ByVal dwFlags As Integer, ByVal pszPath As StringBuilder) As Integer
    End Function


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets datInternetTime and returns True only when the platform-specific file exists;
    ''' otherwise, or on any exception, returns False and leaves datInternetTime untouched.
    ''' </summary>
    Friend Shared Function GetRegistryTimeStamp(ByRef datInternetTime As DateTime) As Boolean
        Try

            Dim oOperatingSystem As OperatingSystem = Environment.OSVersion
            If oOperatingSystem.Platform = PlatformID.Win32NT Then
                Dim oUserFolder As DirectoryInfo = New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.System))

                Dim sInstallPath As String = oUserFolder.FullName.ToString()
                If System.IO.File.Exists(sInstallPath & "\Config\SOFTWARE.log") = True Then
                    ' GetLastWriteTime returns local time, not UTC.
                    datInternetTime = System.IO.File.GetLastWriteTime(sInstallPath & "\Config\SOFTWARE.log")
                    GetRegistryTimeStamp = True
                    Exit Function
                End If

            End If
            If oOperatingSystem.Platform = PlatformID.Win32Windows Then
                Dim sbPath As New StringBuilder(300)
                ' The native function writes into the preallocated buffer; a return of zero means
                ' success and a valid path in sbPath.
                Dim i As Integer = SHGetFolderPath(Nothing, &H24, Nothing, 0, sbPath)

                If i = 0 Then
                    If System.IO.File.Exists(sbPath.ToString() & "\system.da0") = True Then
                        datInternetTime = System.IO.File.GetLastWriteTime(sbPath.ToString() & "\system.da0")
                        GetRegistryTimeStamp = True
                        Exit Function
                    End If
                End If


            End If
            GetRegistryTimeStamp = False
        Catch
            GetRegistryTimeStamp = False
        End Try
    End Function

End Class


    ''' <summary>
    ''' Queries a list of NTP servers one at a time over UDP and converts the transmit timestamp of
    ''' the first reply into a DateTime. GetInternetUTC drives it: a timer tries the next server on
    ''' each tick, while the calling thread pumps Windows Forms messages until a server answers or
    ''' the list runs out. A single UdpClient serves every attempt and is closed when GetInternetUTC
    ''' finishes.
    ''' </summary>
    Friend Class clsInternetTime
        Dim mobjTimer As New System.Timers.Timer
        Dim msListOfServer() As String = {"ntp2a.mcc.ac.uk", "swisstime.ethz.ch", "time.chu.nrc.ca", "clock.nc.fukuoka-u.ac.jp", "ntp1.cs.wisc.edu", "ntp2b.mcc.ac.uk", "ntp.univ-lyon1.fr"}
        ''' <summary>
        ''' Index into msListOfServer; GetInternetUTC resets it to -1 so the first tick moves it to
        ''' 0.
        ''' </summary>
        Dim miServerNr As Integer = 0
        ''' <summary>
        ''' Written by each timer tick on a timer thread and read by the polling loop in
        ''' GetInternetUTC.
        ''' </summary>
        Dim mbServerAnswered As Boolean = False
        Dim mudpSocket As UdpClient = New UdpClient()
        Dim mdatInternetTime As DateTime = Nothing
        Friend msServer As String = ""
        Friend miPort As Integer = 123
        ''' <summary>
        ''' 48 bytes, the size of a basic NTP packet, reused for both request and reply.
        ''' </summary>
        Dim mby_ntpData(47) As Byte

        ''' <summary>
        ''' Offset of the 8-byte transmit timestamp in the reply: 4 bytes of seconds, then 4 bytes
        ''' of fraction.
        ''' </summary>
        Const offsetTransmitTime As Byte = 40


        Friend Sub New()

            AddHandler mobjTimer.Elapsed, AddressOf OnTimedEvent
        End Sub
        Friend Sub New(ByVal sServer As String)


            msServer = sServer
            AddHandler mobjTimer.Elapsed, AddressOf OnTimedEvent
        End Sub
        Friend Sub New(ByVal sServer As String, ByVal iPort As Integer)


            msServer = sServer
            miPort = iPort
            AddHandler mobjTimer.Elapsed, AddressOf OnTimedEvent
        End Sub


        ''' <summary>
        ''' Resolves msServer, sends one request to the first resolved address and blocks until a
        ''' datagram arrives; any failure, including a reply too short for the offset reads, returns
        ''' False.
        ''' </summary>
        Friend Function bInternetTime(ByRef datInternetTime As DateTime) As Boolean
            bInternetTime = False
            Try
                Dim ipDummy As IPHostEntry = Dns.Resolve(msServer)
                Dim destEP As IPEndPoint = New IPEndPoint(ipDummy.AddressList(0), miPort)

                mudpSocket.Connect(destEP)

                ' Set the version number to 3 in the NTP packet
                mby_ntpData(0) = &H1B

                ' Send the data
                Dim intLoop As Integer
                ' Clears bytes left over from an earlier reply, since Receive replaces mby_ntpData
                ' with the received array.
                For intLoop = 1 To 47

                    mby_ntpData(intLoop) = 0
                Next
                mudpSocket.Send(mby_ntpData, mby_ntpData.Length)

                ' Receive the data
                mby_ntpData = mudpSocket.Receive(destEP)


                ' In the Timestamp format, a 32-bit part represents seconds since 1900, while 
                ' another 32-bit part holds the fraction of a second (to a maximum resolution of 200 picoseconds).
                ' We convert both timestamp parts to milliseconds and add them together. Then, we 
                ' transform from the NTP epoch to the .NET epoch.
                Dim ullDateAsMs As Int64 = 0
                Dim ullSeconds As Int64 = 0
                For intLoop = 0 To 3
                    ' Big-endian assembly: bytes 40 to 43 of E0 00 00 01 give the seconds value
                    ' &HE0000001.
                    ullSeconds = (256 * ullSeconds) + mby_ntpData(offsetTransmitTime + intLoop)
                Next

                Dim ullFractionOfSecond As Int64 = 0
                For intLoop = 4 To 7
                    ullFractionOfSecond = (256 * ullFractionOfSecond) + mby_ntpData(offsetTransmitTime + intLoop)
                Next
                ' The fraction counts units of 1/2^32 second, so multiplying by 1000 and dividing
                ' by 2^32 gives milliseconds; a fraction of &H80000000 yields 500.
                ullDateAsMs = ullSeconds * 1000 + CType((ullFractionOfSecond * 1000) / &H100000000L, Int64)


                ' Make a .NET Date. The Ntp Epoch starts at 1/1/1900.


                datInternetTime = CType(New DateTime(1900, 1, 1), DateTime)
                datInternetTime = datInternetTime.AddMilliseconds(ullDateAsMs)
                ' DateTime(1900, 1, 1) has Unspecified kind, which ToLocalTime treats as UTC, so
                ' the stored value is converted to local time.
                datInternetTime = datInternetTime.ToLocalTime
                bInternetTime = True

            Catch eException As Exception
                bInternetTime = False
            End Try
        End Function


        ''' <summary>
        ''' The first tick fires 200 ms after start and later ones every 2 s. Once the index passes
        ''' the end of the list the flag is cleared, and the loop in GetInternetUTC then stops.
        ''' </summary>
        Private Sub OnTimedEvent(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)

            mobjTimer.Interval = 2000
            miServerNr = miServerNr + 1
            If miServerNr > msListOfServer.GetUpperBound(0) Then
                mbServerAnswered = False
            Else
                msServer = CType(msListOfServer(miServerNr), String)
                mbServerAnswered = bInternetTime(mdatInternetTime)
            End If

        End Sub

        ''' <summary>
        ''' Returns whether a server answered; if none did, datInternetTime receives whatever
        ''' mdatInternetTime held before, possibly its default.
        ''' </summary>
        Friend Function GetInternetUTC(ByRef datInternetTime As DateTime) As Boolean
            miServerNr = -1
            mobjTimer.Interval = 200
            mobjTimer.Start()
            Do
                ' Busy-waits while pumping messages so the UI stays responsive during the network
                ' work on the timer thread.
                System.Windows.Forms.Application.DoEvents()
            Loop Until mbServerAnswered Or miServerNr > msListOfServer.GetUpperBound(0)
            mobjTimer.Stop()
            If Not mudpSocket Is Nothing Then
                Try
                    ' Errors while closing are ignored so the result is still returned.
                    mudpSocket.Close()
                Catch
                End Try

            End If
            datInternetTime = mdatInternetTime
            GetInternetUTC = mbServerAnswered
        End Function


    End Class
