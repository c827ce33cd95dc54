Public Class clsModbus
End Class
