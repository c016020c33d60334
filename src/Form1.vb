''' <summary>
''' Sends a .bin file to a connected instrument over a serial port using YMODEM, in one of two modes
''' chosen at startup. With a "port;baud;language" command-line argument the form works as terminal;
''' without one it works as host, where the user picks a port and VerificaStrumento probes the line.
''' Button3 selects the file. Button4 performs a text handshake and calls TrasmettoFile, which hands
''' off to YmodemTransmit and on success starts Timer1 to close the form a few seconds later.
''' InizioTrasmettoFile is shared state that blocks closing while a transfer runs, and End.tmp is
''' deleted at load and written on close.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Setting DeltaLog9 to False here means any parse failure in LeggiSetup also sends Form1_Load
    ''' into its host branch, which then replaces BaudRate with 38400.
    ''' </summary>
    Private Sub CaricoDefault()
        DeltaLog9 = False
        BaudRate01 = 7
        BaudRate = 115200
        Language = "ITA"
        PortCom = "COM1"
    End Sub

    ''' <summary>
    ''' Expects RigaDiComando as "port;baud;language", so "COM3;9600;ENG" gives COM3 at 9600 with
    ''' English, and fields after the third are ignored. An empty port, fewer than three fields, or
    ''' a language outside the seven accepted codes replaces every value with the defaults.
    ''' </summary>
    Private Sub LeggiSetup()
        ' legge i parametri di configurazione per la procedura
        If DeltaLog9 = False Then
            Call CaricoDefault()
            Exit Sub
        End If

        Dim words() = RigaDiComando.Split(";"c)
        If words.Length < 3 Then
            Call CaricoDefault()
            Exit Sub
        End If

        PortCom = words(0)
        If PortCom = "" Then
            Call CaricoDefault()
            Exit Sub
        End If

        ' CInt throws on non-numeric text, so "COM3;abc;ENG" only resets the speed to 115200 and
        ' keeps the port and language.
        Try
            BaudRate = CInt(words(1))

        Catch ex As Exception
            ' velocita non disponibile
            BaudRate = 115200
        End Try

        Language = words(2)
        If (Language <> "BRA") And (Language <> "POR") And (Language <> "ENG") And (Language <> "ITA") And (Language <> "TED") And (Language <> "ESP") And (Language <> "FRA") Then
            ' lingua non corretta
            Call CaricoDefault()
            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Timer1_Tick clears the flag just before it calls Me.Close, so the automatic close after a
    ''' transfer goes through while a user close during the transfer is cancelled. Because
    ''' Form1_Load deletes End.tmp, the file existing after exit shows the form was closed by a path
    ''' that was not blocked.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' se è in corso il trasferimento file non chiudo l'applicazione
        If InizioTrasmettoFile = True Then
            e.Cancel = True
        Else
            e.Cancel = False
            ' metto un file di esito positivo di trasferimento
            System.IO.File.Create(My.Application.Info.DirectoryPath & "\End.tmp").Close()
        End If
    End Sub
    Public ReadOnly Property ComponentVersion() As String
        Get
            Dim rev As System.Version = _
              System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            Return rev.Major & "." & rev.Minor & "." & _
              rev.Build & "." & rev.Revision
        End Get
    End Property
    ''' <summary>
    ''' Item(0) throws when there is no argument, and the Try turns that into host mode. LeggiSetup
    ''' runs before the mode branch because it can still reset DeltaLog9, and CaricaStringhe runs
    ''' before the first TXT_LB lookup.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' inizializzazione delle variabili globali


        VERSIONE_FIRMWARE = " [" & ComponentVersion & "] "

        RigaDiComando = ""
        DeltaLog9 = False


        Try
            RigaDiComando = My.Application.CommandLineArgs.Item(0)
            DeltaLog9 = True
        Catch ex As Exception
            RigaDiComando = ""
            DeltaLog9 = False
        End Try


        InizioTrasmettoFile = False
        Call LeggiSetup()                   ' legge le informazioni necessarie 

        Call CaricaStringhe()               ' inizializza le lingue

        If System.IO.File.Exists(My.Application.Info.DirectoryPath & "\End.tmp") Then
            ' se è presente un file di trasferimento OK lo  cancello
            System.IO.File.Delete(My.Application.Info.DirectoryPath & "\End.tmp")
        End If
        ProgressBar1.Visible = False
        ' disegno la dimensione originale della Form
        Panel3.Location = New Point(132, 53)
        Panel4.Location = New Point(132, 53)
        Panel5.Location = New Point(132, 53)
        Panel6.Location = New Point(132, 53)
        Panel7.Location = New Point(132, 53)
        ' Equal minimum and maximum sizes fix the window. The five panels share the location
        ' (132,53), so only their Visible flags decide which one shows.
        Me.ClientSize = New System.Drawing.Size(480, 230)
        Me.MinimumSize = New System.Drawing.Size(480, 230)
        Me.MaximumSize = New System.Drawing.Size(480, 230)

        Label3.Text = TXT_LB(26)
        Label2.Text = TXT_LB(27)
        Label4.Text = ""
        ' Timer1 ticks once a second but stays off until TrasmettoFile starts the countdown.
        Timer1.Interval = 1000

        Timer1.Enabled = False
        Me.Text = TXT_LB(10) & VERSIONE_FIRMWARE & " [Y-modem]"
        Panel1.Visible = True
        Panel2.Visible = True
        GroupBox1.Text = TXT_LB(3)
        GroupBox1.Visible = True
        Panel3.Visible = False
        Button1.Text = TXT_LB(23)

        Panel6.Visible = False
        Button5.Text = TXT_LB(17)

        Button7.Text = TXT_LB(11)
        Button7.Enabled = False
        Panel7.Visible = False
        Button6.Text = TXT_LB(18)

        ' The list only offers choices. xOpen reads ComboBox2.Text back with CInt, so the text
        ' must stay numeric.
        ComboBox2.Items.Add("110")
        ComboBox2.Items.Add("300")
        ComboBox2.Items.Add("1200")
        ComboBox2.Items.Add("2400")
        ComboBox2.Items.Add("4800")
        ComboBox2.Items.Add("9600")
        ComboBox2.Items.Add("19200")
        ComboBox2.Items.Add("38400")
        ComboBox2.Items.Add("57600")
        ComboBox2.Items.Add("115200")
        ComboBox2.Items.Add("230400")
        ComboBox2.Items.Add("460800")
        ComboBox2.Items.Add("921600")

        GetSerialPortNames()
        If DeltaLog9 = True Then
            ProgressBar2.Visible = False
            Label1.Text = TXT_LB(0)
            GroupBox1.Enabled = True
            Panel4.Visible = False
            Button2.Text = TXT_LB(14)
            Button2.Visible = False
            Panel5.Visible = True
            Button3.Text = TXT_LB(15)
            Button4.Text = TXT_LB(18)
            Button4.Enabled = False
            Button4.Visible = True
            Button4.BackColor = Color.AliceBlue
            ' sono io terminale , quindi procedo all'operazione richiesta
            Label1.Text = TXT_LB(9)
            ' Terminal mode sets up the port from the command-line values but does not open it
            ' here. Button4_Click opens it through xOpen before sending.
            InizializeSerialPort(PortCom, BaudRate, 0, 8, 1)
            ComboBox1.Text = PortCom


        Else
            ' sono io host, mi connetto all'oggetto remoto
            ProgressBar2.Visible = True
            Label1.Text = TXT_LB(12)
            GroupBox1.Enabled = True
            Panel4.Visible = True
            Button2.Text = TXT_LB(14)
            Button2.Visible = True
            Panel5.Visible = False
            Button3.Text = TXT_LB(15)
            Button4.Text = TXT_LB(18)
            Button4.Enabled = False

            ' Host mode ignores the parsed speed and starts at 38400 on the first entry of
            ' ComboBox1. ComboBox1 must hold at least one item after GetSerialPortNames, or
            ' Item(0) throws.
            BaudRate = 38400

            InizializeSerialPort(CStr(ComboBox1.Items.Item(0)), BaudRate, 0, 8, 1)

            ComboBox1.Text = CStr(ComboBox1.Items.Item(0))


        End If
        ' Shows whichever speed the branch settled on, which xOpen later reads back.
        ComboBox2.Text = BaudRate.ToString
    End Sub
    ''' <summary>
    ''' Returns True only when both the setup and Open succeed. Either failure shows TXT_LB(6) and
    ''' returns False with GroupBox1 still enabled, while success disables it so port and speed
    ''' can't change while the port is open.
    ''' </summary>
    Private Function xOpen() As Boolean
        ' apre la porta seriale
        Dim esito As Boolean

        esito = False
        BaudRate = CInt(ComboBox2.Text)
        PortCom = ComboBox1.Text

        Try
            InizializeSerialPort(PortCom, BaudRate, 0, 8, 1)
        Catch ex As Exception

            MsgBox(TXT_LB(6))
            GoTo Uscita
        End Try

        Try
            SerialPort1.Open()
        Catch ex As Exception

            MsgBox(TXT_LB(6))
            GoTo Uscita
        End Try

        GroupBox1.Enabled = False

        esito = True
Uscita:
        Return esito
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Button1.Click
    End Sub
    ''' <summary>
    ''' Probes the instrument in host mode by opening the port and then trying to read 15 bytes with
    ''' a one-second timeout each. A silent line therefore takes about 15 seconds before the check
    ''' runs.
    ''' </summary>
    Private Sub VerificaStrumento()
        Dim aRet(14) As Byte
        Dim j As Integer

        If xOpen() = False Then
            Exit Sub
        End If

        ProgressBar2.Value = 0
        ProgressBar2.Visible = True

        For j = 0 To 14
            aRet(j) = 0
        Next

        Cursor = Cursors.WaitCursor
        ' The bar moves 5 per read and wraps to 0 at 100, only to show activity.
        For j = 0 To 14
            If ProgressBar2.Value < 100 Then
                ProgressBar2.Value += 5
            Else
                ProgressBar2.Value = 0
            End If
            SerialPort1.ReadTimeout = 1000
            Try

                aRet(j) = CByte(SerialPort1.ReadByte())
            Catch ex As TimeoutException

            End Try
        Next


        For j = 0 To 14
            ' A 0 marks a read that timed out, and any byte other than NAK stops the check.
            If aRet(j) <> NAK Then
                If aRet(j) <> 0 Then
                    MsgBox(TXT_LB(6))
                    If SerialPort1.IsOpen Then
                        SerialPort1.Close()
                    End If
                    ' The jump skips the NAK count check, so one unexpected byte ends the probe.
                    GoTo Uscita
                End If
            Else
                FlagNak += 1
            End If
        Next

        ' FlagNak is only added to in this method, never cleared, and a total above two fails the
        ' probe. For example, 15 timeouts leave it unchanged, and with FlagNak at 0 the form moves
        ' on to the file panel.
        If FlagNak > 2 Then
            MsgBox(TXT_LB(6))
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            End If

        Else
            Panel4.Visible = False
            Panel5.Visible = True
            Label1.Text = TXT_LB(9)

        End If

