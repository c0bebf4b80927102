''' <summary>
''' xUnit tests run clsRALBETO_Pro.PCk, frmInfo and an external unlock service against a registry
''' that Mono keeps in a temporary folder. Each test instance starts by calling Dispose, and ends
''' with it, to delete the five test keys in both hives and the ReadMe marker files. Tests therefore
''' start from nothing installed unless Seed writes an existing install straight into HKLM. Answer
''' runs a timer that clicks one named button on every message box Mono opens and records each box's
''' caption and text in Shown. The tests then check the return codes against that record.
''' </summary>
Public Class LicenceTests
    Implements IDisposable

    ''' <summary>
    ''' The lengths meet the Key setters' minimums of 8, 8 and 18 characters, so no "Property Error"
    ''' box appears.
    ''' </summary>
    Private Const K1 As String = "tk1-abcdef", K2 As String = "tk2-ghijkl", K3 As String = "tk3-mnopqrstuvwxyz0123"
    Private ReadOnly Shown As New List(Of String)

    Private Declare Ansi Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal pVolumeNameBuffer As Text.StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As Text.StringBuilder, ByVal nFileSystemNameSize As Integer) As Integer

    ''' <summary>
    ''' The shared constructor runs once, before any test touches Registry. Deleting the folder
    ''' makes each run start with an empty registry.
    ''' </summary>
    Shared Sub New()
        ' HKLM (where root installs the licence data) goes to a folder of its own for the test run.
        Dim sPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "MIRARIA.Tests.registry")
        If IO.Directory.Exists(sPath) Then IO.Directory.Delete(sPath, True)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", sPath)
    End Sub

    Public Sub New()
        Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sName As String In {"MirT_R1", "MirT_R2", "MirT_R3", "MirT_R4", "MirT_R5"}
            ' False makes a missing key a no-op instead of an error.
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Softs\" & sName, False)
            Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Softs\" & sName, False)
        Next
        For i As Integer = 1 To 3
            IO.File.Delete(Application.StartupPath & "\ReadMe_Seamanship" & i & ".txt")
        Next
    End Sub

    Private Function NewGuard() As clsRALBETO_Pro
        ' R6 is left unset, so PCk skips InsPtAlloc. The trial lasts 30 days.
        Return New clsRALBETO_Pro With {.Key1 = K1, .Key2 = K2, .Key3 = K3, .R1 = "MirT_R1", .R2 = "MirT_R2", .R3 = "MirT_R3",
            .R4 = "MirT_R4", .R5 = "MirT_R5", .Product = "TEST", .TMaxDays = 30}
    End Function

    ' Writes an installed trial the way iNSP lays it out: install date and drive serial (R2),
    ' serial number (R4) and last-run date (R3, or an "XX" date for a trial already invalidated).
    Private Sub Seed(ByVal dInstall As Date, ByVal sLastRun As String)
        Dim iSerial, iMax, iFlags As Integer
        ' This uses the same drive call and 15-digit padding with an 8-digit slice as iNSP, so the
        ' seeded serials match this machine.
        GetVolumeInformation("c:\", New Text.StringBuilder(256), 255, iSerial, iMax, iFlags, New Text.StringBuilder(256), 255)
        Dim sShort As String = Format(Math.Abs(iSerial), "000000000000000").Substring(7, 8)
        Dim k As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Softs")
        k.CreateSubKey("MirT_R2").SetValue(Nothing, Encrypt.Crypt("E", K3, Format(dInstall, "dd/MM/yyyy") & sShort))
        ' Like iNSP, this applies K1 to the product code plus the last 4 serial digits, then K3
        ' over that result.
        k.CreateSubKey("MirT_R4").SetValue(Nothing, Encrypt.Crypt("E", K3, Encrypt.Crypt("E", K1, "TEST" & sShort.Substring(4))))
        k.CreateSubKey("MirT_R3").SetValue(Nothing, Encrypt.Crypt("E", K3, sLastRun & "12345678"))
    End Sub

    ' Answers every message box that opens while the timer runs: notes "caption|text", clicks sButton.
    Private Function Answer(ByVal sButton As String) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   Dim b As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(x) x.Text.Replace("&", "") = sButton)
                                   ' The DialogResult check skips a box already answered since the
                                   ' last tick, so each box is recorded once.
                                   If f.GetType().Name = "MessageBoxForm" AndAlso b IsNot Nothing AndAlso b.CanSelect AndAlso f.DialogResult = DialogResult.None Then
                                       ' msgbox_text is a private field of Mono's message box
                                       ' form, read through reflection.
                                       Shown.Add(f.Text & "|" & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                       b.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub FirstRunInstallsTrialAndNextRunShowsTrialDialog()
        Dim oGuard As clsRALBETO_Pro = NewGuard(), sMsg As String = ""
        Dim t As Timer = Answer("Yes")
        ' The first call finds nothing installed, and HKLM is writable, so iNSP returns 9256
        ' without a dialog. The second call takes the trial path, and Yes on its dialog gives
        ' 9257.
        Assert.Equal(9256L, oGuard.PCk(sMsg))
        Assert.Equal(9257L, oGuard.PCk(sMsg))
        t.Stop()
        Assert.Single(Shown)
        Assert.StartsWith(" + + +  T R I A L  M O D E  + + +|The program is running in TRIAL MODE.", Shown(0))
        Assert.Contains("day(s) left for evaluation", Shown(0))
    End Sub

    <Fact>
    Public Sub UnlockDialogRefusesAnEmptyOrWrongCodeAndTheServiceRefuses()
        ' The install date is 40 days back and the last run is marked "XX", so IsR skips the trial
        ' block and PCk returns 9258 with no dialog.
        Seed(Today.AddDays(-40), "XX/01/2000")
        Dim oGuard As clsRALBETO_Pro = NewGuard(), sMsg As String = ""
        Assert.Equal(9258L, oGuard.PCk(sMsg))

        ' Port 0 lets the system pick a free port. The listener is stopped so the service can bind
        ' that port.
        Dim oProbe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oProbe.Start()
        Dim iPort As Integer = CType(oProbe.LocalEndpoint, Net.IPEndPoint).Port
        oProbe.Stop()
        Dim oService As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UnlockService.exe") & """ " & iPort) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' The service's first output line serves as its ready signal.
            oService.StandardOutput.ReadLine()
            ' The default proxy sends frmInfo's request for the test address to the local service.
            Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & iPort & "/")
            Dim f As New frmInfo With {.sWebServiceAddressForTest = "http://unlock.example/unlockservice/test.htm", .sProduct = oGuard.Product,
                .sSN = oGuard.GetSerialNumber(), .objBL = oGuard, .sWhat = "program", .sPhoneFaxButtons = "Phone/Fax", .sPhoneFax = "Call 0000."}
            Dim bOpenAfterEmpty As Boolean
            AddHandler f.Shown, Sub()
                                    ' Each click below raises one message box, and they are
                                    ' checked in order after ShowDialog.
                                    f.txtCode.Text = " - "
                                    f.btnCode.PerformClick()
                                    bOpenAfterEmpty = f.Visible
                                    f.txtCode.Text = "0123-4567-89AB-CDEF-01"
                                    f.btnCode.PerformClick()
                                    f.txtBoxCode.Text = "BOX-42"
                                    f.btnInternet.PerformClick()
                                    f.btnPhoneFax.PerformClick()
                                    f.Close()
                                End Sub
            Dim t As Timer = Answer("OK")
            f.ShowDialog()
            t.Stop()
            Assert.Equal(9258.0, f.dVal)
            Assert.True(bOpenAfterEmpty)
            Assert.Equal(4, Shown.Count)
            Assert.Equal("Unlock|There is no unlock code to check.", Shown(0))
            Assert.Equal("Unlock|This is not a valid registration code.", Shown(1))
            Assert.StartsWith("Unlock over the Internet|The unlock service gave no code.", Shown(2))
            Assert.Contains("No unlock code is issued for box code 'BOX-42'", Shown(2))
            Assert.Equal("Phone/Fax|Call 0000.", Shown(3))
        Finally
            ' The service is killed even when an assert fails.
            oService.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub ClockSetBackBeforeLastRunEndsTheTrial()
        ' The last run is 3 days in the future, so IsR's check that the last run is not after
        ' today fails. No dialog appears, and 9258 is returned.
        Dim sLastRun As String = Format(Today.AddDays(3), "dd/MM/yyyy")
        Seed(Today.AddDays(-5), sLastRun)
        Dim oGuard As clsRALBETO_Pro = NewGuard(), sMsg As String = ""
        Dim t As Timer = Answer("Yes")
        Assert.Equal(9258L, oGuard.PCk(sMsg))
        t.Stop()
        Assert.Empty(Shown)
        Dim sReg3 As String = CStr(Registry.LocalMachine.OpenSubKey("SOFTWARE\Softs\MirT_R3").GetValue(Nothing))
        ' The first 10 decoded characters still hold the seeded date, which shows Reg3 was not
        ' rewritten.
        Assert.Equal(sLastRun, Encrypt.Crypt("D", K3, sReg3).Substring(0, 10))
    End Sub

End Class
