''' <summary>
''' Starts the instrument's stand-in (stubs/) for the whole run: asleep on /dev/ttyUSB80 and
''' already waiting for a file on /dev/ttyUSB81, both with a flash of 8192 bytes, writing what they
''' receive into Ricevuti. They must run before the window lists the ports.
''' </summary>
<SetUpFixture>
Public Class Strumenti

    Friend Shared ReadOnly Ricevuti As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Private ReadOnly avviati As New List(Of Process)

    <OneTimeSetUp>
    Public Sub Avvia()
        IO.Directory.CreateDirectory(Ricevuti)
        AvviaStrumento("/dev/ttyUSB80")
        AvviaStrumento("/dev/ttyUSB81", "--waiting")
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
    End Sub

End Class