Uscita:
        Cursor = Cursors.Default

    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Button2.Click

        ' verifica esistenza strumento e contestuale chiusura porta seriale
        Call VerificaStrumento()
    End Sub
    ''' <summary>
    ''' Turns two hex digit characters into their value. Digits '0' to '9' lose 48, and 'A' to 'F'
    ''' lose a further 7, so "4","F" gives 4*16+15 = 79; the And with &amp;HFF keeps the result
    ''' within 0 to 255.
    ''' </summary>
    Private Function Convert_2Ascii_ToByte(ByVal num1 As Byte, ByVal num2 As Byte) As Integer
        ' ritorna il valore numerico a partire dai due valori ASCII
        Dim valore1 As Integer
        Dim valore2 As Integer
        Dim valore3 As Integer

        valore1 = num1 - 48
        If valore1 > 9 Then
            valore1 = valore1 - 7
        End If

        valore2 = num2 - 48
        If valore2 > 9 Then
            valore2 = valore2 - 7
        End If

        valore3 = valore1 * 16 + valore2
        valore3 = valore3 And &HFF

        Convert_2Ascii_ToByte = valore3

    End Function

    ''' <summary>
    ''' soloNome gets only the name, while strFileName gets the full path that TrasmettoFile reads.
    ''' Button4 becomes usable only after a file is chosen.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Button3.Click
        ' Seleziona il filename con estensione bin
        OpenFileDialog1.Filter = "Bin files (*.bin)|*.bin"
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                soloNome = OpenFileDialog1.SafeFileName
                strFileName = OpenFileDialog1.FileName
            Catch ex As Exception
                Throw ex
            End Try
            TextBox1.Text = strFileName
            Button4.Enabled = True
            Button4.BackColor = Color.PaleGreen


        End If

    End Sub
    ''' <summary>
    ''' Sets InizioTrasmettoFile before reading the file, so closing is blocked for the whole
    ''' transfer. The flag is cleared again on each failure path.
    ''' </summary>
    Private Sub TrasmettoFile()
        Button4.Enabled = False
        Button4.Refresh()
        ProgressBar1.Visible = True
        Button6.Enabled = False

        InizioTrasmettoFile = True

        Try
            fileReader = My.Computer.FileSystem.ReadAllBytes(strFileName)
        Catch ex As Exception
            ' a file that can't be read ends like a failed transfer
            InizioTrasmettoFile = False
            TextBox1.Text = TXT_LB(5)
            Button4.Enabled = True
            Exit Sub
        End Try
        lunghezza_fileReader = fileReader.Length
        ProgressBar1.Minimum = 0

        ' An empty file gets a maximum of 100 instead of its zero length.
        If lunghezza_fileReader > 0 Then
            ProgressBar1.Maximum = lunghezza_fileReader
        Else
            ProgressBar1.Maximum = 100

        End If


        ' A positive YmodemTransmit result counts as success. With Pausa at 5 and one-second
        ' ticks, Timer1 reaches 1 on its fourth tick, about four seconds later, and closes the
        ' form; any other result clears the flag so the user can retry.
        If YmodemTransmit() > 0 Then
            Label1.Text = TXT_LB(4) & vbCrLf

            ProgressBar1.Value = 0
            Pausa = 5


            Timer1.Enabled = True
            Cursor = Cursors.WaitCursor
            Panel5.Enabled = False

        Else
            InizioTrasmettoFile = False
            TextBox1.Text = TXT_LB(5)
            Panel5.Enabled = True


        End If
        ' Button4 is enabled again on both outcomes.
        Button4.Enabled = True
        Button4.Refresh()


    End Sub

    ''' <summary>
    ''' In terminal mode the port is opened here, while in host mode VerificaStrumento has already
    ''' opened it.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' memorizza sull'oggetto e chiude la sessione
        Dim vRisposta As String
        If DeltaLog9 = True Then
            ' prima apro la porta seriale
            If xOpen() = False Then Exit Sub
        End If

        vRisposta = ""

        ' se lo strumento è già in stato di attesa, evito la fase di inserimento password
        SerialPort1.DiscardInBuffer()
        ' ReadTo below gives up when no "r" arrives within 7 seconds.
        SerialPort1.ReadTimeout = 7000

        Threading.Thread.Sleep(500)
        ' Whatever arrived in the half second is checked for "C", the character a YMODEM receiver
        ' sends while waiting for a transfer. If it is present, the handshake below is skipped.
        vRisposta = SerialPort1.ReadExisting()

        If vRisposta.Contains("C") = True Then
            ' quindi già in override
            ' devo uscire direttamente

        Else


            ' Otherwise the instrument is woken with "######" and its reply up to an "r" is
            ' awaited. Leftovers are then drained and "X" is sent, with a half-second pause before
            ' the transfer.
            Threading.Thread.Sleep(50)
            SerialPort1.Write("######")
            Threading.Thread.Sleep(50)
            Try
                vRisposta = SerialPort1.ReadTo("r")
            Catch te As TimeoutException
                ' lo strumento non risponde
                MsgBox(TXT_LB(6))
                Exit Sub
            End Try
            SerialPort1.ReadExisting()

            SerialPort1.Write("X")

            Threading.Thread.Sleep(500)


        End If

        ' Both branches end in TrasmettoFile, so FlagNak does not change whether the file is sent.
        If FlagNak = 0 Then
            SerialPort1.DiscardInBuffer()
            SerialPort1.ReadTimeout = 7000
            Try

            Catch te As TimeoutException

                MsgBox(te.ToString)
                Exit Sub
            End Try

            Call TrasmettoFile()


        Else
            Call TrasmettoFile()

        End If


    End Sub

    ''' <summary>
    ''' Button7 is enabled only by Button5_Click in this form. It swaps Panel5 for Panel7 and shows
    ''' TXT_LB(20).
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Button7.Click
        ' solo una nuova spedizione se ha gia spedito OK
        Panel5.Visible = False
        Panel7.Visible = True
        Label1.Text = TXT_LB(20)


    End Sub

    ''' <summary>
    ''' Writes UPDATE_FIRMWARE_ followed by CodTipoProgrammaFile and CRLF to the open port, then
    ''' enables Button7.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ' aggiorna il firmware

        SerialPort1.Write("UPDATE_FIRMWARE_" & CodTipoProgrammaFile & vbCrLf)

        Cursor = Cursors.Default
        TextBox2.Text = TXT_LB(7)
        Label1.Text = TXT_LB(19)
        Button7.Enabled = True

    End Sub

    ''' <summary>
    ''' Sends strFileName again without repeating the handshake in Button4_Click.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ' invio Nuovo file
        Call TrasmettoFile()


    End Sub

    ''' <summary>
    ''' Counts Pausa down once per second. At 1 it closes the port, clears InizioTrasmettoFile so
    ''' FormClosing does not cancel, and closes the form; if Pausa starts at 0, the decrement is
    ''' skipped and the close never fires.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Pausa > 0 Then
            Pausa = Pausa - 1
        End If
        If Pausa = 1 Then
            Cursor = Cursors.Default
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            End If
            ' cancello tutto 
            Panel6.Visible = False
            Panel7.Visible = False
            GroupBox1.Visible = False


            Label1.Text = TXT_LB(21)
            InizioTrasmettoFile = False
            Me.Close()
        End If

    End Sub
End Class
