Public Class clsSeriale
End Class
