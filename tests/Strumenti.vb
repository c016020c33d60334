''' <summary>
''' Starts the instrument's stand-in (stubs/) for the whole run: asleep on /dev/ttyUSB80 and
''' already waiting for a file on /dev/ttyUSB81, both with a flash of 8192 bytes, writing what they
''' receive into Ricevuti; /dev/ttyUSB82 is an instrument that is off, a port that never answers.
''' They must run before the window lists the ports.
''' </summary>
<SetUpFixture>
Public Class Strumenti

    Friend Shared ReadOnly Ricevuti As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly avviati As New List(Of Process)
    Friend Shared Spento As Process

    <OneTimeSetUp>
    Public Sub Avvia()
        IO.Directory.CreateDirectory(Ricevuti)
        AvviaStrumento("/dev/ttyUSB80")
        AvviaStrumento("/dev/ttyUSB81", "--waiting")
        Spento = Process.Start("socat", "pty,rawer,link=/dev/ttyUSB82 pty,rawer")
        Do Until IO.File.Exists("/dev/ttyUSB82")
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    Private Sub AvviaStrumento(porta As String, Optional stato As String = "")
        Dim programma = IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "stubs", "bin", "Debug", "net48", "Instrument.exe")
        Dim strumento = Process.Start(New ProcessStartInfo("mono", String.Join(" ", programma, porta, Ricevuti, stato, "--flash 8192")) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})

        ' its first line comes once the port is open
        strumento.StandardOutput.ReadLine()
        avviati.Add(strumento)
    End Sub

    <OneTimeTearDown>
    Public Sub Ferma()
        For Each strumento In avviati
            strumento.StandardInput.Close()
            strumento.WaitForExit()
        Next
        Spento.Kill()
        IO.File.Delete("/dev/ttyUSB82")
    End Sub

End Class
