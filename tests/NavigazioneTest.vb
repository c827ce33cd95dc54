''' <summary>
''' Checks that the form opens on TabPage35 with the version shown and moves between the start,
''' connection-choice and manual pages. It also checks Home returns to the start page and that Exit
''' hides the form.
''' </summary>
Public Class NavigazioneTest
    Inherits Procedura

    <Fact>
    Public Sub ApreSullaPaginaInizialeEAvanza()
        Assert.Same(f.TabPage35, Pagina())
        Assert.Contains(f.versione.ToString(), f.Label_versione.Text)
        f.btnAvanti.PerformClick()
        Assert.Same(f.TabPage30, Pagina())
        f.btnRicercaMan.Focus()
        f.btnRicercaMan.PerformClick()
        Assert.Same(f.TabPage1, Pagina())
        f.btnIndietro.PerformClick()
        Assert.Same(f.TabPage30, Pagina())
        f.ButtonHome.PerformClick()
        Assert.Same(f.TabPage35, Pagina())
    End Sub

    <Fact>
    Public Sub EsciChiudeLaFinestra()
        f.EsciToolStripMenuItem.PerformClick()
        Assert.False(f.Visible)
    End Sub
End Class
