''' <summary>
''' Exercises the configuration pages of the wizard form: building a new configuration offline,
''' sending one to the simulated instrument and reading it back, and saving and loading a file. Each
''' test drives the form only through button clicks and control values, then checks the selected tab
''' page, control states and the status text. The form f and the instrument process come from
''' Procedura.
''' </summary>
Public Class ConfigurazioneTest
    Inherits Procedura

    ''' <summary>
    ''' From the start page, goes through the connection choice to offline mode and a new
    ''' configuration, which leaves TabPage2 selected.
    ''' </summary>
    Private Sub NuovaOffline()
        f.btnAvanti.PerformClick()
        f.btnOffline.PerformClick()
        f.btnNuovaCfg.PerformClick()
    End Sub

    <Fact>
    Public Sub NuovaConfigurazioneOfflineFinisceAlSalvataggio()
        NuovaOffline()
        ' Without an instrument, the buttons that test or load from it must stay disabled.
        Assert.False(f.btnTestCfg.Enabled)
        Assert.False(f.btnLoadStrum.Enabled)
        Assert.Same(f.TabPage2, Pagina())
        ' These checks pin the defaults a new configuration starts from.
        Assert.Equal("Pt100", f.ComboBoxTipo1.Text)
        Assert.Equal(1, f.ComboBoxCompensazioneTerzoFilo4.SelectedIndex)
        f.btnAvanti.PerformClick()
        ' The forcing value is enabled only while the fault behaviour is index 2; switching back
        ' to 1 must disable it again.
        Assert.False(f.NumericUpDownForzaturaVal3.Enabled)
        f.ComboBoxComportamentoGuasto3.SelectedIndex = 2
        Assert.True(f.NumericUpDownForzaturaVal3.Enabled)
        f.ComboBoxComportamentoGuasto3.SelectedIndex = 1
        Assert.False(f.NumericUpDownForzaturaVal3.Enabled)
        f.btnAvanti.PerformClick()
        f.NumericUpDownModbusNewAddr.Value = 5
        f.ComboBoxNewBaud.SelectedIndex = 2
        f.btnAvanti.PerformClick()
        Dim interruttori = {f.picSwitchAddr1, f.picSwitchAddr2, f.picSwitchAddr3, f.picSwitchAddr4, f.picSwitchAddr5, f.picSwitchAddr6, f.picSwitchAddr7, f.picSwitchAddr8, f.picSwitchAddr9, f.picSwitchAddr10}
        ' A black switch image counts as "1", read from switch 1 to 10 in order; this pattern is
        ' the one expected for address 5 with baud index 2.
        Assert.Equal("1000000101", String.Concat(interruttori.Select(Function(p) If(p.BackColor = Drawing.Color.Black, "1", "0"))))
        f.btnAvanti.PerformClick()
        Assert.Same(f.TabPage26, Pagina())
    End Sub

    <Fact>
    Public Sub InviaEPoiRileggeDalloStrumento()
        ' The simulated instrument answers at address 5, the same address Connetti uses.
        AvviaStrumento("5")
        Connetti(5)
        f.btnNuovaCfg.PerformClick()
        f.ComboBoxTipo3.SelectedIndex = 4
        f.ComboBoxComportamentoGuasto2.SelectedIndex = 2
        f.NumericUpDownForzaturaVal2.Value = -20
        f.NumericUpDownModbusNewAddr.Value = 7
        f.ComboBoxNewBaud.SelectedIndex = 1
        InviaETornaAlMenu()
        Assert.StartsWith("Configurazione inviata", f.txtStato.Text)
        f.btnNuovaCfg.PerformClick()
        ' A new configuration resets the type to index 0, so the 4 seen after loading can only
        ' come from the instrument.
        Assert.Equal(0, f.ComboBoxTipo3.SelectedIndex)
        f.btnIndietro.PerformClick()
        f.btnModCfg.PerformClick()
        f.btnLoadStrum.PerformClick()
        Assert.Same(f.TabPage2, Pagina())
        Assert.Equal(4, f.ComboBoxTipo3.SelectedIndex)
        ' NumericUpDown.Value is Decimal, hence the D suffix.
        Assert.Equal(-20D, f.NumericUpDownForzaturaVal2.Value)
        Assert.Equal(7D, f.NumericUpDownModbusNewAddr.Value)
        Assert.Equal(1, f.ComboBoxNewBaud.SelectedIndex)
    End Sub

    <Fact>
    Public Sub SalvaECaricaUnFile()
        ' GetTempFileName creates an empty file that is overwritten by SalvaFile.
        Dim nome = Path.GetTempFileName()
        NuovaOffline()
        f.ComboBoxTipo2.SelectedIndex = 3
        f.SalvaFile(nome)
        ' The file stores each input type as its combo index, under the key InputType2 for channel
        ' 2.
        Assert.Contains("InputType2 = 3", File.ReadAllText(nome))
        f.ComboBoxTipo2.SelectedIndex = 0
        f.CaricaFile(nome)
        Assert.Equal(3, f.ComboBoxTipo2.SelectedIndex)
        ' A file with only a [MAIN] header cannot be read; the control must keep its value (1) and
        ' txtStato must report the error.
        File.WriteAllText(nome, "[MAIN]")
        f.ComboBoxTipo2.SelectedIndex = 1
        f.CaricaFile(nome)
        Assert.Equal(1, f.ComboBoxTipo2.SelectedIndex)
        Assert.Contains("non si può leggere", f.txtStato.Text)
        File.Delete(nome)
    End Sub
End Class
