''' <summary>
''' Checks connecting to the instrument. Automatic search is stopped and restarted until it finds
''' the instrument, and a manual connection succeeds only at the matching address. clsModbus, used
''' directly, treats both an exception reply and a reply with a wrong CRC as failures.
''' </summary>
Public Class ConnessioneTest
    Inherits Procedura

    <Fact>
    Public Sub LaRicercaAutomaticaSiInterrompeETrovaLoStrumento()
        AvviaStrumento("5")
        f.btnAvanti.PerformClick()
        f.btnRicercaAut.PerformClick()
        ' Stopping must return to TabPage30 and leave Timer2 off.
        f.btnStopRicAut.PerformClick()
        Assert.Same(f.TabPage30, Pagina())
        Assert.False(f.Timer2.Enabled)
        f.btnRicercaAut.PerformClick()
        Assert.Same(f.TabPage31, Pagina())
        ' Waits up to 60 seconds for the search to reach the connected page, pumping form messages
        ' meanwhile.
        Attendi(Function() Pagina() Is f.TabPage27, 60)
        Assert.Equal("Connesso: porta /dev/ttyUSB0, 9600 baud, parità Nessuna, indirizzo 5, firmware 103", f.txtStato.Text)
    End Sub

    <Fact>
    Public Sub LaConnessioneManualeRiesceSoloAllIndirizzoGiusto()
        AvviaStrumento("5")
        Connetti(6)
        Assert.Same(f.TabPage1, Pagina())
        Assert.Equal("Nessuno strumento ha risposto.", f.txtStato.Text)
        f.numModbusAddr.Value = 5
        f.btnAvanti.PerformClick()
        Assert.Same(f.TabPage27, Pagina())
        Assert.True(f.btnTestCfg.Enabled)
    End Sub

    <Fact>
    Public Sub UnaRispostaDiEccezioneOConCrcErratoEUnFallimento()
        AvviaStrumento("5")
        Dim seriale As New EasyZ4RTD2.clsSeriale()
        Assert.True(seriale.Apri("/dev/ttyUSB0", 9600, IO.Ports.Parity.None))
        Dim modbus As New EasyZ4RTD2.clsModbus(seriale, 5)
        Dim valori() As Integer = Nothing
        Assert.True(modbus.LeggiRegistri(50, 6, valori))
        ' Registers 50 to 56 run past the instrument's 56 registers (0 to 55). It answers with
        ' exception 2, whose function code fails the header check.
        Assert.False(modbus.LeggiRegistri(50, 7, valori))
        FermaStrumento()
        ' With the instrument stopped, the test holds its port and plays the slave itself.
        Dim falso As New IO.Ports.SerialPort(Environ("STRUMENTO_PORTA"))
        falso.Open()
        ' The 100 ms delay lets LeggiRegistri send first, since Scrivi discards any input already
        ' waiting.
        Dim risposta = Task.Run(Sub()
                                    Threading.Thread.Sleep(100)
                                    ' A well-formed seven-byte reply for one register holding 103,
                                    ' but with zeros where the CRC belongs, so CrcValido fails.
                                    falso.Write({5, 3, 2, 0, 103, 0, 0}, 0, 7)
                                End Sub)
        Assert.False(modbus.LeggiRegistri(0, 1, valori))
        risposta.Wait()
        falso.Close()
        seriale.Chiudi()
    End Sub
End Class
