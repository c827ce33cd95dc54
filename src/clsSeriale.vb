Imports System.IO.Ports

''' <summary>
''' Wraps one SerialPort with 8 data bits and one stop bit; Baud and Parita keep the settings last
''' passed to Apri or Imposta.
''' </summary>
Public Class clsSeriale
    Private porta As SerialPort
    Public Baud As Integer
    Public Parita As Parity

    Public Function Apri(nome As String, baud As Integer, parita As Parity) As Boolean
        ' Closing first means a second Apri releases the port already held before opening a new
        ' one.
        Chiudi()
        Try
            Me.Baud = baud
            Me.Parita = parita
            porta = New SerialPort(nome, baud, parita, 8, StopBits.One)
            porta.Open()
            Return True
        Catch ex As Exception
            ' On any failure the port is left as Nothing, so callers must check the result before
            ' Scrivi, Leggi or Imposta.
            porta = Nothing
            Return False
        End Try
    End Function

    Public Sub Imposta(baud As Integer, parita As Parity)
        Me.Baud = baud
        Me.Parita = parita
        porta.BaudRate = baud
        porta.Parity = parita
    End Sub

    Public Sub Chiudi()
        If porta IsNot Nothing Then porta.Close()
        porta = Nothing
    End Sub

    Public Sub Scrivi(dati() As Byte)
        ' Stale input is dropped so that the next Leggi starts with the answer to this request; a
        ' reply arriving before the write is lost.
        porta.DiscardInBuffer()
        porta.Write(dati, 0, dati.Length)
    End Sub

    ' Legge n byte entro timeout millisecondi; restituisce quelli arrivati.
    Public Function Leggi(n As Integer, timeout As Integer) As Byte()
        Dim dati(n - 1) As Byte
        Dim letti = 0
        Dim fine = Date.Now.AddMilliseconds(timeout)
        While letti < n AndAlso Date.Now < fine
            ' The read timeout is reset each pass to the time left, at least 1 ms. Read timeouts
            ' are swallowed, so the loop ends only when n bytes arrive or the deadline passes.
            porta.ReadTimeout = Math.Max(1, CInt((fine - Date.Now).TotalMilliseconds))
            Try
                letti += porta.Read(dati, letti, n - letti)
            Catch ex As TimeoutException
            End Try
        End While
        ' Trims to the bytes actually read, so the result is empty when nothing arrived.
        ReDim Preserve dati(letti - 1)
        Return dati
    End Function
End Class
