Public Class Procedura
    Implements IDisposable

    Protected ReadOnly f As New EasyZ4RTD2.Procedura_guidata()

    Public Sub New()
        f.Show()
        Application.DoEvents()
    End Sub

    Protected Function Pagina() As TabPage
        Return f.TabControl1.SelectedTab
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Close()
        f.Dispose()
    End Sub
End Class
