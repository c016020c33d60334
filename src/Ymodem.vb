Module Ymodem

    ' Invio del file allo strumento con il protocollo Y-modem: non ancora scritto.
    Public Function YmodemTransmit() As Integer
        Return 0
    End Function

End Module
