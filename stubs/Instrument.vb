' Stand-in for the instrument that Firmware Loader programs. The instrument is a device that can't
' be had here: this console program plays its side of Form1's serial dialogue on a pty pair made by
' socat, so that the program's send job runs end to end. It is not the instrument's firmware.
'
'   mono Instrument.exe PORT FOLDER [--waiting] [--flash BYTES]
'
' PORT is the name the program opens (a /dev/ttyUSB name, which Mono lists as a serial port),
' FOLDER the place for the files received. Asleep, the default, it answers the password "######"
' with a prompt and starts receiving on "X"; --waiting starts it already receiving. Receiving, it
' sends "C" every 0.4 s until block 0 comes, so that Button4's 500 ms look finds it. Files longer
' than the flash size (--flash, 1048576 bytes by default) are refused with two CAN bytes.
' It stops when its standard input closes (Ctrl+D) or on Ctrl+C.
Module Instrument

    Private Const SOH As Integer = 1
    Private Const STX As Integer = 2
    Private Const EOT As Integer = 4
    Private Const ACK As Byte = 6
    Private Const NAK As Byte = 21
    Private Const CAN As Byte = 24

    Private porta As IO.Ports.SerialPort
    Private cartella As String
    Private flash As Integer = 1048576

    Sub Main(ByVal args() As String)
        Dim lato = IO.Path.Combine(IO.Path.GetTempPath(), "instrument" & Process.GetCurrentProcess().Id)
        Dim socat = Process.Start("socat", "pty,rawer,link=" & args(0) & " pty,rawer,link=" & lato)
        Dim inAttesa = args.Contains("--waiting")

        cartella = args(1)
        If args.Contains("--flash") Then flash = CInt(args(Array.IndexOf(args, "--flash") + 1))
        Do Until IO.File.Exists(args(0)) AndAlso IO.File.Exists(lato)
            Threading.Thread.Sleep(50)
        Loop
        porta = New IO.Ports.SerialPort(lato, 115200)
        porta.Open()
        Dim fine As New Threading.Thread(Sub()
                                             Console.In.ReadToEnd()
                                             socat.Kill()
                                             IO.File.Delete(args(0))
                                             IO.File.Delete(lato)
                                             Environment.Exit(0)
                                         End Sub)
        fine.IsBackground = True
        fine.Start()
        Console.WriteLine("instrument on " & args(0))

        Do
            If Not inAttesa Then Sveglia()
            Try
                Ricevi()
            Catch ex As Exception
                ' a block cut short or a block 0 that can't be read: back to sleep
            End Try
            inAttesa = False
        Loop
    End Sub

    ' Asleep: answers the password with a prompt, then waits for the command "X".
    Private Sub Sveglia()
        Dim testo = ""

        Do Until testo.EndsWith("######")
            testo &= ChrW(LeggiByte(IO.Ports.SerialPort.InfiniteTimeout))
        Loop
        porta.Write("ready" & vbCrLf)
        Do Until LeggiByte(IO.Ports.SerialPort.InfiniteTimeout) = AscW("X")
        Loop
    End Sub

    ' Receives one Y-modem batch and writes its file into the folder; returns on the end of the
    ' batch, on a refused file, or when the sender stops.
    Private Sub Ricevi()
        Dim dati As New IO.MemoryStream
        Dim nome = ""
        Dim lunghezza As Integer
        Dim atteso = 0
        Dim fineDati = 0

        Do
            Dim tipo = LeggiByte(If(atteso = 0, 400, 10000))
            If tipo = -1 AndAlso atteso = 0 Then
                porta.Write("C")
            ElseIf tipo = -1 Then
                Return
            ElseIf tipo = EOT Then
                fineDati += 1
                If fineDati = 1 Then
                    Scrivi(NAK)
                Else
                    Scrivi(ACK)
                    porta.Write("C")
                    atteso = 0
                End If
            ElseIf tipo = SOH OrElse tipo = STX Then
                Dim blocco(If(tipo = SOH, 128, 1024) + 3) As Byte
                For i = 0 To blocco.Length - 1
                    blocco(i) = CByte(LeggiByte(1000))
                Next
                If blocco(0) <> (atteso And 255) OrElse blocco(1) <> 255 - blocco(0) OrElse Crc(blocco) <> 0 Then
                    Scrivi(NAK)
                ElseIf atteso > 0 Then
                    dati.Write(blocco, 2, blocco.Length - 4)
                    Scrivi(ACK)
                    atteso += 1
                ElseIf fineDati > 0 Then
                    ' the empty block 0 ends the batch
                    Dim contenuto = dati.ToArray()
                    ReDim Preserve contenuto(lunghezza - 1)
                    IO.File.WriteAllBytes(IO.Path.Combine(cartella, nome), contenuto)
                    Console.WriteLine("received " & nome & " " & lunghezza)
                    Scrivi(ACK)
                    Return
                Else
                    Dim campi = Text.Encoding.ASCII.GetString(blocco, 2, 128).Split(ChrW(0), " "c)
                    nome = campi(0)
                    lunghezza = CInt(campi(1))
                    If lunghezza > flash Then
                        Console.WriteLine("refused " & nome & " " & lunghezza & ", over the flash size " & flash)
                        Scrivi(CAN)
                        Scrivi(CAN)
                        Return
                    End If
                    Scrivi(ACK)
                    porta.Write("C")
                    atteso = 1
                End If
            End If
        Loop
    End Sub

    ' One byte from the program, or -1 when none comes within the time given in milliseconds.
    Private Function LeggiByte(ByVal millisecondi As Integer) As Integer
        porta.ReadTimeout = millisecondi
        Try
            Return porta.ReadByte()
        Catch ex As TimeoutException
            Return -1
        End Try
    End Function

    Private Sub Scrivi(ByVal carattere As Byte)
        porta.Write(New Byte() {carattere}, 0, 1)
    End Sub

    ' CRC-16 (polynomial 1021h) of a block's data and CRC bytes, which is 0 for a sound block.
    Private Function Crc(ByVal blocco() As Byte) As Integer
        Dim valore = 0

        For i = 2 To blocco.Length - 1
            Dim x = ((valore >> 8) Xor blocco(i)) And &HFF
            x = x Xor (x >> 4)
            valore = ((valore << 8) Xor (x << 12) Xor (x << 5) Xor x) And &HFFFF
        Next
        Return valore
    End Function

End Module
