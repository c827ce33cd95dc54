''' <summary>
''' Base for every test class. xUnit creates a fresh instance for each test, so each test gets its
''' own shown wizard form. Dispose stops the instrument process and closes the form. The instrument
''' runs under mono, located through the STRUMENTO_EXE and STRUMENTO_PORTA environment variables.
''' The remaining helpers wait on conditions while pumping messages, connect manually on
''' /dev/ttyUSB0, send a configuration, and capture message box text.
''' </summary>
Public Class Procedura
    Implements IDisposable

    Protected ReadOnly f As New EasyZ4RTD2.Procedura_guidata()
    Private strumento As Process

    Public Sub New()
        f.Show()
        ' Processes pending messages so the form has finished showing before a test touches it.
        Application.DoEvents()
    End Sub

    Protected Function Pagina() As TabPage
        Return f.TabControl1.SelectedTab
    End Function

    Protected Sub AvviaStrumento(argomenti As String)
        ' Stops any previous instrument first so only one process holds the port.
        FermaStrumento()
        ' The tests open /dev/ttyUSB0, so the port given in STRUMENTO_PORTA must be wired to that
        ' one for the instrument to hear them.
        strumento = Process.Start(New ProcessStartInfo("mono", $"""{Environ("STRUMENTO_EXE")}"" ""{Environ("STRUMENTO_PORTA")}"" {argomenti}") With {.UseShellExecute = False})
        ' Gives the instrument time to open its port before the test sends anything.
        Threading.Thread.Sleep(1500)
    End Sub

    Protected Sub FermaStrumento()
        If strumento Is Nothing Then Return
        strumento.Kill()
        strumento.WaitForExit()
        strumento = Nothing
    End Sub

    Protected Sub Attendi(condizione As Func(Of Boolean), Optional secondi As Integer = 20)
        Dim fine = Date.Now.AddSeconds(secondi)
        ' DoEvents lets the form's timers run while waiting. The final assert re-evaluates the
        ' condition, so timing out fails the test.
        While Not condizione() AndAlso Date.Now < fine
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(condizione())
    End Sub

    Protected Sub Connetti(indirizzo As Integer)
        f.btnAvanti.PerformClick()
        f.btnRicercaMan.PerformClick()
        f.cmbModbusCom.Text = "/dev/ttyUSB0"
        f.numModbusAddr.Value = indirizzo
        f.btnAvanti.PerformClick()
    End Sub

    ''' <summary>
    ''' Four Avanti clicks lead from the first configuration page to the send page; after sending,
    ''' one more Avanti and the menu button return to the configuration menu.
    ''' </summary>
    Protected Sub InviaETornaAlMenu()
        For i = 1 To 4
            f.btnAvanti.PerformClick()
        Next
        f.btnSendStrum.PerformClick()
        f.btnAvanti.PerformClick()
        f.ButtonTornaMenuCfg.PerformClick()
    End Sub

    Protected Function Messaggio(azione As Action) As String
        Dim testo As String = Nothing
        ' A WinForms timer still ticks inside the message box's modal loop. Every 300 ms it reads
        ' the private msgbox_text field of each open form other than f, then closes that form. If
        ' azione opens nothing, the result stays Nothing.
        Dim chiudi As New Timer With {.Interval = 300}
        AddHandler chiudi.Tick, Sub()
                                    For Each finestra In Application.OpenForms.Cast(Of Form)().Where(Function(x) x IsNot f).ToArray()
                                        testo = finestra.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(finestra)
                                        finestra.Close()
                                    Next
                                End Sub
        chiudi.Start()
        azione()
        chiudi.Stop()
        Return testo
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        FermaStrumento()
        f.Close()
        f.Dispose()
    End Sub
End Class
