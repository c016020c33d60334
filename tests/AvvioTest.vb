<TestFixture>
Public Class AvvioTest

    <TearDown>
    Public Sub Chiudi()
        Global.Firmware_Loader.My.MyProject.Forms.Form1 = Nothing
    End Sub

    ' The start job: the window opens in the argument's language and speed, lists the machine's
    ' ports, and writes End.tmp beside the program when it closes.
    <Test>
    Public Sub LaFinestraSiApreSecondoLArgomento()
        Dim finestra = Avvia("/dev/ttyUSB80;57600;ENG")
        Dim fine = Global.Firmware_Loader.My.MyProject.Application.Info.DirectoryPath & "\End.tmp"

        Assert.AreEqual("Firmware Loader [" & GetType(Form1).Assembly.GetName().Version.ToString() & "]  [Y-modem]", finestra.Text)
        Assert.AreEqual("Select the firmware file and send it", finestra.Label1.Text)
        Assert.AreEqual("57600", finestra.ComboBox2.Text)
        Assert.AreEqual(IO.Ports.SerialPort.GetPortNames(), finestra.ComboBox1.Items)
        Assert.AreEqual("/dev/ttyUSB80", finestra.ComboBox1.Text)
        Assert.IsFalse(IO.File.Exists(fine))
        finestra.Close()
        Assert.IsTrue(IO.File.Exists(fine))
    End Sub

    ' LeggiSetup's rules on the argument "port;speed;language"; the defaults start the window as
    ' host, at 38400.
    <TestCase(Nothing, "COM1", 38400, "ITA")>
    <TestCase("COM3;9600", "COM1", 38400, "ITA")>
    <TestCase(";9600;ENG", "COM1", 38400, "ITA")>
    <TestCase("COM3;fast;ENG", "COM3", 115200, "ENG")>
    <TestCase("COM3;9600;XXX", "COM1", 38400, "ITA")>
    Public Sub LArgomentoDecidePortaVelocitaELingua(argomento As String, porta As String, velocita As Integer, lingua As String)
        Avvia(argomento)

        Assert.AreEqual(porta, PortCom)
        Assert.AreEqual(velocita, BaudRate)
        Assert.AreEqual(lingua, Language)
    End Sub

End Class
