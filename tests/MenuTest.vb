''' <summary>
''' Checks the menu. Switching language translates button texts and combo items and carries over to
''' forms created later. The information and help boxes show text in the chosen language, and the
''' update check compares the published version with the running one.
''' </summary>
Public Class MenuTest
    Inherits Procedura

    <Fact>
    Public Sub LaLinguaCambiaTestiEVociEResta()
        f.ComboBoxNewParity.SelectedIndex = 2
        ' Item 1 switches to English and item 0 back to Italian; the parity combo keeps its
        ' selected index while its item texts change.
        f.LinguaToolStripMenuItem.DropDownItems(1).PerformClick()
        Assert.Equal("Next >", f.btnAvanti.Text)
        Assert.Equal("Odd", f.ComboBoxNewParity.Text)
        ' A form created after the switch already shows English, so the choice persists beyond the
        ' open form.
        Using g As New EasyZ4RTD2.Procedura_guidata()
            g.Show()
            Assert.Equal("Next >", g.btnAvanti.Text)
        End Using
        f.LinguaToolStripMenuItem.DropDownItems(0).PerformClick()
        Assert.Equal("Dispari", f.ComboBoxNewParity.Text)
    End Sub

    <Fact>
    Public Sub InformazioniEAiutoNellaLinguaScelta()
        ' Messaggio closes the message box that the click opens and returns its text.
        Assert.Equal("EasyZ4RTD2" & vbCrLf & "Versione " & f.versione.ToString(), Messaggio(AddressOf f.InformazioniToolStripMenuItem.PerformClick))
        Assert.StartsWith("Avanti e Indietro", Messaggio(AddressOf f.btnHelp.PerformClick))
    End Sub

    <Fact>
    Public Sub IlControlloDellAggiornamentoConfrontaLeVersioni()
        Dim nome = Path.GetTempFileName()
        File.WriteAllText(nome, "9.0")
        Assert.Equal("È disponibile la versione 9.0 (questa è la 1.0.0.0).", f.EsitoAggiornamento(New Uri(nome).AbsoluteUri))
        File.WriteAllText(nome, "1.0")
        Assert.Equal("Questa versione (1.0.0.0) è la più recente.", f.EsitoAggiornamento(New Uri(nome).AbsoluteUri))
        File.Delete(nome)
        ' A URI that cannot be read must produce the failure message rather than an exception.
        Assert.Equal("Non è stato possibile controllare gli aggiornamenti.", f.EsitoAggiornamento("http://127.0.0.1:9/"))
    End Sub
End Class
