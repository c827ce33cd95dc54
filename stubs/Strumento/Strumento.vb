' Sostituto dello strumento: il modulo a 4 ingressi RTD come slave Modbus RTU su una porta seriale,
' con la mappa dei registri della procedura guidata (funzioni 03 e 16).
' Uso: Strumento PORTA INDIRIZZO [m1 m2 m3 m4 [r1 r2 r3 r4]]  (misure in °C, "guasto" = sensore rotto)
Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' Reads refill the four temperature and resistance floats and the fault bitmask in register 55
''' before replying; register 6, writable with function 16, picks which 16-bit half of each float
''' comes first.
''' </summary>
Module Strumento
    Private ReadOnly reg(55) As Integer
    Private misure() As String = {"0", "0", "0", "0"}
    Private resistenze() As String = {"0", "0", "0", "0"}

    Sub Main(args() As String)
        reg(0) = 103
        reg(1) = CInt(args(1))
        reg(5) = 1
        For n = 0 To 3
            reg(9 + 8 * n) = 1
            reg(12 + 8 * n) = 1
        Next
        If args.Length >= 6 Then misure = args.Skip(2).Take(4).ToArray()
        If args.Length >= 10 Then resistenze = args.Skip(6).Take(4).ToArray()
        Dim porta As New SerialPort(args(0), 9600)
        porta.Open()
        Do
            Dim trama As New List(Of Byte) From {CByte(porta.ReadByte())}
            Do
                Thread.Sleep(20)
                If porta.BytesToRead = 0 Then Exit Do
                Dim altri(porta.BytesToRead - 1) As Byte
                trama.AddRange(altri.Take(porta.Read(altri, 0, altri.Length)))
            Loop
            Dim risposta = Rispondi(trama)
            If risposta Is Nothing Then Continue Do
            clsModbus.AggiungiCrc(risposta)
            porta.Write(risposta.ToArray(), 0, risposta.Count)
        Loop
    End Sub

    Private Function Rispondi(t As List(Of Byte)) As List(Of Byte)
        If t.Count < 8 OrElse t(0) <> reg(1) Then Return Nothing
        If Not clsModbus.CrcValido(t.ToArray(), t.Count) Then Return Nothing
        Dim inizio = (CInt(t(2)) << 8) Or t(3)
        Dim quanti = (CInt(t(4)) << 8) Or t(5)
        Dim r As New List(Of Byte) From {t(0), t(1)}
        If t(1) <> 3 AndAlso t(1) <> 16 Then Return Eccezione(r, 1)
        If inizio + quanti > reg.Length Then Return Eccezione(r, 2)
        If t(1) = 16 Then
            For i = 0 To quanti - 1
                reg(inizio + i) = (CInt(t(7 + 2 * i)) << 8) Or t(8 + 2 * i)
            Next
            r.AddRange(t.GetRange(2, 4))
            Return r
        End If
        reg(55) = 0
        For n = 0 To 3
            If misure(n) = "guasto" Then reg(55) = reg(55) Or (1 << n)
            Scrivi(39 + 2 * n, Val(misure(n)))
            Scrivi(47 + 2 * n, Val(resistenze(n)))
        Next
        r.Add(2 * quanti)
        For i = inizio To inizio + quanti - 1
            r.Add(reg(i) >> 8)
            r.Add(reg(i) And &HFF)
        Next
        Return r
    End Function

    Private Sub Scrivi(indice As Integer, valore As Single)
        Dim bit = BitConverter.ToInt32(BitConverter.GetBytes(valore), 0)
        Dim alta = (bit >> 16) And &HFFFF
        Dim bassa = bit And &HFFFF
        reg(indice) = If(reg(6) = 0, alta, bassa)
        reg(indice + 1) = If(reg(6) = 0, bassa, alta)
    End Sub

    Private Function Eccezione(r As List(Of Byte), codice As Integer) As List(Of Byte)
        r(1) = r(1) Or &H80
        r.Add(codice)
        Return r
    End Function
End Module
