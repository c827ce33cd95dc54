''' <summary>
''' Acts as a Modbus RTU master over a clsSeriale, reading holding registers with function 3 and
''' writing them with function 16. Both public calls build the request bytes and hand them to
''' Scambia. Scambia appends the CRC and writes the request, then reads a five-byte head and checks
''' the slave address and function code. It then reads the rest of the reply and checks the CRC. A
''' mismatch, a short reply or a timeout yields Nothing, so callers only see True or False. The
''' shared helpers compute the standard Modbus CRC-16: it starts at FFFF and uses the reflected
''' polynomial A001.
''' </summary>
Public Class clsModbus
    Public Indirizzo As Integer
    ''' <summary>
    ''' Milliseconds, applied separately to each of the two reads in Scambia, so a full reply may
    ''' take up to twice this.
    ''' </summary>
    Public Timeout As Integer = 300
    Private ReadOnly com As clsSeriale

    Public Sub New(seriale As clsSeriale, indirizzo As Integer)
        com = seriale
        Me.Indirizzo = indirizzo
    End Sub

    Public Shared Function Crc16(dati() As Byte, n As Integer) As Integer
        Dim crc = &HFFFF
        For i = 0 To n - 1
            crc = crc Xor dati(i)
            For b = 1 To 8
                crc = If((crc And 1) <> 0, (crc >> 1) Xor &HA001, crc >> 1)
            Next
        Next
        Return crc
    End Function

    Public Shared Sub AggiungiCrc(dati As List(Of Byte))
        Dim crc = Crc16(dati.ToArray(), dati.Count)
        dati.Add(crc And &HFF)
        ' The low CRC byte goes first, as Modbus RTU sends it; CrcValido reads the last two bytes
        ' back in the same order.
        dati.Add(crc >> 8)
    End Sub

    Public Shared Function CrcValido(dati() As Byte, n As Integer) As Boolean
        ' n counts the whole frame including its two CRC bytes, so it must be at least 2.
        Return Crc16(dati, n - 2) = (dati(n - 2) Or (CInt(dati(n - 1)) << 8))
    End Function

    ' Invia la richiesta con il CRC e restituisce la risposta valida, o Nothing.
    Private Function Scambia(richiesta As List(Of Byte), lunghezza As Integer) As Byte()
        AggiungiCrc(richiesta)
        com.Scrivi(richiesta.ToArray())
        Dim risposta = com.Leggi(5, Timeout)
        ' An exception reply sets the top bit of the function code (3 becomes 83h), so it fails
        ' this check and gives Nothing.
        If risposta.Length < 5 OrElse risposta(0) <> Indirizzo OrElse risposta(1) <> richiesta(1) Then Return Nothing
        risposta = risposta.Concat(com.Leggi(lunghezza - 5, Timeout)).ToArray()
        If risposta.Length < lunghezza Then Return Nothing
        If Not CrcValido(risposta, lunghezza) Then Return Nothing
        Return risposta
    End Function

    Public Function LeggiRegistri(inizio As Integer, quanti As Integer, ByRef valori() As Integer) As Boolean
        ' The register count is sent as a single low byte. The expected reply is address,
        ' function, byte count, two bytes per register and two CRC bytes, so 6 registers give 17
        ' bytes.
        Dim risposta = Scambia(New List(Of Byte) From {Indirizzo, 3, inizio >> 8, inizio And &HFF, 0, quanti}, 5 + 2 * quanti)
        If risposta Is Nothing Then Return False
        ReDim valori(quanti - 1)
        For i = 0 To quanti - 1
            ' Register values are big-endian and start after the three head bytes: register i sits
            ' at offsets 3+2i and 4+2i.
            valori(i) = (CInt(risposta(3 + 2 * i)) << 8) Or risposta(4 + 2 * i)
        Next
        Return True
    End Function

    Public Function ScriviRegistri(inizio As Integer, valori() As Integer) As Boolean
        Dim richiesta As New List(Of Byte) From {Indirizzo, 16, inizio >> 8, inizio And &HFF, 0, valori.Length, 2 * valori.Length}
        For Each v In valori
            richiesta.Add((v >> 8) And &HFF)
            richiesta.Add(v And &HFF)
        Next
        ' A write reply echoes address, function, start and count, plus the CRC, for 8 bytes. Only
        ' its head and CRC are checked, not the echoed values.
        Return Scambia(richiesta, 8) IsNot Nothing
    End Function
End Class
