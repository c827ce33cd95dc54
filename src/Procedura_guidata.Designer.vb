Partial Class Procedura_guidata
    Inherits System.Windows.Forms.Form

    Friend WithEvents NumericUpDown16 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown17 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown18 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown19 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents TabPage8 As Controlli.DratefenTabPage
    Friend WithEvents TabPage6 As Controlli.DratefenTabPage
    Friend WithEvents TabPage5 As Controlli.DratefenTabPage
    Friend WithEvents TabPage7 As Controlli.DratefenTabPage
    Friend WithEvents DratefenGroupBoxProtocol As Controlli.DratefenGroupBox
    Friend WithEvents NumericUpDownModbusNewAddr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxNewBaud As System.Windows.Forms.ComboBox
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As Controlli.DratefenTabPage
    Friend WithEvents cmbModbusCom As System.Windows.Forms.ComboBox
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents cmbModbusParity As System.Windows.Forms.ComboBox
    Friend WithEvents cmbModbusBaud As System.Windows.Forms.ComboBox
    Friend WithEvents numModbusAddr As System.Windows.Forms.NumericUpDown
    Friend WithEvents TabPage33 As Controlli.DratefenTabPage
    Friend WithEvents PictureBoxGuastoSensore1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents gboxIN1 As Controlli.DratefenGroupBox
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents TabPage29 As Controlli.DratefenTabPage
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnSendStrum As System.Windows.Forms.Button
    Friend WithEvents btnChangeCfg As System.Windows.Forms.Button
    Friend WithEvents TabPage28 As Controlli.DratefenTabPage
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents pBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents btnLoadStrum As System.Windows.Forms.Button
    Friend WithEvents btnLoadFile As System.Windows.Forms.Button
    Friend WithEvents TabPage27 As Controlli.DratefenTabPage
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnTestCfg As System.Windows.Forms.Button
    Friend WithEvents btnModCfg As System.Windows.Forms.Button
    Friend WithEvents btnNuovaCfg As System.Windows.Forms.Button
    Friend WithEvents TabPage26 As Controlli.DratefenTabPage
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents ButtonTornaMenuCfg As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents btnSaveCfgFile As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As Controlli.DratefenTabPage
    Friend WithEvents TabPage3 As Controlli.DratefenTabPage
    Friend WithEvents TabPage2 As Controlli.DratefenTabPage
    Friend WithEvents DratefenGroupBox11 As Controlli.DratefenGroupBox
    Friend WithEvents ComboBoxTipo1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabPage31 As Controlli.DratefenTabPage
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents btnStopRicAut As System.Windows.Forms.Button
    Friend WithEvents pBarRicercaAut As System.Windows.Forms.ProgressBar
    Friend WithEvents TabPage30 As Controlli.DratefenTabPage
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Private Function Posa(Of T As Control)(c As T, p As Control, x As Integer, y As Integer, w As Integer, Optional h As Integer = 23) As T
        c.SetBounds(x, y, w, h)
        p.Controls.Add(c)
        Return c
    End Function

    Private Function Etichetta(p As Control, x As Integer, y As Integer, w As Integer, Optional h As Integer = 23) As Label
        Return Posa(New Label, p, x, y, w, h)
    End Function

    Private Function Lista() As ComboBox
        Return New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    End Function

    Private Function Numero(minimo As Integer, massimo As Integer) As NumericUpDown
        Return New NumericUpDown With {.Minimum = minimo, .Maximum = massimo}
    End Function

    Private Function Pagina() As Controlli.DratefenTabPage
        Return New Controlli.DratefenTabPage With {.Padding = New Padding(10)}
    End Function

    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        SuspendLayout()
        ClientSize = New Size(800, 590)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        Text = "EasyZ4RTD2"

        MenuStrip1 = New MenuStrip()
        FileToolStripMenuItem = New ToolStripMenuItem()
        EsciToolStripMenuItem = New ToolStripMenuItem()
        LinguaToolStripMenuItem = New ToolStripMenuItem()
        InformazioniToolStripMenuItem = New ToolStripMenuItem()
        HelpToolStripMenuItem = New ToolStripMenuItem()
        ControllaAggiornamentoToolStripMenuItem = New ToolStripMenuItem()
        FileToolStripMenuItem.DropDownItems.Add(EsciToolStripMenuItem)
        LinguaToolStripMenuItem.DropDownItems.Add("Italiano", Nothing, Sub() CambiaLingua("it"))
        LinguaToolStripMenuItem.DropDownItems.Add("English", Nothing, Sub() CambiaLingua("en"))
        MenuStrip1.Items.AddRange({FileToolStripMenuItem, LinguaToolStripMenuItem, InformazioniToolStripMenuItem, HelpToolStripMenuItem, ControllaAggiornamentoToolStripMenuItem})
        Controls.Add(MenuStrip1)
        MainMenuStrip = MenuStrip1

        TabControl1 = Posa(New Controlli.DratefenTabControl, Me, 10, 30, 780, 440)
        btnHelp = Posa(New Button, Me, 10, 480, 100, 28)
        ButtonHome = Posa(New Button, Me, 120, 480, 100, 28)
        btnIndietro = Posa(New Button, Me, 570, 480, 100, 28)
        btnAvanti = Posa(New Button, Me, 680, 480, 100, 28)
        txtStato = Posa(New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}, Me, 10, 515, 780, 65)
        Timer2 = New Timer(components) With {.Interval = 10}
        Timer3 = New Timer(components) With {.Interval = 1000}

        TabPage35 = Pagina()
        Label123 = Posa(New Label With {.Font = New Font(Font.FontFamily, 16, FontStyle.Bold)}, TabPage35, 20, 40, 720, 40)
        Label_versione = Etichetta(TabPage35, 20, 90, 720)
        Label124 = Etichetta(TabPage35, 20, 130, 720, 200)

        TabPage30 = Pagina()
        Label85 = Etichetta(TabPage30, 20, 20, 720, 40)
        btnRicercaAut = Posa(New Button, TabPage30, 20, 80, 300, 40)
        btnRicercaMan = Posa(New Button, TabPage30, 20, 140, 300, 40)
        btnOffline = Posa(New Button, TabPage30, 20, 200, 300, 40)

        TabPage31 = Pagina()
        Label107 = Etichetta(TabPage31, 20, 20, 720, 40)
        Label106 = Etichetta(TabPage31, 20, 70, 720)
        pBarRicercaAut = Posa(New ProgressBar, TabPage31, 20, 110, 720)
        btnStopRicAut = Posa(New Button, TabPage31, 20, 150, 150, 30)

        TabPage1 = Pagina()
        Label109 = Etichetta(TabPage1, 20, 23, 150)
        cmbModbusCom = Posa(Lista(), TabPage1, 180, 20, 200)
        Label110 = Etichetta(TabPage1, 20, 63, 150)
        cmbModbusBaud = Posa(Lista(), TabPage1, 180, 60, 200)
        Label111 = Etichetta(TabPage1, 20, 103, 150)
        cmbModbusParity = Posa(Lista(), TabPage1, 180, 100, 200)
        Label112 = Etichetta(TabPage1, 20, 143, 150)
        numModbusAddr = Posa(Numero(1, 247), TabPage1, 180, 140, 200)

        TabPage27 = Pagina()
        Label125 = Etichetta(TabPage27, 20, 20, 720)
        btnNuovaCfg = Posa(New Button, TabPage27, 20, 60, 250, 40)
        Label6 = Etichetta(TabPage27, 290, 70, 450)
        btnModCfg = Posa(New Button, TabPage27, 20, 120, 250, 40)
        Label10 = Etichetta(TabPage27, 290, 130, 450)
        btnTestCfg = Posa(New Button, TabPage27, 20, 180, 250, 40)
        Label36 = Etichetta(TabPage27, 290, 190, 450)

        TabPage28 = Pagina()
        btnLoadFile = Posa(New Button, TabPage28, 20, 60, 250, 40)
        btnLoadStrum = Posa(New Button, TabPage28, 20, 120, 250, 40)
        pBar2 = Posa(New ProgressBar With {.Maximum = 39}, TabPage28, 20, 180, 720)

        TabPage2 = Pagina()
        DratefenGroupBox4 = Posa(New Controlli.DratefenGroupBox, TabPage2, 10, 5, 180, 270)
        Label7 = Etichetta(DratefenGroupBox4, 10, 20, 160)
        ComboBoxTipo1 = Posa(Lista(), DratefenGroupBox4, 10, 40, 160)
        Label8 = Etichetta(DratefenGroupBox4, 10, 80, 160)
        ComboBoxUnitaMisura1 = Posa(Lista(), DratefenGroupBox4, 10, 100, 160)
        Label12 = Etichetta(DratefenGroupBox4, 10, 140, 160)
        ComboBoxCompensazioneTerzoFilo1 = Posa(Lista(), DratefenGroupBox4, 10, 160, 160)
        Label130 = Etichetta(DratefenGroupBox4, 10, 200, 160)
        ComboBoxFiltraggio1 = Posa(Lista(), DratefenGroupBox4, 10, 220, 160)
        DratefenGroupBox5 = Posa(New Controlli.DratefenGroupBox, TabPage2, 200, 5, 180, 270)
        Label14 = Etichetta(DratefenGroupBox5, 10, 20, 160)
        ComboBoxTipo2 = Posa(Lista(), DratefenGroupBox5, 10, 40, 160)
        Label41 = Etichetta(DratefenGroupBox5, 10, 80, 160)
        ComboBoxUnitaMisura2 = Posa(Lista(), DratefenGroupBox5, 10, 100, 160)
        Label43 = Etichetta(DratefenGroupBox5, 10, 140, 160)
        ComboBoxCompensazioneTerzoFilo2 = Posa(Lista(), DratefenGroupBox5, 10, 160, 160)
        Label48 = Etichetta(DratefenGroupBox5, 10, 200, 160)
        ComboBoxFiltraggio2 = Posa(Lista(), DratefenGroupBox5, 10, 220, 160)
        DratefenGroupBox6 = Posa(New Controlli.DratefenGroupBox, TabPage2, 390, 5, 180, 270)
        Label56 = Etichetta(DratefenGroupBox6, 10, 20, 160)
        ComboBoxTipo3 = Posa(Lista(), DratefenGroupBox6, 10, 40, 160)
        Label57 = Etichetta(DratefenGroupBox6, 10, 80, 160)
        ComboBoxUnitaMisura3 = Posa(Lista(), DratefenGroupBox6, 10, 100, 160)
        Label58 = Etichetta(DratefenGroupBox6, 10, 140, 160)
        ComboBoxCompensazioneTerzoFilo3 = Posa(Lista(), DratefenGroupBox6, 10, 160, 160)
        Label59 = Etichetta(DratefenGroupBox6, 10, 200, 160)
        ComboBoxFiltraggio3 = Posa(Lista(), DratefenGroupBox6, 10, 220, 160)
        DratefenGroupBox7 = Posa(New Controlli.DratefenGroupBox, TabPage2, 580, 5, 180, 270)
        Label64 = Etichetta(DratefenGroupBox7, 10, 20, 160)
        ComboBoxTipo4 = Posa(Lista(), DratefenGroupBox7, 10, 40, 160)
        Label65 = Etichetta(DratefenGroupBox7, 10, 80, 160)
        ComboBoxUnitaMisura4 = Posa(Lista(), DratefenGroupBox7, 10, 100, 160)
        Label66 = Etichetta(DratefenGroupBox7, 10, 140, 160)
        ComboBoxCompensazioneTerzoFilo4 = Posa(Lista(), DratefenGroupBox7, 10, 160, 160)
        Label67 = Etichetta(DratefenGroupBox7, 10, 200, 160)
        ComboBoxFiltraggio4 = Posa(Lista(), DratefenGroupBox7, 10, 220, 160)
        DratefenGroupBox8 = Posa(New Controlli.DratefenGroupBox, TabPage2, 10, 285, 750, 80)
        Label3 = Etichetta(DratefenGroupBox8, 10, 20, 250)
        ComboBoxReiezioneFreqRete = Posa(Lista(), DratefenGroupBox8, 10, 40, 250)
        Label73 = Etichetta(DratefenGroupBox8, 300, 20, 250)
        ComboBoxTipoFloatingPoint = Posa(Lista(), DratefenGroupBox8, 300, 40, 250)

        TabPage3 = Pagina()
        Label76 = Etichetta(TabPage3, 20, 63, 120)
        ComboBoxComportamentoGuasto1 = Posa(Lista(), TabPage3, 150, 60, 220)
        LabelValoreRestituito1 = Etichetta(TabPage3, 390, 63, 180)
        NumericUpDownForzaturaVal1 = Posa(Numero(-200, 850), TabPage3, 580, 60, 100)
        Label79 = Etichetta(TabPage3, 20, 113, 120)
        ComboBoxComportamentoGuasto2 = Posa(Lista(), TabPage3, 150, 110, 220)
        LabelValoreRestituito2 = Etichetta(TabPage3, 390, 113, 180)
        NumericUpDownForzaturaVal2 = Posa(Numero(-200, 850), TabPage3, 580, 110, 100)
        Label84 = Etichetta(TabPage3, 20, 163, 120)
        ComboBoxComportamentoGuasto3 = Posa(Lista(), TabPage3, 150, 160, 220)
        LabelValoreRestituito3 = Etichetta(TabPage3, 390, 163, 180)
        NumericUpDownForzaturaVal3 = Posa(Numero(-200, 850), TabPage3, 580, 160, 100)
        Label88 = Etichetta(TabPage3, 20, 213, 120)
        ComboBoxComportamentoGuasto4 = Posa(Lista(), TabPage3, 150, 210, 220)
        LabelValoreRestituito4 = Etichetta(TabPage3, 390, 213, 180)
        NumericUpDownForzaturaVal4 = Posa(Numero(-200, 850), TabPage3, 580, 210, 100)

        TabPage4 = Pagina()
        DratefenGroupBoxProtocol = Posa(New Controlli.DratefenGroupBox, TabPage4, 10, 10, 750, 190)
        Label139 = Etichetta(DratefenGroupBoxProtocol, 15, 28, 250)
        NumericUpDownModbusNewAddr = Posa(Numero(1, 247), DratefenGroupBoxProtocol, 280, 25, 200)
        Label138 = Etichetta(DratefenGroupBoxProtocol, 15, 68, 250)
        ComboBoxNewBaud = Posa(Lista(), DratefenGroupBoxProtocol, 280, 65, 200)
        Label119 = Etichetta(DratefenGroupBoxProtocol, 15, 108, 250)
        ComboBoxNewParity = Posa(Lista(), DratefenGroupBoxProtocol, 280, 105, 200)
        Label131 = Etichetta(DratefenGroupBoxProtocol, 15, 148, 250)
        NumericUpDownModbusDelayResponse = Posa(Numero(0, 255), DratefenGroupBoxProtocol, 280, 145, 200)
        GroupBox43 = Posa(New Controlli.DratefenGroupBox, TabPage4, 10, 210, 750, 70)
        Label148 = Etichetta(GroupBox43, 15, 33, 250)
        cmbMBon = Posa(Lista(), GroupBox43, 280, 30, 200)

        TabPage9 = Pagina()
        DratefenGroupBox1 = Posa(New Controlli.DratefenGroupBox, TabPage9, 10, 50, 750, 200)
        picSwitchAddr1 = Posa(New PictureBox, DratefenGroupBox1, 40, 30, 25, 50)
        picSwitchAddr2 = Posa(New PictureBox, DratefenGroupBox1, 100, 30, 25, 50)
        picSwitchAddr3 = Posa(New PictureBox, DratefenGroupBox1, 160, 30, 25, 50)
        picSwitchAddr4 = Posa(New PictureBox, DratefenGroupBox1, 220, 30, 25, 50)
        picSwitchAddr5 = Posa(New PictureBox, DratefenGroupBox1, 280, 30, 25, 50)
        picSwitchAddr6 = Posa(New PictureBox, DratefenGroupBox1, 340, 30, 25, 50)
        picSwitchAddr7 = Posa(New PictureBox, DratefenGroupBox1, 400, 30, 25, 50)
        picSwitchAddr8 = Posa(New PictureBox, DratefenGroupBox1, 460, 30, 25, 50)
        picSwitchAddr9 = Posa(New PictureBox, DratefenGroupBox1, 520, 30, 25, 50)
        picSwitchAddr10 = Posa(New PictureBox, DratefenGroupBox1, 580, 30, 25, 50)
        labelSwitchAddr1 = Posa(New Label With {.Text = "1"}, DratefenGroupBox1, 40, 85, 30)
        labelSwitchAddr2 = Posa(New Label With {.Text = "2"}, DratefenGroupBox1, 100, 85, 30)
        labelSwitchAddr3 = Posa(New Label With {.Text = "3"}, DratefenGroupBox1, 160, 85, 30)
        labelSwitchAddr4 = Posa(New Label With {.Text = "4"}, DratefenGroupBox1, 220, 85, 30)
        labelSwitchAddr5 = Posa(New Label With {.Text = "5"}, DratefenGroupBox1, 280, 85, 30)
        labelSwitchAddr6 = Posa(New Label With {.Text = "6"}, DratefenGroupBox1, 340, 85, 30)
        labelSwitchAddr7 = Posa(New Label With {.Text = "7"}, DratefenGroupBox1, 400, 85, 30)
        labelSwitchAddr8 = Posa(New Label With {.Text = "8"}, DratefenGroupBox1, 460, 85, 30)
        labelSwitchAddr9 = Posa(New Label With {.Text = "9"}, DratefenGroupBox1, 520, 85, 30)
        labelSwitchAddr10 = Posa(New Label With {.Text = "10"}, DratefenGroupBox1, 580, 85, 30)
        LabelBaud = Etichetta(DratefenGroupBox1, 40, 125, 680)
        LabelAddr = Etichetta(DratefenGroupBox1, 40, 155, 680)

        TabPage29 = Pagina()
        btnSendStrum = Posa(New Button, TabPage29, 20, 60, 250, 40)
        pBar3 = Posa(New ProgressBar With {.Maximum = 38}, TabPage29, 20, 115, 720)
        btnChangeCfg = Posa(New Button, TabPage29, 20, 160, 250, 40)

        TabPage26 = Pagina()
        btnSaveCfgFile = Posa(New Button, TabPage26, 20, 60, 250, 40)
        btnSendMultipleStrum = Posa(New Button, TabPage26, 20, 120, 250, 40)
        ButtonTornaMenuCfg = Posa(New Button, TabPage26, 20, 180, 250, 40)

        TabPage10 = Pagina()
        Label152 = Etichetta(TabPage10, 20, 73, 250)
        numAddrSendMult = Posa(Numero(1, 247), TabPage10, 280, 70, 120)
        btn_sendClone = Posa(New Button, TabPage10, 20, 110, 250, 40)
        pBarMult = Posa(New ProgressBar With {.Maximum = 39}, TabPage10, 20, 165, 720)
        Label162 = Etichetta(TabPage10, 20, 205, 720)

        TabPage33 = Pagina()
        gboxIN1 = Posa(New Controlli.DratefenGroupBox, TabPage33, 10, 5, 370, 160)
        gboxIN2 = Posa(New Controlli.DratefenGroupBox, TabPage33, 390, 5, 370, 160)
        gboxIN3 = Posa(New Controlli.DratefenGroupBox, TabPage33, 10, 170, 370, 160)
        gboxIN4 = Posa(New Controlli.DratefenGroupBox, TabPage33, 390, 170, 370, 160)
        Label1 = Etichetta(gboxIN1, 10, 28, 180)
        TextBoxMisuraFloat1 = Posa(New TextBox With {.ReadOnly = True}, gboxIN1, 200, 25, 150)
        Label2 = Etichetta(gboxIN1, 10, 63, 180)
        TextBoxResistenzaFilo1 = Posa(New TextBox With {.ReadOnly = True}, gboxIN1, 200, 60, 150)
        Label81 = Etichetta(gboxIN1, 10, 98, 180)
        PictureBoxGuastoSensore1 = Posa(New PictureBox, gboxIN1, 200, 95, 22, 22)
        Label113 = Etichetta(gboxIN1, 10, 128, 180)
        PictureBoxGuastoCanale1 = Posa(New PictureBox, gboxIN1, 200, 125, 22, 22)
        Label11 = Etichetta(gboxIN2, 10, 28, 180)
        TextBoxMisuraFloat2 = Posa(New TextBox With {.ReadOnly = True}, gboxIN2, 200, 25, 150)
        Label4 = Etichetta(gboxIN2, 10, 63, 180)
        TextBoxResistenzaFilo2 = Posa(New TextBox With {.ReadOnly = True}, gboxIN2, 200, 60, 150)
        Label74 = Etichetta(gboxIN2, 10, 98, 180)
        PictureBoxGuastoSensore2 = Posa(New PictureBox, gboxIN2, 200, 95, 22, 22)
        Label87 = Etichetta(gboxIN2, 10, 128, 180)
        PictureBoxGuastoCanale2 = Posa(New PictureBox, gboxIN2, 200, 125, 22, 22)
        Label47 = Etichetta(gboxIN3, 10, 28, 180)
        TextBoxMisuraFloat3 = Posa(New TextBox With {.ReadOnly = True}, gboxIN3, 200, 25, 150)
        Label16 = Etichetta(gboxIN3, 10, 63, 180)
        TextBoxResistenzaFilo3 = Posa(New TextBox With {.ReadOnly = True}, gboxIN3, 200, 60, 150)
        Label77 = Etichetta(gboxIN3, 10, 98, 180)
        PictureBoxGuastoSensore3 = Posa(New PictureBox, gboxIN3, 200, 95, 22, 22)
        Label91 = Etichetta(gboxIN3, 10, 128, 180)
        PictureBoxGuastoCanale3 = Posa(New PictureBox, gboxIN3, 200, 125, 22, 22)
        Label83 = Etichetta(gboxIN4, 10, 28, 180)
        TextBoxMisuraFloat4 = Posa(New TextBox With {.ReadOnly = True}, gboxIN4, 200, 25, 150)
        Label80 = Etichetta(gboxIN4, 10, 63, 180)
        TextBoxResistenzaFilo4 = Posa(New TextBox With {.ReadOnly = True}, gboxIN4, 200, 60, 150)
        Label90 = Etichetta(gboxIN4, 10, 98, 180)
        PictureBoxGuastoSensore4 = Posa(New PictureBox, gboxIN4, 200, 95, 22, 22)
        Label82 = Etichetta(gboxIN4, 10, 128, 180)
        PictureBoxGuastoCanale4 = Posa(New PictureBox, gboxIN4, 200, 125, 22, 22)
        pBarReading = Posa(New ProgressBar With {.Maximum = 10}, TabPage33, 200, 340, 560)

        ResumeLayout(False)
        PerformLayout()
    End Sub
End Class
