''' <summary>
''' Holds the program's shared settings and transfer state as module-level fields, and prepares the
''' interface texts and the serial port. CaricaStringhe picks one of seven languages from Language
''' and hands nineteen texts to Carica, which spreads them over fixed slots of TXT_LB. TXT_LB
''' reflects Language only as it was at the last call, so CaricaStringhe must run again after
''' Language changes. GetSerialPortNames fills Form1's port list, and InizializeSerialPort
''' reconfigures the single SerialPort1 that the Y-modem sender reads and writes.
''' </summary>
Module Module1

    ' impostazioni lette dalla riga di comando "porta;velocità;lingua"
    Public DeltaLog9 As Boolean
    Public BaudRate01 As Integer
    Public BaudRate As Integer
    Public Language As String
    Public PortCom As String
    Public RigaDiComando As String

    ' stato del trasferimento
    Public InizioTrasmettoFile As Boolean
    Public VERSIONE_FIRMWARE As String
    Public FlagNak As Integer
    ''' <summary>
    ''' Y-modem block 0 carries this name, then a NUL, then the decimal length, all cut at 128
    ''' bytes, so a very long name can push the length out of the header.
    ''' </summary>
    Public soloNome As String
    Public strFileName As String
    Public fileReader As Byte()
    ''' <summary>
    ''' YmodemTransmit announces this count in block 0 and sends that many bytes of fileReader; a
    ''' count larger than the array makes the copy throw, and the send returns 0.
    ''' </summary>
    Public lunghezza_fileReader As Integer
    Public Pausa As Integer
    Public CodTipoProgrammaFile As String

    ' testi dell'interfaccia nella lingua scelta
    Public TXT_LB(27) As String

    ''' <summary>
    ''' Created with the module, so it exists before InizializeSerialPort configures it; typed as
    ''' PortaSeriale so calls through it reach the non-blocking ReadExisting.
    ''' </summary>
    Public SerialPort1 As New PortaSeriale

    ''' <summary>
    ''' Fills TXT_LB in the language held in Language; a code outside the seven gives Italian.
    ''' </summary>
    Public Sub CaricaStringhe()
        ' Any value other than the six codes, Nothing included, falls to Case Else and loads
        ' Italian.
        Select Case Language
            Case "ENG"
                Carica("Firmware update", "Serial port", "Transfer completed", "Transfer failed",
                       "The serial port can't be opened or the instrument doesn't answer",
                       "Firmware update started", "Select the firmware file and send it", "Firmware Loader",
                       "New send", "Connect the instrument and verify it", "Verify", "Choose file",
                       "Update firmware", "Send", "Send a new file", "Done, closing", "Connect", "Speed", "Port")
            Case "TED"
                Carica("Firmware-Aktualisierung", "Serielle Schnittstelle", "Übertragung abgeschlossen",
                       "Übertragung fehlgeschlagen",
                       "Die serielle Schnittstelle lässt sich nicht öffnen oder das Gerät antwortet nicht",
                       "Firmware-Aktualisierung gestartet", "Firmware-Datei auswählen und senden", "Firmware Loader",
                       "Neu senden", "Gerät anschließen und prüfen", "Prüfen", "Datei wählen",
                       "Firmware aktualisieren", "Senden", "Neue Datei senden", "Fertig, wird geschlossen",
                       "Verbinden", "Baudrate", "Anschluss")
            Case "FRA"
                Carica("Mise à jour du firmware", "Port série", "Transfert terminé", "Échec du transfert",
                       "Impossible d'ouvrir le port série ou l'instrument ne répond pas",
                       "Mise à jour du firmware lancée", "Choisir le firmware et l'envoyer",
                       "Firmware Loader", "Nouvel envoi", "Connecter l'instrument et le vérifier", "Vérifier",
                       "Choisir fichier", "Mettre à jour", "Envoyer", "Envoyer un nouveau fichier",
                       "Terminé, fermeture", "Connecter", "Vitesse", "Port")
            Case "ESP"
                Carica("Actualización del firmware", "Puerto serie", "Transferencia completada",
                       "Error en la transferencia",
                       "No se puede abrir el puerto serie o el instrumento no responde",
                       "Actualización del firmware iniciada", "Elija el archivo firmware y envíelo",
                       "Firmware Loader", "Nuevo envío", "Conecte el instrumento y verifíquelo", "Verificar",
                       "Elegir archivo", "Actualizar firmware", "Enviar", "Enviar un archivo nuevo",
                       "Hecho, cerrando", "Conectar", "Velocidad", "Puerto")
            Case "POR"
                Carica("Atualização do firmware", "Porta série", "Transferência concluída",
                       "Falha na transferência",
                       "Não é possível abrir a porta série ou o instrumento não responde",
                       "Atualização do firmware iniciada", "Escolha o ficheiro firmware e envie-o",
                       "Firmware Loader", "Novo envio", "Ligue o instrumento e verifique-o", "Verificar",
                       "Escolher ficheiro", "Atualizar firmware", "Enviar", "Enviar um novo ficheiro",
                       "Concluído, a fechar", "Ligar", "Velocidade", "Porta")
            Case "BRA"
                Carica("Atualização do firmware", "Porta serial", "Transferência concluída",
                       "Falha na transferência",
                       "Não é possível abrir a porta serial ou o instrumento não responde",
                       "Atualização do firmware iniciada", "Escolha o arquivo firmware e envie-o",
                       "Firmware Loader", "Novo envio", "Conecte o instrumento e verifique-o", "Verificar",
                       "Escolher arquivo", "Atualizar firmware", "Enviar", "Enviar um novo arquivo",
                       "Concluído, fechando", "Conectar", "Velocidade", "Porta")
            Case Else
                Carica("Aggiornamento firmware", "Porta seriale", "Trasferimento completato",
                       "Trasferimento non riuscito",
                       "Impossibile aprire la porta seriale o lo strumento non risponde",
                       "Aggiornamento firmware avviato", "Scegliere il file firmware e inviarlo",
                       "Firmware Loader", "Nuovo invio", "Collegare lo strumento e verificarlo", "Verifica",
                       "Scegli file", "Aggiorna firmware", "Invia", "Inviare un nuovo file",
                       "Fatto, chiusura in corso", "Connetti", "Velocità", "Porta")
        End Select
        ' l'avvio dell'aggiornamento compare sia nel riquadro che nel titolo
        TXT_LB(19) = TXT_LB(7)
    End Sub

    ' assegna i testi, nell'ordine, agli indici usati dall'interfaccia
    Private Sub Carica(ByVal ParamArray testi() As String)
        ' The nth text goes to slot indici(n): the sixth text, "Firmware update started" in
        ' English, lands in TXT_LB(7), which CaricaStringhe then copies to slot 19. Slots 1, 2, 8,
        ' 13, 16, 22, 24 and 25 are not written here.
        Dim indici() As Integer = {0, 3, 4, 5, 6, 7, 9, 10, 11, 12, 14, 15, 17, 18, 20, 21, 23, 26, 27}
        Dim i As Integer

        ' Callers must pass at least nineteen texts or testi(i) throws IndexOutOfRangeException;
        ' any extra texts are ignored.
        For i = 0 To indici.Length - 1
            TXT_LB(indici(i)) = testi(i)
        Next
    End Sub

    ''' <summary>
    ''' Fills the port box with the serial ports of this machine.
    ''' </summary>
    Public Sub GetSerialPortNames()
        ' Clearing first keeps repeated calls from listing a port twice.
        Form1.ComboBox1.Items.Clear()
        For Each nome As String In IO.Ports.SerialPort.GetPortNames()
            Form1.ComboBox1.Items.Add(nome)
        Next
    End Sub

    ''' <summary>
    ''' Sets SerialPort1 to the port and line settings given, closing it first when a failed send
    ''' left it open.
    ''' </summary>
    Public Sub InizializeSerialPort(ByVal porta As String, ByVal velocita As Integer, ByVal parita As Integer,
                                    ByVal bitDati As Integer, ByVal bitStop As Integer)
        ' Setting PortName on an open SerialPort throws InvalidOperationException, so the port is
        ' closed before anything is set.
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
        End If
        SerialPort1.PortName = porta
        SerialPort1.BaudRate = velocita
        ' The integer is cast straight to the enum, e.g. 0 gives Parity.None and 2 gives
        ' Parity.Even.
        SerialPort1.Parity = CType(parita, IO.Ports.Parity)
        SerialPort1.DataBits = bitDati
        ' 1 gives StopBits.One; 0 would be StopBits.None, which SerialPort rejects with
        ' ArgumentOutOfRangeException.
        SerialPort1.StopBits = CType(bitStop, IO.Ports.StopBits)
    End Sub

End Module

''' <summary>
''' The serial port, whose ReadExisting returns at once when nothing has arrived, as it does on the
''' .NET Framework: Mono's waits for the next byte, or forever with an infinite ReadTimeout.
''' </summary>
Public Class PortaSeriale
    Inherits IO.Ports.SerialPort

    ''' <summary>
    ''' Shadows, not Overrides: only a call through a PortaSeriale reference such as SerialPort1
    ''' gets this version, while a call through an IO.Ports.SerialPort reference runs the base
    ''' method.
    ''' </summary>
    Public Shadows Function ReadExisting() As String
        ' With nothing buffered the empty string comes back at once, so a caller can poll in a
        ' loop without waiting on ReadTimeout.
        If BytesToRead = 0 Then
            Return ""
        End If
        Return MyBase.ReadExisting()
    End Function

End Class
