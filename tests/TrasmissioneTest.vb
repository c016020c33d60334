<TestFixture>
Public Class TrasmissioneTest

    <TearDown>
    Public Sub Chiudi()
        Global.Firmware_Loader.My.MyProject.Forms.Form1 = Nothing
    End Sub

    ' Opens the window on the port, chooses a file of that many bytes as Button3 does, and presses
    ' Send; returns what the file holds.
    Private Shared Function Invia(porta As String, lunghezza As Integer) As Byte()
        Dim dati(lunghezza - 1) As Byte
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "prova" & lunghezza & ".bin")

        Call New Random(lunghezza).NextBytes(dati)
        IO.File.WriteAllBytes(file, dati)
        Avvia(porta & ";115200;ENG")
        strFileName = file
        soloNome = IO.Path.GetFileName(file)
        Finestra.Button4.Enabled = True
        Finestra.Button4.PerformClick()
        Return dati
    End Function

    Private Shared Function Ricevuto(lunghezza As Integer) As Byte()
        Return IO.File.ReadAllBytes(IO.Path.Combine(Strumenti.Ricevuti, "prova" & lunghezza & ".bin"))
    End Function

    ' The send job: the file reaches the instrument byte for byte (an empty one as a batch with no
    ' data block), the window reports success and its closing timer runs.
    <TestCase(3000)>
    <TestCase(0)>
    Public Sub IlFileArrivaAlloStrumento(lunghezza As Integer)
        Dim dati = Invia("/dev/ttyUSB80", lunghezza)

        Assert.AreEqual(dati, Ricevuto(lunghezza))
        Assert.AreEqual(TXT_LB(4) & vbCrLf, Finestra.Label1.Text)
        Assert.IsTrue(Finestra.Timer1.Enabled)
    End Sub

    ' An instrument already waiting sends "C", and Button4 goes straight to the transfer.
    <Test>
    Public Sub LoStrumentoGiaInAttesaRiceveIlFile()
        Dim dati = Invia("/dev/ttyUSB81", 2000)

        Assert.AreEqual(dati, Ricevuto(2000))
        Assert.AreEqual(TXT_LB(4) & vbCrLf, Finestra.Label1.Text)
    End Sub

    ' A file over the instrument's flash is cancelled with two CAN bytes: the window shows the
    ' failure and lets the user try again.
    <Test>
    Public Sub UnFileOltreLaFlashVieneRifiutato()
        Invia("/dev/ttyUSB80", 9000)

        Assert.AreEqual(TXT_LB(5), Finestra.TextBox1.Text)
        Assert.IsFalse(InizioTrasmettoFile)
    End Sub

    ' A file that can no longer be read when Send is pressed fails the same way.
    <Test>
    Public Sub UnFileIlleggibileFallisce()
        Avvia("/dev/ttyUSB81;115200;ENG")
        strFileName = IO.Path.Combine(Strumenti.Ricevuti, "assente.bin")
        Finestra.Button4.Enabled = True
        Finestra.Button4.PerformClick()

        Assert.AreEqual(TXT_LB(5), Finestra.TextBox1.Text)
        Assert.IsFalse(InizioTrasmettoFile)
    End Sub

    ' An instrument that is off never answers the password: Send gives up with a message rather
    ' than waiting for ever (after 20 s the port goes away, so that a wait for ever fails).
    <Test>
    Public Sub UnoStrumentoSpentoNonBloccaLaFinestra()
        Dim messaggi = 0
        Dim chiudi As New Timer With {.Interval = 200, .Enabled = True}

        AddHandler chiudi.Tick, Sub()
                                    Dim messaggio = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f IsNot Finestra)
                                    If messaggio IsNot Nothing Then
                                        messaggi += 1
                                        messaggio.Close()
                                    End If
                                End Sub
        Using New Threading.Timer(Sub() Strumenti.Spento.Kill(), Nothing, 20000, Threading.Timeout.Infinite)
            Invia("/dev/ttyUSB82", 100)
        End Using
        chiudi.Dispose()

        Assert.AreEqual(1, messaggi)
    End Sub

End Class
