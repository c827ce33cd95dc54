Imports Controlli
Imports System.IO.Ports
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Threading

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Procedura_guidata
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' A Windows Forms wizard that configures a four-channel sensor input device (Pt100 to Ni1000
    ''' types) over Modbus on a serial port, showing one tab page at a time. MostraPagina switches
    ''' pages and records the current one in stato, and btnAvanti and btnIndietro pick the next or
    ''' previous page from stato and mode. The device settings live in VALIs, one Integer per
    ''' register 0 to 38. The parallel arrays campi and chiavi carry these values to and from the
    ''' page controls and INI keys, while LeggiRegistri and ScriviRegistri carry them to and from
    ''' the device. A connection is found by hand or by the Timer2 search, and Timer3 polls live
    ''' readings on page 13. Load must build chiavi, campi and testi before any handler uses them.
    ''' </summary>
    Private cult As String
    ''' <summary>
    ''' Starts at 0 until assigned, so code that branches on it sees 0 first.
    ''' </summary>
    Private mode As Integer
    ''' <summary>
    ''' Starts False until set.
    ''' </summary>
    Private flag_test_configurazione As Boolean
    ''' <summary>
    ''' Public, so any code holding the form can replace it. It is Nothing until assigned.
    ''' </summary>
    Public inifile As String

    ''' <summary>
    ''' Nothing until an instance is assigned. Any member call on it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private mCom As clsSeriale
    ''' <summary>
    ''' Nothing until assigned, like mCom. Accessing it before then throws.
    ''' </summary>
    Private mRtu As clsModbus

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or ReDim'd. Reading
    ''' Length or an element before then throws.
    ''' </summary>
    Private tabs() As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Integer fields start at 0, so 0 is the state in force before anything sets it.
    ''' </summary>
    Private stato As Integer

    'Variabili per ricerca automatica 
    Private ricautComs() As String
    ''' <summary>
    ''' These counters start at 0 and keep their last values between uses unless they are reset.
    ''' </summary>
    Private ricautIndCom As Integer
    Private ricautBaud As Integer
    Private ricautParity As Integer
    Private ricautAddr As Integer

    ''' <summary>
    ''' Nothing until assigned.
    ''' </summary>
    Private sezMain As String

    ''' <summary>
    ''' The Key fields come in groups of four, numbered 1 to 4, one per input channel. Adding or
    ''' removing a channel means changing every group and the matching numbered controls below.
    ''' </summary>
    Private KeyInputType1 As String
    Private KeyInputType2 As String
    Private KeyInputType3 As String
    Private KeyInputType4 As String

    Private KeyUnit1 As String
    Private KeyUnit2 As String
    Private KeyUnit3 As String
    Private KeyUnit4 As String

    Private KeyThirdWireCompensation1 As String
    Private KeyThirdWireCompensation2 As String
    Private KeyThirdWireCompensation3 As String
    Private KeyThirdWireCompensation4 As String

    Private KeyFrequency1 As String
    Private KeyFrequency2 As String
    Private KeyFrequency3 As String
    Private KeyFrequency4 As String

    Private KeyFilter1 As String
    Private KeyFilter2 As String
    Private KeyFilter3 As String
    Private KeyFilter4 As String

    Private KeyFailLed1 As String
    Private KeyFailLed2 As String
    Private KeyFailLed3 As String
    Private KeyFailLed4 As String

    Private KeyFailAction1 As String
    Private KeyFailAction2 As String
    Private KeyFailAction3 As String
    Private KeyFailAction4 As String

    Private KeyFailVault1 As String
    Private KeyFailVault2 As String
    Private KeyFailVault3 As String
    Private KeyFailVault4 As String

    ''' <summary>
    ''' A single field, not one per channel, unlike the groups above.
    ''' </summary>
    Private KeyFloatingPointType As String

    ''' <summary>
    ''' These five cover the communication settings and have no per-channel counterparts.
    ''' </summary>
    Private keyModConfiguration As String
    Private keyModAddr As String
    Private keyModBaud As String
    Private keyModParity As String
    Private keyModResponse As String

    ''' <summary>
    ''' Declared without bounds, so this is Nothing until allocated. dimVALIS is a separate Integer
    ''' and does not follow resizes of VALIs on its own. Code that resizes one must also update the
    ''' other, and VALIs.Length gives the real allocated size.
    ''' </summary>
    Private VALIs() As Integer
    ''' <summary>
    ''' Starts at 0 whether or not VALIs has been allocated.
    ''' </summary>
    Private dimVALIS As Integer

    ''' <summary>
    ''' Nothing until assigned.
    ''' </summary>
    Private wkdir As String

    ''' <summary>
    ''' The four LedFail fields start at 0 until set, one per channel.
    ''' </summary>
    Private LedFail1 As Integer
    Private LedFail2 As Integer
    Private LedFail3 As Integer
    Private LedFail4 As Integer

    ''' <summary>
    ''' Nothing until allocated, like the other unbounded arrays here.
    ''' </summary>
    Private ra_values() As String
    ''' <summary>
    ''' The ra_ counters start at 0, and ra_newAddr starts False.
    ''' </summary>
    Private ra_index As Integer
    Private ra_addr As Integer
    Private ra_addr_max As Integer
    Private ra_total As Integer
    Private ra_tent As Integer
    Private ra_newAddr As Boolean

    ''' <summary>
    ''' Starts False, so the form treats itself as not offline until this is set.
    ''' </summary>
    Private offline As Boolean

    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private fw As Integer

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means any handler that names one of these fields in a Handles clause is bound
    ''' through the field. Renaming or removing a field breaks those handlers. Assigning another
    ''' control to the field moves the handlers to the new control.
    ''' </summary>
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so reading it into Integer or Single needs a conversion.
    ''' Setting Value outside Minimum to Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    ''' <summary>
    ''' SelectedIndex is -1 while no item is selected, so code that uses it as an index into a list
    ''' must handle -1.
    ''' </summary>
    Friend WithEvents ComboBox13 As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboBox14 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox15 As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ComboBox16 As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox38 As System.Windows.Forms.RichTextBox
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents RichTextBox39 As System.Windows.Forms.RichTextBox
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents RichTextBox40 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox41 As System.Windows.Forms.RichTextBox
    Friend WithEvents NumericUpDown10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox42 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox43 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox44 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox45 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox17 As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox46 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox18 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox19 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox47 As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents RichTextBox48 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox49 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox20 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox50 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox51 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox52 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox21 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox53 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox54 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox55 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox56 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox57 As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox22 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox58 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox23 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox59 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox60 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox61 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox24 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox62 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox63 As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBox64 As System.Windows.Forms.RichTextBox
    Friend WithEvents NumericUpDown11 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBox25 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox65 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox66 As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents RichTextBox67 As System.Windows.Forms.RichTextBox
    Friend WithEvents NumericUpDown12 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RichTextBox68 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox26 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox69 As System.Windows.Forms.RichTextBox
    Friend WithEvents NumericUpDown13 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RichTextBox70 As System.Windows.Forms.RichTextBox
    Friend WithEvents NumericUpDown14 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RichTextBox71 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox27 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox72 As System.Windows.Forms.RichTextBox
    Friend WithEvents ComboBox28 As System.Windows.Forms.ComboBox
    Friend WithEvents RichTextBox73 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox74 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox25 As System.Windows.Forms.RichTextBox
    Friend WithEvents btnIndietro As System.Windows.Forms.Button
    Friend WithEvents btnAvanti As System.Windows.Forms.Button
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread. Handlers can touch controls directly, but
    ''' a handler that blocks, for example while waiting on a serial reply, freezes the whole form
    ''' until it returns. Ticks do not run concurrently with each other on that thread.
    ''' </summary>
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Runs on the UI thread, like Timer3.
    ''' </summary>
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EsciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformazioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents txtStato As System.Windows.Forms.TextBox
    Friend WithEvents LinguaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonHome As System.Windows.Forms.Button
    Friend WithEvents ControllaAggiornamentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These tab pages, group boxes and track bars are types from the Controlli namespace, not the
    ''' standard Windows Forms ones.
    ''' </summary>
    Friend WithEvents TabPage13 As Controlli.DratefenTabPage
    Friend WithEvents TabPage14 As Controlli.DratefenTabPage
    Friend WithEvents TabPage15 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox17 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox18 As Controlli.DratefenGroupBox
    Friend WithEvents TabPage16 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox19 As Controlli.DratefenGroupBox
    Friend WithEvents TabPage17 As Controlli.DratefenTabPage
    Friend WithEvents TrackBar1 As Controlli.DratefenTrackBar
    Friend WithEvents TabPage18 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox20 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox21 As Controlli.DratefenGroupBox
    Friend WithEvents TabPage19 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox22 As Controlli.DratefenGroupBox
    Friend WithEvents TabPage20 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox23 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox24 As Controlli.DratefenGroupBox
    Friend WithEvents TrackBar2 As Controlli.DratefenTrackBar
    Friend WithEvents TabPage21 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox25 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox26 As Controlli.DratefenGroupBox
    Friend WithEvents TabPage22 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox27 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox28 As Controlli.DratefenGroupBox
    Friend WithEvents TabPage23 As Controlli.DratefenTabPage
    Friend WithEvents GroupBox29 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox30 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox31 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox32 As Controlli.DratefenGroupBox
    Friend WithEvents GroupBox33 As Controlli.DratefenGroupBox
    ''' <summary>
    ''' Runs on the UI thread, like the other timers.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents FileToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LinguaToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InformazioniToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControllaAggiornamentoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Filled by ApplicaLingua with every name in the language file, including names that match no
    ''' control. Messages such as msgErroreLettura are read through the Dictionary indexer, which
    ''' throws KeyNotFoundException if the loaded language file lacks that key.
    ''' </summary>
    Private testi As New Dictionary(Of String, String)
    ''' <summary>
    ''' Folder of the running assembly. ApplicaLingua looks for the Lingue subfolder here, so the
    ''' result does not depend on the current directory.
    ''' </summary>
    Private ReadOnly cartella As String = Path.GetDirectoryName(GetType(Procedura_guidata).Assembly.Location)
    ''' <summary>
    ''' Version of this assembly. It is shown in the version label and the information box, and
    ''' compared with the downloaded version in EsitoAggiornamento.
    ''' </summary>
    Friend ReadOnly versione As Version = GetType(Procedura_guidata).Assembly.GetName().Version

    Private Sub Procedura_guidata_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The position in this array is the page number used by MostraPagina, btnAvanti and the
        ' table in btnIndietro. TabPage35 is page 0 and TabPage33 is page 13, so reordering the
        ' array renumbers every page in the form.
        tabs = {TabPage35, TabPage30, TabPage31, TabPage1, TabPage27, TabPage28, TabPage2, TabPage3, TabPage4, TabPage9, TabPage29, TabPage26, TabPage10, TabPage33}
        ' Both values come from the per-user registry key opened by Impostazioni. When a value is
        ' absent, the default applies: "it" for the language and the user's Documents folder for
        ' wkdir.
        cult = Impostazioni().GetValue("cult", "it")
        wkdir = Impostazioni().GetValue("wkdir", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        ' The position of each item is the number stored in VALIs through SelectedIndex, so
        ' reordering a list changes what is written to the device and to files. For example,
        ' Pt1000 is stored as 2.
        For Each c In {ComboBoxTipo1, ComboBoxTipo2, ComboBoxTipo3, ComboBoxTipo4}
            c.Items.AddRange({"Pt100", "Pt500", "Pt1000", "Ni100", "Ni1000"})
        Next
        For Each c In {ComboBoxUnitaMisura1, ComboBoxUnitaMisura2, ComboBoxUnitaMisura3, ComboBoxUnitaMisura4}
            c.Items.AddRange({"°C", "°F"})
        Next
        For Each c In {ComboBoxFiltraggio1, ComboBoxFiltraggio2, ComboBoxFiltraggio3, ComboBoxFiltraggio4}
            c.Items.AddRange({"0", "1", "2", "3", "4", "5", "6"})
        Next
        ' The order of this list matches the shared bauds array, so index i here means bauds(i)
        ' everywhere else, for example 1 means 19200.
        For Each c In {cmbModbusBaud, ComboBoxNewBaud}
            c.Items.AddRange({"9600", "19200", "38400", "57600"})
        Next
        ComboBoxReiezioneFreqRete.Items.AddRange({"50 Hz", "60 Hz"})
        ' Only the ports present when the form loads are listed. The first port is preselected
        ' only when at least one exists.
        cmbModbusCom.Items.AddRange(SerialPort.GetPortNames())
        If cmbModbusCom.Items.Count > 0 Then cmbModbusCom.SelectedIndex = 0
        cmbModbusBaud.SelectedIndex = 0
        ' A single serial object is kept for the whole session. Connetti later wraps it in a new
        ' clsModbus each time a device answers.
        mCom = New clsSeriale()
        ' Every non-public instance field whose name starts with "key", in any case, is set to its
        ' own name minus the first three letters. For example, KeyFailLed2 becomes "FailLed2" and
        ' keyModBaud becomes "ModBaud", and these strings are the INI key names. This must run
        ' before chiavi is built, because that array copies the strings the fields hold at that
        ' moment.
        For Each campo In Me.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If campo.Name.StartsWith("key", StringComparison.OrdinalIgnoreCase) Then campo.SetValue(Me, campo.Name.Substring(3))
        Next
        sezMain = "MAIN"
        ' The register layout is as follows. 0 holds the firmware. 1 to 4 hold the address, baud
        ' index, parity index and response delay. 5 holds the configuration and 6 the
        ' floating-point word order. Channel n (0 to 3) occupies 7+8n to 14+8n, in this order:
        ' input type, unit, third-wire compensation, frequency, filter, fail LED, fail action and
        ' forced value.
        dimVALIS = 39
        ReDim VALIs(dimVALIS - 1)
        ' chiavi(r) is the INI key for VALIs(r). Slot 0 is Nothing because the firmware register
        ' is never saved to or loaded from a file.
        chiavi = {Nothing, keyModAddr, keyModBaud, keyModParity, keyModResponse, keyModConfiguration, KeyFloatingPointType,
            KeyInputType1, KeyUnit1, KeyThirdWireCompensation1, KeyFrequency1, KeyFilter1, KeyFailLed1, KeyFailAction1, KeyFailVault1,
            KeyInputType2, KeyUnit2, KeyThirdWireCompensation2, KeyFrequency2, KeyFilter2, KeyFailLed2, KeyFailAction2, KeyFailVault2,
            KeyInputType3, KeyUnit3, KeyThirdWireCompensation3, KeyFrequency3, KeyFilter3, KeyFailLed3, KeyFailAction3, KeyFailVault3,
            KeyInputType4, KeyUnit4, KeyThirdWireCompensation4, KeyFrequency4, KeyFilter4, KeyFailLed4, KeyFailAction4, KeyFailVault4}
        ' campi(r) is the control for VALIs(r), in the same order as chiavi. Slot 0 and the fail
        ' LED slots 12, 20, 28 and 36 are Nothing; the LedFail fields carry those values instead.
        ' The frequency slots 10, 18, 26 and 34 all point at the one ComboBoxReiezioneFreqRete, so
        ' a single choice covers every channel.
        campi = {Nothing, NumericUpDownModbusNewAddr, ComboBoxNewBaud, ComboBoxNewParity, NumericUpDownModbusDelayResponse, cmbMBon, ComboBoxTipoFloatingPoint,
            ComboBoxTipo1, ComboBoxUnitaMisura1, ComboBoxCompensazioneTerzoFilo1, ComboBoxReiezioneFreqRete, ComboBoxFiltraggio1, Nothing, ComboBoxComportamentoGuasto1, NumericUpDownForzaturaVal1,
            ComboBoxTipo2, ComboBoxUnitaMisura2, ComboBoxCompensazioneTerzoFilo2, ComboBoxReiezioneFreqRete, ComboBoxFiltraggio2, Nothing, ComboBoxComportamentoGuasto2, NumericUpDownForzaturaVal2,
            ComboBoxTipo3, ComboBoxUnitaMisura3, ComboBoxCompensazioneTerzoFilo3, ComboBoxReiezioneFreqRete, ComboBoxFiltraggio3, Nothing, ComboBoxComportamentoGuasto3, NumericUpDownForzaturaVal3,
            ComboBoxTipo4, ComboBoxUnitaMisura4, ComboBoxCompensazioneTerzoFilo4, ComboBoxReiezioneFreqRete, ComboBoxFiltraggio4, Nothing, ComboBoxComportamentoGuasto4, NumericUpDownForzaturaVal4}
        ' Loads the texts into testi and the controls before MostraPagina or anything else reads
        ' them. cmbModbusParity gets no items in this method, so its selection is set only
        ' afterwards, once the language file may have filled it.
        ApplicaLingua(cult)
        cmbModbusParity.SelectedIndex = 0
        MostraPagina(0)
    End Sub

    Private Sub ApplicaLingua(lingua As String)
        cult = lingua
        ' The language file is Lingue\<lingua>.txt next to the assembly. A missing file makes
        ' ReadAllLines throw, and nothing here catches it.
        For Each riga In File.ReadAllLines(Path.Combine(cartella, "Lingue", lingua & ".txt"))
            ' The line format is "name1,name2=text", split at the first '='. Lines without '=' are
            ' skipped, and a literal \n in the text becomes a line break. For example,
            ' "lblA,lblB=Hello\nWorld" gives both names a two-line text.
            Dim i = riga.IndexOf("="c)
            If i < 0 Then Continue For
            Dim testo = riga.Substring(i + 1).Replace("\n", vbCrLf)
            For Each nome In riga.Substring(0, i).Split(","c)
                testi(nome) = testo
                ' Visual Basic exposes WithEvents fields as properties, and Friend ones are found
                ' with the NonPublic flag. This lets a name in the file reach its control. Names
                ' with no matching property stay only in testi.
                Dim p = Me.GetType().GetProperty(nome, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                If p Is Nothing Then Continue For
                Dim c = p.GetValue(Me)
                ' For a combo box, the text split at '|' becomes the new item list. The old
                ' SelectedIndex is put back, so switching language keeps the user's choice, for
                ' example index 2 stays 2. c is Object, so these calls are late-bound.
                If TypeOf c Is ComboBox Then
                    Dim scelta = c.SelectedIndex
                    c.Items.Clear()
                    c.Items.AddRange(testo.Split("|"c))
                    c.SelectedIndex = scelta
                Else
                    c.Text = testo
                End If
            Next
        Next
        ' The version is appended to whatever text the label holds at this point.
        Label_versione.Text &= " " & versione.ToString()
        ' The switch captions are built from testi formats, so they are redrawn once a new
        ' language has been loaded.
        Interruttori(Nothing, Nothing)
    End Sub

    Private chiavi() As String
    Private campi() As Object

    ''' <summary>
    ''' Copies VALIs(1) to VALIs(38) into the controls. Combo boxes take the value as an index.
    ''' Numeric controls read it as a signed 16-bit value, so 65535 becomes -1 and 65000 becomes
    ''' -536, while 32767 stays as it is. Slot 0 is skipped. The shared frequency combo is set four
    ''' times, and the last write, from slot 34 (channel 4), wins.
    ''' </summary>
    Private Sub VALIsInPagine()
        For r = 1 To dimVALIS - 1
            If TypeOf campi(r) Is ComboBox Then
                campi(r).SelectedIndex = VALIs(r)
            ElseIf campi(r) IsNot Nothing Then
                campi(r).Value = If(VALIs(r) > 32767, VALIs(r) - 65536, VALIs(r))
            End If
        Next
        ' The fail LED registers have no control in campi, so they are kept in the LedFail fields
        ' for PagineInVALIs to write back.
        LedFail1 = VALIs(12)
        LedFail2 = VALIs(20)
        LedFail3 = VALIs(28)
        LedFail4 = VALIs(36)
    End Sub

    ''' <summary>
    ''' The reverse of VALIsInPagine. A combo box with no selection stores -1. A numeric Decimal
    ''' Value is converted to Integer by late binding, and negative values stay negative rather than
    ''' being mapped back above 32767. The frequency combo's single index is written into all four
    ''' channel slots.
    ''' </summary>
    Private Sub PagineInVALIs()
        For r = 1 To dimVALIS - 1
            If TypeOf campi(r) Is ComboBox Then
                VALIs(r) = campi(r).SelectedIndex
            ElseIf campi(r) IsNot Nothing Then
                VALIs(r) = campi(r).Value
            End If
        Next
        VALIs(12) = LedFail1
        VALIs(20) = LedFail2
        VALIs(28) = LedFail3
        VALIs(36) = LedFail4
    End Sub

    ''' <summary>
    ''' Starts a blank configuration. ReDim zeroes every register; then the firmware from the last
    ''' connection is kept in slot 0. The address is set to 1, the configuration register to 1, and,
    ''' for each channel, third-wire compensation (9+8n) and fail LED (12+8n) to 1. For example,
    ''' slots 9, 17, 25 and 33 all become 1.
    ''' </summary>
    Private Sub btnNuovaCfg_Click(sender As Object, e As EventArgs) Handles btnNuovaCfg.Click
        mode = 1
        ReDim VALIs(dimVALIS - 1)
        VALIs(0) = fw
        VALIs(1) = 1
        VALIs(5) = 1
        For n = 0 To 3
            VALIs(9 + 8 * n) = 1
            VALIs(12 + 8 * n) = 1
        Next
        VALIsInPagine()
        MostraPagina(6)
    End Sub

    ''' <summary>
    ''' All four channels are re-evaluated whichever combo fired. A forced value can be edited only
    ''' when its fail action index is 2.
    ''' </summary>
    Private Sub ComboBoxComportamentoGuasto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxComportamentoGuasto1.SelectedIndexChanged,
            ComboBoxComportamentoGuasto2.SelectedIndexChanged, ComboBoxComportamentoGuasto3.SelectedIndexChanged, ComboBoxComportamentoGuasto4.SelectedIndexChanged
        NumericUpDownForzaturaVal1.Enabled = ComboBoxComportamentoGuasto1.SelectedIndex = 2
        NumericUpDownForzaturaVal2.Enabled = ComboBoxComportamentoGuasto2.SelectedIndex = 2
        NumericUpDownForzaturaVal3.Enabled = ComboBoxComportamentoGuasto3.SelectedIndex = 2
        NumericUpDownForzaturaVal4.Enabled = ComboBoxComportamentoGuasto4.SelectedIndex = 2
    End Sub

    ''' <summary>
    ''' Builds a 10-bit switch pattern from the baud index shifted into bits 8 and up and the
    ''' address in the low bits, with -1 treated as 0. For example, baud index 1 and address 5 give
    ''' 256 + 5 = 261 (binary 0100000101), which turns switches 2, 8 and 10 black.
    ''' </summary>
    Private Sub Interruttori(sender As Object, e As EventArgs) Handles NumericUpDownModbusNewAddr.ValueChanged, ComboBoxNewBaud.SelectedIndexChanged
        Dim codice = (Math.Max(0, ComboBoxNewBaud.SelectedIndex) << 8) Or CInt(NumericUpDownModbusNewAddr.Value)
        Dim interruttori = {picSwitchAddr1, picSwitchAddr2, picSwitchAddr3, picSwitchAddr4, picSwitchAddr5, picSwitchAddr6, picSwitchAddr7, picSwitchAddr8, picSwitchAddr9, picSwitchAddr10}
        For i = 0 To 9
            ' Switch i shows bit 9 - i, so the first picture box is the most significant bit.
            interruttori(i).BackColor = If(((codice >> (9 - i)) And 1) = 1, Color.Black, Color.White)
        Next
        LabelBaud.Text = String.Format(testi("msgSwitchBaud"), ComboBoxNewBaud.Text)
        LabelAddr.Text = String.Format(testi("msgSwitchAddr"), NumericUpDownModbusNewAddr.Value)
    End Sub

    ''' <summary>
    ''' Reads 13 registers at a time from 0, 13 and 26, which covers exactly slots 0 to 38. If any
    ''' read fails, it stops with an error: earlier blocks may already be copied into VALIs, but the
    ''' pages are not refreshed. This needs mRtu from a successful Connetti; MostraPagina disables
    ''' the button while offline.
    ''' </summary>
    Private Sub btnLoadStrum_Click(sender As Object, e As EventArgs) Handles btnLoadStrum.Click
        Dim valori() As Integer = Nothing
        pBar2.Value = 0
        For r = 0 To dimVALIS - 1 Step 13
            If Not mRtu.LeggiRegistri(r, 13, valori) Then
                txtStato.Text = testi("msgErroreLettura")
                Return
            End If
            Array.Copy(valori, 0, VALIs, r, 13)
            pBar2.Value = r + 13
        Next
        ' The firmware slot read from the device becomes the value kept by later new or loaded
        ' configurations.
        fw = VALIs(0)
        VALIsInPagine()
        MostraPagina(6)
    End Sub

    ''' <summary>
    ''' Writes registers 5 to 21, then 22 to 38, and only then 1 to 4, so the address, baud, parity
    ''' and delay change after everything else has gone through the old link. After that, the port
    ''' and the Modbus address switch to the new values; for example, VALIs(2) = 1 and VALIs(3) = 2
    ''' give 19200 with odd parity. The bar advances to 38. A failed block returns False before the
    ''' link is switched.
    ''' </summary>
    Private Function ScriviConfigurazione(barra As ProgressBar) As Boolean
        barra.Value = 0
        For Each blocco In {({5, 17}), ({22, 17}), ({1, 4})}
            If Not mRtu.ScriviRegistri(blocco(0), VALIs.Skip(blocco(0)).Take(blocco(1)).ToArray()) Then Return False
            barra.Value += blocco(1)
        Next
        mCom.Imposta(bauds(VALIs(2)), parita(VALIs(3)))
        mRtu.Indirizzo = VALIs(1)
        Return True
    End Function

    ''' <summary>
    ''' Takes the current page values into VALIs first, so the written registers match what the user
    ''' sees.
    ''' </summary>
    Private Sub btnSendStrum_Click(sender As Object, e As EventArgs) Handles btnSendStrum.Click
        PagineInVALIs()
        txtStato.Text = testi(If(ScriviConfigurazione(pBar3), "msgInviato", "msgErroreScrittura"))
    End Sub

    ''' <summary>
    ''' Writes the configuration to a device at the address in numAddrSendMult, then verifies it
    ''' over the new link. The starting address, baud and parity are saved so the link can be
    ''' restored for the next device.
    ''' </summary>
    Private Sub btn_sendClone_Click(sender As Object, e As EventArgs) Handles btn_sendClone.Click
        Dim indirizzo = mRtu.Indirizzo, baud = mCom.Baud, par = mCom.Parita
        Dim valori() As Integer = Nothing
        ra_addr = numAddrSendMult.Value
        PagineInVALIs()
        VALIs(1) = ra_addr
        Dim riuscito = ScriviConfigurazione(pBarMult)
        ra_tent = 0
        ' ScriviConfigurazione has already switched to the new settings, so register 1 is read
        ' back at the new address. The loop allows up to three failed reads before it gives up.
        While riuscito AndAlso ra_tent < 3 AndAlso Not mRtu.LeggiRegistri(1, 1, valori)
            ra_tent += 1
        End While
        ' The short-circuit stops valori from being read when the write failed or no read
        ' succeeded. The device counts as cloned only if its register 1 echoes the address just
        ' written.
        riuscito = riuscito AndAlso ra_tent < 3 AndAlso valori(0) = ra_addr
        ' Runs on success and on failure alike, so the next clone starts from the link the user
        ' began with.
        mCom.Imposta(baud, par)
        mRtu.Indirizzo = indirizzo
        If Not riuscito Then
            txtStato.Text = testi("msgErroreScrittura")
            Return
        End If
        ra_total += 1
        Label162.Text = String.Format(testi("msgContati"), ra_total)
        ' Addresses stop advancing at ra_addr_max, which btnSendMultipleStrum sets to 247.
        If ra_addr >= ra_addr_max Then
            txtStato.Text = testi("msgUltimoIndirizzo")
        Else
            numAddrSendMult.Value = ra_addr + 1
            txtStato.Text = String.Format(testi("msgClonato"), ra_addr)
        End If
    End Sub

    ''' <summary>
    ''' Reads register 6 from the device itself, so Decodifica uses the device's word order rather
    ''' than the one on the pages; the value overwrites VALIs(6).
    ''' </summary>
    Private Sub btnTestCfg_Click(sender As Object, e As EventArgs) Handles btnTestCfg.Click
        Dim valori() As Integer = Nothing
        mode = 3
        If Not mRtu.LeggiRegistri(6, 1, valori) Then
            txtStato.Text = testi("msgErroreLettura")
            Return
        End If
        VALIs(6) = valori(0)
        ' MostraPagina(13) leaves Timer3 alone. The flag must be set before the direct Timer3_Tick
        ' call, which returns at once when the flag is False, so the first reading appears without
        ' waiting for an interval.
        MostraPagina(13)
        flag_test_configurazione = True
        Timer3_Tick(Nothing, Nothing)
        Timer3.Start()
    End Sub

    ''' <summary>
    ''' Joins two 16-bit registers into an IEEE single, taking the word order from VALIs(6): 0 means
    ''' the high word comes first. For example, registers 16256 and 0 in that order give bits
    ''' 0x3F800000, which is "1.00". GetBytes and ToSingle use the same byte order, so the bits are
    ''' reinterpreted unchanged.
    ''' </summary>
    Private Function Decodifica(v() As Integer, i As Integer) As String
        Dim alta = If(VALIs(6) = 0, v(i), v(i + 1))
        Dim bassa = If(VALIs(6) = 0, v(i + 1), v(i))
        Return BitConverter.ToSingle(BitConverter.GetBytes((alta << 16) Or bassa), 0).ToString("0.00")
    End Function

    ''' <summary>
    ''' Reads 17 registers from 39. Offsets 0 to 7 hold four measurements, 8 to 15 four wire
    ''' resistances, and 16 the fault bits. In the fault word, bit n marks sensor n + 1 and bit n+4
    ''' marks channel n + 1. For example, 0x12 turns sensor 2 and channel 1 red. A failed read stops
    ''' polling.
    ''' </summary>
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        Dim valori() As Integer = Nothing
        If Not flag_test_configurazione Then
            Return
        ElseIf Not mRtu.LeggiRegistri(39, 17, valori) Then
            Timer3.Stop()
            flag_test_configurazione = False
            txtStato.Text = testi("msgErroreLettura")
        Else
            Dim misure = {TextBoxMisuraFloat1, TextBoxMisuraFloat2, TextBoxMisuraFloat3, TextBoxMisuraFloat4}
            Dim fili = {TextBoxResistenzaFilo1, TextBoxResistenzaFilo2, TextBoxResistenzaFilo3, TextBoxResistenzaFilo4}
            Dim sensori = {PictureBoxGuastoSensore1, PictureBoxGuastoSensore2, PictureBoxGuastoSensore3, PictureBoxGuastoSensore4}
            Dim canali = {PictureBoxGuastoCanale1, PictureBoxGuastoCanale2, PictureBoxGuastoCanale3, PictureBoxGuastoCanale4}
            For n = 0 To 3
                misure(n).Text = Decodifica(valori, 2 * n)
                fili(n).Text = Decodifica(valori, 8 + 2 * n)
                sensori(n).BackColor = If(((valori(16) >> n) And 1) = 1, Color.Red, Color.Green)
                canali(n).BackColor = If(((valori(16) >> (n + 4)) And 1) = 1, Color.Red, Color.Green)
            Next
            ' The bar steps by one per successful reading and wraps to 0 after reaching Maximum.
            pBarReading.Value = (pBarReading.Value + 1) Mod (pBarReading.Maximum + 1)
        End If
    End Sub

    ''' <summary>
    ''' Remembers the file, and stores its folder in the registry so the next open or save dialog
    ''' starts there.
    ''' </summary>
    Private Sub Ricorda(nome As String)
        inifile = nome
        wkdir = Path.GetDirectoryName(nome)
        Impostazioni().SetValue("wkdir", wkdir)
    End Sub

    ''' <summary>
    ''' Reads every key 1 to 38 from the main section into a new array. VALIs is replaced only when
    ''' all of them parse, so any exception (missing file, missing key, text that is not a number)
    ''' leaves the current configuration and pages as they were. The firmware slot keeps the last
    ''' connected value.
    ''' </summary>
    Friend Sub CaricaFile(nome As String)
        Try
            Dim sezione = New IniParser.FileIniDataParser().ReadFile(nome)(sezMain)
            Dim nuovi(dimVALIS - 1) As Integer
            nuovi(0) = fw
            For r = 1 To dimVALIS - 1
                nuovi(r) = Integer.Parse(sezione(chiavi(r)))
            Next
            VALIs = nuovi
            VALIsInPagine()
            Ricorda(nome)
            MostraPagina(6)
        Catch ex As Exception
            txtStato.Text = String.Format(testi("msgErroreFile"), nome)
        End Try
    End Sub

    ''' <summary>
    ''' The controls are copied into VALIs first, so the file holds what the pages show. Only slots
    ''' 1 to 38 are written, never the firmware. The file is remembered only when the write
    ''' succeeds.
    ''' </summary>
    Friend Sub SalvaFile(nome As String)
        PagineInVALIs()
        Dim dati As New IniParser.Model.IniData()
        dati.Sections.AddSection(sezMain)
        For r = 1 To dimVALIS - 1
            dati(sezMain)(chiavi(r)) = VALIs(r).ToString()
        Next
        Try
            Call New IniParser.FileIniDataParser().WriteFile(nome, dati)
            Ricorda(nome)
            txtStato.Text = String.Format(testi("msgSalvato"), nome)
        Catch ex As Exception
            txtStato.Text = String.Format(testi("msgErroreFile"), nome)
        End Try
    End Sub

    Private Sub btnLoadFile_Click(sender As Object, e As EventArgs) Handles btnLoadFile.Click
        ' The dialog starts in the remembered folder and shows only .ini files.
        Using dialogo As New OpenFileDialog With {.InitialDirectory = wkdir, .Filter = "INI|*.ini"}
            If dialogo.ShowDialog() = DialogResult.OK Then CaricaFile(dialogo.FileName)
        End Using
    End Sub

    Private Sub btnSaveCfgFile_Click(sender As Object, e As EventArgs) Handles btnSaveCfgFile.Click
        ' The suggested name is the last file loaded or saved.
        Using dialogo As New SaveFileDialog With {.InitialDirectory = wkdir, .Filter = "INI|*.ini", .FileName = Path.GetFileName(inifile)}
            If dialogo.ShowDialog() = DialogResult.OK Then SalvaFile(dialogo.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Shows only page n by clearing the tab control and adding that single page, and records n in
    ''' stato for the navigation buttons.
    ''' </summary>
    Private Sub MostraPagina(n As Integer)
        stato = n
        TabControl1.Select()
        TabControl1.TabPages.Clear()
        TabControl1.TabPages.Add(tabs(n))
        btnIndietro.Enabled = n > 0
        ' Forward is available only on page 0, page 3 and pages 6 to 10. The other pages move on
        ' through their own buttons.
        btnAvanti.Enabled = n = 0 OrElse n = 3 OrElse (n >= 6 AndAlso n <= 10)
        ' Reads offline at call time, so callers that change offline must set it before calling.
        btnTestCfg.Enabled = Not offline
        btnLoadStrum.Enabled = Not offline
        ' Leaving page 2 ends the automatic search, and leaving page 13 ends live polling; both
        ' run on the UI thread.
        If n <> 2 Then Timer2.Stop()
        If n <> 13 Then
            flag_test_configurazione = False
            Timer3.Stop()
        End If
    End Sub

    ''' <summary>
    ''' These are indexed by combo SelectedIndex and by VALIs(2) and VALIs(3). Index 0 is 9600 baud
    ''' and no parity.
    ''' </summary>
    Private Shared ReadOnly bauds() As Integer = {9600, 19200, 38400, 57600}
    Private Shared ReadOnly parita() As Parity = {Parity.None, Parity.Even, Parity.Odd}

    ''' <summary>
    ''' baud and par are indices, used here only for the status message. A new clsModbus replaces
    ''' mRtu on every call. Register 0 is read as the firmware, and a successful read also clears
    ''' offline.
    ''' </summary>
    Private Function Connetti(porta As String, baud As Integer, par As Integer, indirizzo As Integer) As Boolean
        Dim valori() As Integer = Nothing
        mRtu = New clsModbus(mCom, indirizzo)
        If Not mRtu.LeggiRegistri(0, 1, valori) Then Return False
        fw = valori(0)
        offline = False
        txtStato.Text = String.Format(testi("msgConnesso"), porta, bauds(baud), cmbModbusParity.Items(par), indirizzo, fw)
        Return True
    End Function

    ''' <summary>
    ''' Resets the search to the first port, 9600 baud, no parity and address 1. The bar counts
    ''' every combination over addresses 1 to 247; for example, 2 ports give 2 × 4 × 3 × 247 = 5928.
    ''' Math.Max keeps the maximum at 1 when there are no ports.
    ''' </summary>
    Private Sub btnRicercaAut_Click(sender As Object, e As EventArgs) Handles btnRicercaAut.Click
        ricautComs = SerialPort.GetPortNames()
        ricautIndCom = 0
        ricautBaud = 0
        ricautParity = 0
        ricautAddr = 1
        pBarRicercaAut.Value = 0
        pBarRicercaAut.Maximum = Math.Max(1, ricautComs.Length * bauds.Length * parita.Length * 247)
        MostraPagina(2)
        Timer2.Start()
    End Sub

    ''' <summary>
    ''' Tries one combination per tick. The address changes fastest, then parity, then baud, then
    ''' port. Running past the last port returns to page 1 with a no-answer message.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If ricautIndCom >= ricautComs.Length Then
            MostraPagina(1)
            txtStato.Text = testi("msgNessunaRisposta")
            Return
        End If
        Dim porta = ricautComs(ricautIndCom)
        Label106.Text = String.Format(testi("msgProva"), porta, bauds(ricautBaud), cmbModbusParity.Items(ricautParity), ricautAddr)
        ' If the port cannot open at these settings, the counters jump to their last values, so
        ' the carries below move straight on to the next port.
        If Not mCom.Apri(porta, bauds(ricautBaud), parita(ricautParity)) Then
            ricautAddr = 247
            ricautParity = parita.Length - 1
            ricautBaud = bauds.Length - 1
        ElseIf Connetti(porta, ricautBaud, ricautParity, ricautAddr) Then
            MostraPagina(4)
            Return
        End If
        ricautAddr += 1
        ' Carries work like an odometer. For example, address 247, parity 2 and baud 3 roll over
        ' to address 1, parity 0, baud 0 and the next port.
        If ricautAddr > 247 Then ricautAddr = 1 : ricautParity += 1
        If ricautParity >= parita.Length Then ricautParity = 0 : ricautBaud += 1
        If ricautBaud >= bauds.Length Then ricautBaud = 0 : ricautIndCom += 1
        ' The bar shows the mixed-radix position of the combination. For example, port 0, baud 1,
        ' parity 2 and address 10 give ((0×4+1)×3+2)×247+9 = 1244.
        pBarRicercaAut.Value = Math.Min(pBarRicercaAut.Maximum, ((ricautIndCom * bauds.Length + ricautBaud) * parita.Length + ricautParity) * 247 + ricautAddr - 1)
    End Sub

    ''' <summary>
    ''' Going to page 1 makes MostraPagina stop Timer2.
    ''' </summary>
    Private Sub btnStopRicAut_Click(sender As Object, e As EventArgs) Handles btnStopRicAut.Click
        MostraPagina(1)
    End Sub

    ''' <summary>
    ''' offline is set before MostraPagina so that page 4 opens with the device buttons disabled.
    ''' </summary>
    Private Sub btnOffline_Click(sender As Object, e As EventArgs) Handles btnOffline.Click
        offline = True
        mCom.Chiudi()
        MostraPagina(4)
        txtStato.Text = testi("msgOffline")
    End Sub

    Private Sub Procedura_guidata_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        mCom.Chiudi()
    End Sub

    ''' <summary>
    ''' Forward moves depend on the current page. Page 3 connects with the manual settings, and
    ''' pages 6 to 10 step through the configuration pages.
    ''' </summary>
    Private Sub btnAvanti_Click(sender As Object, e As EventArgs) Handles btnAvanti.Click
        Select Case stato
            Case 0
                MostraPagina(1)
            Case 3
                ' AndAlso means Connetti runs only when the port has opened.
                If mCom.Apri(cmbModbusCom.Text, bauds(cmbModbusBaud.SelectedIndex), parita(cmbModbusParity.SelectedIndex)) AndAlso
                    Connetti(cmbModbusCom.Text, cmbModbusBaud.SelectedIndex, cmbModbusParity.SelectedIndex, numModbusAddr.Value) Then
                    MostraPagina(4)
                Else
                    txtStato.Text = testi("msgNessunaRisposta")
                End If
            Case 9
                ' In offline mode, page 10 is skipped and the wizard goes straight from 9 to 11.
                MostraPagina(If(offline, 11, 10))
            Case 6, 7, 8, 10
                MostraPagina(stato + 1)
        End Select
    End Sub

    Private Sub btnIndietro_Click(sender As Object, e As EventArgs) Handles btnIndietro.Click
        ' Gives the previous page for each page 0 to 13; for example, page 13 returns to 4 and
        ' page 8 to 7.
        Dim precedente = {0, 0, 1, 1, 1, 4, 4, 6, 7, 8, 9, 10, 11, 4}(stato)
        ' When editing starts from page 5 (mode 2), Back from page 6 returns there instead of to
        ' page 4.
        If stato = 6 AndAlso mode = 2 Then precedente = 5
        ' Mirrors the offline skip of page 10 in btnAvanti.
        If stato = 11 AndAlso offline Then precedente = 9
        MostraPagina(precedente)
    End Sub

    Private Sub ButtonHome_Click(sender As Object, e As EventArgs) Handles ButtonHome.Click
        MostraPagina(0)
    End Sub

    Private Sub btnRicercaMan_Click(sender As Object, e As EventArgs) Handles btnRicercaMan.Click
        MostraPagina(3)
    End Sub

    Private Sub btnModCfg_Click(sender As Object, e As EventArgs) Handles btnModCfg.Click
        mode = 2
        MostraPagina(5)
    End Sub

    Private Sub btnChangeCfg_Click(sender As Object, e As EventArgs) Handles btnChangeCfg.Click
        MostraPagina(6)
    End Sub

    Private Sub ButtonTornaMenuCfg_Click(sender As Object, e As EventArgs) Handles ButtonTornaMenuCfg.Click
        MostraPagina(4)
    End Sub

    ''' <summary>
    ''' Sets up cloning to start at the chosen new address, with the counter reset and at most
    ''' address 247.
    ''' </summary>
    Private Sub btnSendMultipleStrum_Click(sender As Object, e As EventArgs) Handles btnSendMultipleStrum.Click
        ra_addr_max = 247
        ra_total = 0
        numAddrSendMult.Value = NumericUpDownModbusNewAddr.Value
        Label162.Text = String.Format(testi("msgContati"), ra_total)
        MostraPagina(12)
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the per-user key, creating it if absent, so GetValue and SetValue work on
    ''' first run.
    ''' </summary>
    Private Function Impostazioni() As RegistryKey
        Return Registry.CurrentUser.CreateSubKey("Software\EasyZ4RTD2")
    End Function

    ''' <summary>
    ''' The language is applied first and then saved as the default for the next start.
    ''' </summary>
    Private Sub CambiaLingua(lingua As String)
        ApplicaLingua(lingua)
        Impostazioni().SetValue("cult", lingua)
    End Sub

    Private Sub InformazioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InformazioniToolStripMenuItem.Click
        MessageBox.Show(String.Format(testi("msgInformazioni"), versione), Text)
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click, HelpToolStripMenuItem.Click
        MessageBox.Show(testi("msgHelp"), Text)
    End Sub

    ''' <summary>
    ''' Downloads a version string and compares it with this assembly's version; {0} in the message
    ''' is the downloaded version and {1} the running one. Any failure, whether network or an
    ''' unparsable version, gives the msgNessunaVersione text.
    ''' </summary>
    Friend Function EsitoAggiornamento(url As String) As String
        Try
            Dim ultima = New Version(New Net.WebClient().DownloadString(url).Trim())
            Return String.Format(testi(If(ultima > versione, "msgNuovaVersione", "msgVersioneAttuale")), ultima, versione)
        Catch ex As Exception
            Return testi("msgNessunaVersione")
        End Try
    End Function

    Private Sub ControllaAggiornamentoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControllaAggiornamentoToolStripMenuItem.Click
        ' The address to check comes from the UrlAggiornamento entry in the application's
        ' configuration file.
        Dim impostazioni = Configuration.ConfigurationManager.OpenExeConfiguration(GetType(Procedura_guidata).Assembly.Location).AppSettings
        MessageBox.Show(EsitoAggiornamento(impostazioni.Settings("UrlAggiornamento").Value), Text)
    End Sub

    Private Sub EsciToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EsciToolStripMenuItem.Click
        Close()
    End Sub
End Class
