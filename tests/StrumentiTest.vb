''' <summary>
''' Checks the live test page against the simulated instrument, which reports fixed measurements,
''' wire resistances and one broken sensor. It also checks sending one configuration to several
''' instruments at increasing addresses, including a failed send that must leave the counters
''' unchanged.
''' </summary>
Public Class StrumentiTest
    Inherits Procedura

    <Fact>
    Public Sub IlTestMostraMisureEGuastiInEntrambiGliOrdiniDelleWord()
        ' Address 5, then measurements 21.5, -3.25, broken and 100 °C, then wire resistances 1.5,
        ' 2, 2.5 and 3 for channels 1 to 4.
        AvviaStrumento("5 21.5 -3.25 guasto 100 1.5 2 2.5 3")
        Connetti(5)
        ' The first pass reads with the instrument's starting word order. Each pass ends by
        ' sending float format index 1 at address 5, so the second pass reads after that
        ' configuration was sent.
        For ordine = 0 To 1
            f.btnTestCfg.PerformClick()
            Assert.Same(f.TabPage33, Pagina())
            ' ToString uses the current culture, like the displayed text, so the check holds
            ' whatever the decimal separator is.
            Assert.Equal(21.5.ToString("0.00"), f.TextBoxMisuraFloat1.Text)
            Assert.Equal((-3.25).ToString("0.00"), f.TextBoxMisuraFloat2.Text)
            Assert.Equal(100.ToString("0.00"), f.TextBoxMisuraFloat4.Text)
            Assert.Equal(2.5.ToString("0.00"), f.TextBoxResistenzaFilo3.Text)
            ' The broken sensor 3 shows red while healthy sensors and channels show green.
            Assert.Equal(Drawing.Color.Red, f.PictureBoxGuastoSensore3.BackColor)
            Assert.Equal(Drawing.Color.Green, f.PictureBoxGuastoSensore1.BackColor)
            Assert.Equal(Drawing.Color.Green, f.PictureBoxGuastoCanale3.BackColor)
            ' Timer3 must run only while the test page is shown and stop once the user leaves it.
            Assert.True(f.Timer3.Enabled)
            f.btnIndietro.PerformClick()
            Assert.False(f.Timer3.Enabled)
            f.btnNuovaCfg.PerformClick()
            f.ComboBoxTipoFloatingPoint.SelectedIndex = 1
            ' Keeps address 5 so the instrument still answers on the next pass.
            f.NumericUpDownModbusNewAddr.Value = 5
            InviaETornaAlMenu()
        Next
    End Sub

    <Fact>
    Public Sub InviaAPiuStrumentiEControllaIlNuovoIndirizzo()
        AvviaStrumento("5")
        Connetti(5)
        f.btnNuovaCfg.PerformClick()
        ' Five Avanti clicks reach the page with the multiple-send button.
        For i = 1 To 5
            f.btnAvanti.PerformClick()
        Next
        f.btnSendMultipleStrum.PerformClick()
        ' Starting address for the clones. After the first send the instrument is restarted at
        ' address 5 for the second, and two successes leave the next address at 12 and the count
        ' label ending in 2.
        f.numAddrSendMult.Value = 10
        f.btn_sendClone.PerformClick()
        AvviaStrumento("5")
        f.btn_sendClone.PerformClick()
        Assert.Equal(12D, f.numAddrSendMult.Value)
        Assert.EndsWith("2", f.Label162.Text)
        FermaStrumento()
        ' The fake slave answers only write requests, by echoing them, so any read the form makes
        ' gets no reply and the send fails.
        Dim falso As New IO.Ports.SerialPort(Environ("STRUMENTO_PORTA"))
        falso.Open()
        ' Three seconds covers the whole send attempt; eco.Wait then returns once this window
        ' ends.
        Dim fine = Date.Now.AddSeconds(3)
        Dim eco = Task.Run(Sub()
                               While Date.Now < fine
                                   Threading.Thread.Sleep(30)
                                   If falso.BytesToRead = 0 Then Continue While
                                   Dim t(falso.BytesToRead - 1) As Byte
                                   falso.Read(t, 0, t.Length)
                                   If t(1) <> 16 Then Continue While
                                   ' Echoes address, function, start and count plus the CRC, the
                                   ' 8-byte write reply that Scambia expects.
                                   Dim r = t.Take(6).ToList()
                                   EasyZ4RTD2.clsModbus.AggiungiCrc(r)
                                   falso.Write(r.ToArray(), 0, 8)
                               End While
                           End Sub)
        f.btn_sendClone.PerformClick()
        eco.Wait()
        falso.Close()
        Assert.Equal("Invio allo strumento non riuscito.", f.txtStato.Text)
        Assert.Equal(12D, f.numAddrSendMult.Value)
        Assert.EndsWith("2", f.Label162.Text)
    End Sub
End Class
