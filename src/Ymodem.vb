Module Ymodem

    ' caratteri di controllo del protocollo Y-modem
    Private Const SOH As Byte = 1
    Private Const STX As Byte = 2
    Private Const EOT As Byte = 4
    Private Const ACK As Byte = 6
    Friend Const NAK As Byte = 21
    Private Const CAN As Byte = 24
    Private Const RICHIESTA_CRC As Byte = 67        ' "C"
    ' quante volte un blocco rifiutato con NAK viene rispedito
    Private Const MAX_TENTATIVI As Integer = 5

    ''' <summary>
    ''' Sends fileReader (lunghezza_fileReader bytes, named soloNome) over SerialPort1 as a one-file
    ''' Y-modem batch in CRC-16 mode. Returns 1 once the instrument has acknowledged the end of the
    ''' batch, 0 when it cancels, stops answering or keeps refusing a block.
    ''' </summary>
    Public Function YmodemTransmit() As Integer
        Dim intestazione(127) As Byte
        Dim blocco(1023) As Byte
        Dim nome() As Byte
        Dim inviati As Integer
        Dim numero As Integer
        Dim quanti As Integer
        Dim j As Integer
        Dim esito As Integer

        esito = 0
        Try
            ' blocco 0: nome del file, NUL, lunghezza in decimale
            nome = Text.Encoding.ASCII.GetBytes(soloNome & Chr(0) & lunghezza_fileReader.ToString)
            Array.Copy(nome, intestazione, Math.Min(nome.Length, 128))
            If Risposta(RICHIESTA_CRC) <> RICHIESTA_CRC Then GoTo Uscita
            If InviaBlocco(SOH, 0, intestazione) = False Then GoTo Uscita
            If Risposta(RICHIESTA_CRC) <> RICHIESTA_CRC Then GoTo Uscita

            ' dati in blocchi da 1024 byte, l'ultimo completato con 1Ah
            inviati = 0
            numero = 1
            Do While inviati < lunghezza_fileReader
                quanti = Math.Min(1024, lunghezza_fileReader - inviati)
                Array.Copy(fileReader, inviati, blocco, 0, quanti)
                For j = quanti To 1023
                    blocco(j) = &H1A
                Next
                If InviaBlocco(STX, numero, blocco) = False Then GoTo Uscita
                inviati += quanti
                numero += 1
                Form1.ProgressBar1.Value = inviati
                Form1.ProgressBar1.Refresh()
            Loop

            ' fine file: EOT ripetuto finché lo strumento risponde ACK
            If Spedisci(New Byte() {EOT}) = False Then GoTo Uscita

            ' blocco 0 vuoto: fine della sessione
            Array.Clear(intestazione, 0, 128)
            If Risposta(RICHIESTA_CRC) <> RICHIESTA_CRC Then GoTo Uscita
            If InviaBlocco(SOH, 0, intestazione) = False Then GoTo Uscita
            esito = 1
        Catch ex As Exception
            esito = 0
        End Try
Uscita:
        Return esito
    End Function

    ' Compone un blocco (SOH per 128 byte, STX per 1024) con numero, complemento e CRC-16.
    Private Function InviaBlocco(ByVal tipo As Byte, ByVal numero As Integer, ByVal dati() As Byte) As Boolean
        Dim pacchetto(dati.Length + 4) As Byte
        Dim crc As Integer

        pacchetto(0) = tipo
        pacchetto(1) = CByte(numero And &HFF)
        pacchetto(2) = CByte(255 - pacchetto(1))
        dati.CopyTo(pacchetto, 3)
        crc = Crc16(dati)
        pacchetto(dati.Length + 3) = CByte(crc >> 8)
        pacchetto(dati.Length + 4) = CByte(crc And &HFF)
        Return Spedisci(pacchetto)
    End Function

    ' Scrive il pacchetto e lo ripete su NAK; True quando lo strumento risponde ACK.
    Private Function Spedisci(ByVal pacchetto() As Byte) As Boolean
        Dim tentativi As Integer
        Dim esito As Integer

        For tentativi = 1 To MAX_TENTATIVI
            SerialPort1.Write(pacchetto, 0, pacchetto.Length)
            esito = Risposta(ACK, NAK)
            If esito <> NAK Then
                Return esito = ACK
            End If
        Next
        Return False
    End Function

    ' Legge dallo strumento fino a uno dei caratteri attesi e lo restituisce, saltando gli altri;
    ' CAN quando ne arrivano due di seguito (annullato), -1 quando non risponde entro ReadTimeout.
    Private Function Risposta(ByVal ParamArray attesi() As Byte) As Integer
        Dim carattere As Integer
        Dim precedente As Integer

        precedente = -1
        Do
            Try
                carattere = SerialPort1.ReadByte()
            Catch ex As TimeoutException
                Return -1
            End Try
            If carattere = CAN And precedente = CAN Then Return CAN
            If Array.IndexOf(attesi, CByte(carattere)) >= 0 Then Return carattere
            precedente = carattere
        Loop
    End Function

    ' CRC-16 CCITT (polinomio 1021h, valore iniziale 0) usato dai blocchi Y-modem.
    Private Function Crc16(ByVal dati() As Byte) As Integer
        Dim crc As Integer
        Dim bit As Integer

        crc = 0
        For Each b As Byte In dati
            crc = crc Xor (CInt(b) << 8)
            For bit = 1 To 8
                If (crc And &H8000) <> 0 Then
                    crc = ((crc << 1) Xor &H1021) And &HFFFF
                Else
                    crc = (crc << 1) And &HFFFF
                End If
            Next
        Next
        Return crc
    End Function

End Module
