Partial Class Procedura_guidata
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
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
    Friend WithEvents btnSaveCfgFile As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New MenuStrip()
        Me.FileToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New ToolStripMenuItem()
        Me.LinguaToolStripMenuItem1 = New ToolStripMenuItem()
        Me.InformazioniToolStripMenuItem1 = New ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New ToolStripMenuItem()
        Me.ControllaAggiornamentoToolStripMenuItem1 = New ToolStripMenuItem()
        Me.TabControl1 = New EasyZCSG.DratefenTabControl()
        Me.TabPage35 = New EasyZCSG.DratefenTabPage()
        Me.TabPage30 = New EasyZCSG.DratefenTabPage()
        Me.TabPage31 = New EasyZCSG.DratefenTabPage()
        Me.TabPage7 = New EasyZCSG.DratefenTabPage()
        Me.TabPage2 = New EasyZCSG.DratefenTabPage()
        Me.TabPage3 = New EasyZCSG.DratefenTabPage()
        Me.TabPage8 = New EasyZCSG.DratefenTabPage()
        Me.TabPage27 = New EasyZCSG.DratefenTabPage()
        Me.TabPage28 = New EasyZCSG.DratefenTabPage()
        Me.TabPage29 = New EasyZCSG.DratefenTabPage()
        Me.TabPage33 = New EasyZCSG.DratefenTabPage()
        Me.TabPage1 = New EasyZCSG.DratefenTabPage()
        Me.TabPage4 = New EasyZCSG.DratefenTabPage()
        Me.TabPage5 = New EasyZCSG.DratefenTabPage()
        Me.TabPage6 = New EasyZCSG.DratefenTabPage()
        Me.TabPage26 = New EasyZCSG.DratefenTabPage()
        Me.Label123 = New Label()
        Me.Label124 = New Label()
        Me.Label_versione = New Label()
        Me.Label13 = New Label()
        Me.Label33 = New Label()
        Me.btnRicercaAut = New Button()
        Me.btnOffline = New Button()
        Me.Label106 = New Label()
        Me.Label107 = New Label()
        Me.pBarRicercaAut = New ProgressBar()
        Me.btnStopRicAut = New Button()
        Me.Label60 = New Label()
        Me.Label3 = New Label()
        Me.ComboBoxMode = New ComboBox()
        Me.Label4 = New Label()
        Me.ComboBoxMeasureUnit = New ComboBox()
        Me.DratefenGroupBoxCellFullScale = New EasyZCSG.DratefenGroupBox()
        Me.GroupBoxKnownWeight = New EasyZCSG.DratefenGroupBox()
        Me.Label14 = New Label()
        Me.SenseRatio = New NumericUpDown()
        Me.Label53 = New Label()
        Me.CellFullScale = New NumericUpDown()
        Me.TextBoxUnitCellFullScale = New TextBox()
        Me.Label64 = New Label()
        Me.KnownWeight = New NumericUpDown()
        Me.TextBoxKnonWeight = New TextBox()
        Me.Label12 = New Label()
        Me.Label9 = New Label()
        Me.SampleNr = New NumericUpDown()
        Me.Label57 = New Label()
        Me.ComboBoxADCSpeed = New ComboBox()
        Me.Label58 = New Label()
        Me.ComboBoxHysteresis = New ComboBox()
        Me.Label133 = New Label()
        Me.Label16 = New Label()
        Me.ComboBoxInOutSelect = New ComboBox()
        Me.GroupBoxDigOutConf = New EasyZCSG.DratefenGroupBox()
        Me.GroupBoxNCNO = New EasyZCSG.DratefenGroupBox()
        Me.GroupBoxThreshold = New EasyZCSG.DratefenGroupBox()
        Me.Label15 = New Label()
        Me.ComboBoxOutMode = New ComboBox()
        Me.Label11 = New Label()
        Me.ComboBoxNoNcOut = New ComboBox()
        Me.Label47 = New Label()
        Me.Threshold = New NumericUpDown()
        Me.TextBoxThreshold = New TextBox()
        Me.Label43 = New Label()
        Me.Label86 = New Label()
        Me.Btn_InviaCfg = New Button()
        Me.ButtonSendConfigurationAndCell = New Button()
        Me.btnSaveCfgFile = New Button()
        Me.pBar1 = New ProgressBar()
        Me.Label6 = New Label()
        Me.btnNuovaCfg = New Button()
        Me.btnModCfg = New Button()
        Me.btnTestCfg = New Button()
        Me.Label34 = New Label()
        Me.btnLoadFile = New Button()
        Me.btnLoadStrum = New Button()
        Me.pBar2 = New ProgressBar()
        Me.Label5 = New Label()
        Me.Label37 = New Label()
        Me.btnSendStrum = New Button()
        Me.btnChangeCfg = New Button()
        Me.pBar3 = New ProgressBar()
        Me.Label2 = New Label()
        Me.Label113 = New Label()
        Me.TextBoxADCVAL = New TextBox()
        Me.Label80 = New Label()
        Me.TextBoxInteger = New TextBox()
        Me.Label144 = New Label()
        Me.TextBoxNETWeight = New TextBox()
        Me.Label75 = New Label()
        Me.TextBoxFuncMode = New TextBox()
        Me.pBarReading = New ProgressBar()
        Me.PictureBoxStable = New PictureBox()
        Me.Label82 = New Label()
        Me.PictureBoxNegative = New PictureBox()
        Me.Label83 = New Label()
        Me.PictureBoxOverweight = New PictureBox()
        Me.Label84 = New Label()
        Me.PictureBoxThreshold = New PictureBox()
        Me.Label81 = New Label()
        Me.ButtonGetTareRAM = New Button()
        Me.ButtonCellCalibration = New Button()
        Me.Label7 = New Label()
        Me.Label109 = New Label()
        Me.cmbModbusCom = New ComboBox()
        Me.Label110 = New Label()
        Me.cmbModbusBaud = New ComboBox()
        Me.Label111 = New Label()
        Me.cmbModbusParity = New ComboBox()
        Me.Label112 = New Label()
        Me.numModbusAddr = New NumericUpDown()
        Me.Label66 = New Label()
        Me.Label40 = New Label()
        Me.MaxShortWeight = New NumericUpDown()
        Me.TextBox30000 = New TextBox()
        Me.Label41 = New Label()
        Me.MinShortWeight = New NumericUpDown()
        Me.TextBox0 = New TextBox()
        Me.Label46 = New Label()
        Me.DWeight = New NumericUpDown()
        Me.TextBoxDPeso = New TextBox()
        Me.Label54 = New Label()
        Me.DTime = New NumericUpDown()
        Me.LabelTitolo = New Label()
        Me.LabelTitolo2 = New Label()
        Me.Label78 = New Label()
        Me.TextBoxNetWithout = New TextBox()
        Me.Label79 = New Label()
        Me.TextBoxADCVALWithout = New TextBox()
        Me.ProgressBarWithout = New ProgressBar()
        Me.ButtonGetTareFLASHUNKNOWN = New Button()
        Me.ButtonEndCalWithout = New Button()
        Me.Label68 = New Label()
        Me.Label69 = New Label()
        Me.NumericUpDownKnownWeight = New NumericUpDown()
        Me.ButtonSetKnown = New Button()
        Me.Label70 = New Label()
        Me.ButtonGetTareKnown = New Button()
        Me.Label71 = New Label()
        Me.ButtonGetKnown = New Button()
        Me.Label76 = New Label()
        Me.TextBoxNETWEIGHTwith = New TextBox()
        Me.Label77 = New Label()
        Me.TextBoxADCVALWith = New TextBox()
        Me.ProgressBarWith = New ProgressBar()
        Me.ButtonEndCalWith = New Button()
        Me.Label56 = New Label()
        Me.Label138 = New Label()
        Me.CANAddr = New NumericUpDown()
        Me.Label139 = New Label()
        Me.ComboBoxCANBaud = New ComboBox()
        Me.txtStato = New TextBox()
        Me.btnHelp = New Button()
        Me.ButtonHome = New Button()
        Me.btnIndietro = New Button()
        Me.btnAvanti = New Button()
        Me.Timer2 = New Timer(Me.components)
        Me.Timer3 = New Timer(Me.components)
        Me.Timer4 = New Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        Me.MenuStrip1.Items.AddRange(New ToolStripItem() {Me.FileToolStripMenuItem1, Me.LinguaToolStripMenuItem1, Me.InformazioniToolStripMenuItem1})
        Me.FileToolStripMenuItem1.DropDownItems.AddRange(New ToolStripItem() {Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem1.Text = "File"
        Me.ToolStripMenuItem1.Text = "Working folder..."
        Me.ExitToolStripMenuItem.Text = "Exit"
        Me.LinguaToolStripMenuItem1.Text = "Language"
        Me.InformazioniToolStripMenuItem1.DropDownItems.AddRange(New ToolStripItem() {Me.HelpToolStripMenuItem1, Me.ControllaAggiornamentoToolStripMenuItem1})
        Me.InformazioniToolStripMenuItem1.Text = "Info"
        Me.HelpToolStripMenuItem1.Text = "Help"
        Me.ControllaAggiornamentoToolStripMenuItem1.Text = "Check for updates"
        Me.TabControl1.Controls.Add(Me.TabPage35)
        Me.TabControl1.Controls.Add(Me.TabPage30)
        Me.TabControl1.Controls.Add(Me.TabPage31)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage27)
        Me.TabControl1.Controls.Add(Me.TabPage28)
        Me.TabControl1.Controls.Add(Me.TabPage29)
        Me.TabControl1.Controls.Add(Me.TabPage33)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage26)
        Me.TabControl1.Location = New Point(12, 30)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New Size(616, 360)
        Me.TabPage35.Controls.Add(Me.Label123)
        Me.TabPage35.Controls.Add(Me.Label124)
        Me.TabPage35.Controls.Add(Me.Label_versione)
        Me.Label123.AutoSize = True
        Me.Label123.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label123.Location = New Point(16, 14)
        Me.Label123.Text = "Welcome"
        Me.Label124.Location = New Point(20, 56)
        Me.Label124.Size = New Size(560, 40)
        Me.Label124.Text = "This wizard configures, tests and calibrates the load-cell module over Modbus RTU on a serial port. Press Next to start."
        Me.Label_versione.AutoSize = True
        Me.Label_versione.Location = New Point(20, 300)
        Me.Label_versione.Text = ""
        Me.TabPage30.Controls.Add(Me.Label13)
        Me.TabPage30.Controls.Add(Me.Label33)
        Me.TabPage30.Controls.Add(Me.btnRicercaAut)
        Me.TabPage30.Controls.Add(Me.btnOffline)
        Me.Label13.AutoSize = True
        Me.Label13.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label13.Location = New Point(16, 14)
        Me.Label13.Text = "Connection"
        Me.Label33.Location = New Point(20, 56)
        Me.Label33.Size = New Size(560, 40)
        Me.Label33.Text = "Connect the module to a serial port and search it automatically, or work offline to prepare a configuration."
        Me.btnRicercaAut.Location = New Point(20, 110)
        Me.btnRicercaAut.Size = New Size(240, 30)
        Me.btnRicercaAut.Text = "Automatic search"
        Me.btnOffline.Location = New Point(20, 150)
        Me.btnOffline.Size = New Size(240, 30)
        Me.btnOffline.Text = "Work offline"
        Me.TabPage31.Controls.Add(Me.Label106)
        Me.TabPage31.Controls.Add(Me.Label107)
        Me.TabPage31.Controls.Add(Me.pBarRicercaAut)
        Me.TabPage31.Controls.Add(Me.btnStopRicAut)
        Me.Label106.AutoSize = True
        Me.Label106.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label106.Location = New Point(16, 14)
        Me.Label106.Text = "Automatic search"
        Me.Label107.Location = New Point(20, 56)
        Me.Label107.Size = New Size(560, 40)
        Me.Label107.Text = "Every serial port, baud rate and address is probed in turn."
        Me.pBarRicercaAut.Location = New Point(20, 110)
        Me.pBarRicercaAut.Size = New Size(560, 23)
        Me.btnStopRicAut.Location = New Point(20, 150)
        Me.btnStopRicAut.Size = New Size(240, 30)
        Me.btnStopRicAut.Text = "Stop"
        Me.TabPage7.Controls.Add(Me.Label60)
        Me.TabPage7.Controls.Add(Me.Label3)
        Me.TabPage7.Controls.Add(Me.ComboBoxMode)
        Me.TabPage7.Controls.Add(Me.Label4)
        Me.TabPage7.Controls.Add(Me.ComboBoxMeasureUnit)
        Me.TabPage7.Controls.Add(Me.DratefenGroupBoxCellFullScale)
        Me.TabPage7.Controls.Add(Me.GroupBoxKnownWeight)
        Me.Label60.AutoSize = True
        Me.Label60.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label60.Location = New Point(16, 14)
        Me.Label60.Text = "Load cell"
        Me.Label3.AutoSize = True
        Me.Label3.Location = New Point(20, 60)
        Me.Label3.Text = "Functioning mode"
        Me.ComboBoxMode.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxMode.Items.AddRange(New Object() {"Cell full scale", "Known weight"})
        Me.ComboBoxMode.Location = New Point(220, 56)
        Me.ComboBoxMode.Size = New Size(250, 20)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New Point(20, 95)
        Me.Label4.Text = "Measure unit"
        Me.ComboBoxMeasureUnit.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxMeasureUnit.Items.AddRange(New Object() {"mg", "g", "hg", "t", "lb", "oz", "kg"})
        Me.ComboBoxMeasureUnit.Location = New Point(220, 91)
        Me.ComboBoxMeasureUnit.Size = New Size(120, 20)
        Me.DratefenGroupBoxCellFullScale.Controls.Add(Me.Label14)
        Me.DratefenGroupBoxCellFullScale.Controls.Add(Me.SenseRatio)
        Me.DratefenGroupBoxCellFullScale.Controls.Add(Me.Label53)
        Me.DratefenGroupBoxCellFullScale.Controls.Add(Me.CellFullScale)
        Me.DratefenGroupBoxCellFullScale.Controls.Add(Me.TextBoxUnitCellFullScale)
        Me.DratefenGroupBoxCellFullScale.Location = New Point(20, 130)
        Me.DratefenGroupBoxCellFullScale.Size = New Size(560, 90)
        Me.DratefenGroupBoxCellFullScale.TabStop = False
        Me.DratefenGroupBoxCellFullScale.Text = "Cell full scale"
        Me.GroupBoxKnownWeight.Controls.Add(Me.Label64)
        Me.GroupBoxKnownWeight.Controls.Add(Me.KnownWeight)
        Me.GroupBoxKnownWeight.Controls.Add(Me.TextBoxKnonWeight)
        Me.GroupBoxKnownWeight.Location = New Point(20, 230)
        Me.GroupBoxKnownWeight.Size = New Size(560, 60)
        Me.GroupBoxKnownWeight.TabStop = False
        Me.GroupBoxKnownWeight.Text = "Known weight"
        Me.Label14.AutoSize = True
        Me.Label14.Location = New Point(15, 25)
        Me.Label14.Text = "Sense ratio (mV/V)"
        Me.SenseRatio.DecimalPlaces = 4
        Me.SenseRatio.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.SenseRatio.Location = New Point(200, 21)
        Me.SenseRatio.Size = New Size(120, 20)
        Me.Label53.AutoSize = True
        Me.Label53.Location = New Point(15, 55)
        Me.Label53.Text = "Cell full scale"
        Me.CellFullScale.DecimalPlaces = 2
        Me.CellFullScale.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.CellFullScale.Location = New Point(200, 51)
        Me.CellFullScale.Size = New Size(120, 20)
        Me.TextBoxUnitCellFullScale.Location = New Point(330, 51)
        Me.TextBoxUnitCellFullScale.Size = New Size(60, 20)
        Me.TextBoxUnitCellFullScale.ReadOnly = True
        Me.Label64.AutoSize = True
        Me.Label64.Location = New Point(15, 25)
        Me.Label64.Text = "Known weight"
        Me.KnownWeight.DecimalPlaces = 2
        Me.KnownWeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.KnownWeight.Location = New Point(200, 21)
        Me.KnownWeight.Size = New Size(120, 20)
        Me.TextBoxKnonWeight.Location = New Point(330, 21)
        Me.TextBoxKnonWeight.Size = New Size(60, 20)
        Me.TextBoxKnonWeight.ReadOnly = True
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.SampleNr)
        Me.TabPage2.Controls.Add(Me.Label57)
        Me.TabPage2.Controls.Add(Me.ComboBoxADCSpeed)
        Me.TabPage2.Controls.Add(Me.Label58)
        Me.TabPage2.Controls.Add(Me.ComboBoxHysteresis)
        Me.Label12.AutoSize = True
        Me.Label12.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label12.Location = New Point(16, 14)
        Me.Label12.Text = "Acquisition"
        Me.Label9.AutoSize = True
        Me.Label9.Location = New Point(20, 60)
        Me.Label9.Text = "Samples number"
        Me.SampleNr.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.SampleNr.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SampleNr.Location = New Point(220, 56)
        Me.SampleNr.Size = New Size(120, 20)
        Me.SampleNr.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Label57.AutoSize = True
        Me.Label57.Location = New Point(20, 95)
        Me.Label57.Text = "ADC speed"
        Me.ComboBoxADCSpeed.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxADCSpeed.Items.AddRange(New Object() {"Speed 1 (slowest)", "Speed 2", "Speed 3", "Speed 4", "Speed 5", "Speed 6", "Speed 7", "Speed 8 (fastest)"})
        Me.ComboBoxADCSpeed.Location = New Point(220, 91)
        Me.ComboBoxADCSpeed.Size = New Size(200, 20)
        Me.Label58.AutoSize = True
        Me.Label58.Location = New Point(20, 130)
        Me.Label58.Text = "Hysteresis"
        Me.ComboBoxHysteresis.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxHysteresis.Items.AddRange(New Object() {"Off", "On"})
        Me.ComboBoxHysteresis.Location = New Point(220, 126)
        Me.ComboBoxHysteresis.Size = New Size(200, 20)
        Me.TabPage3.Controls.Add(Me.Label133)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.ComboBoxInOutSelect)
        Me.TabPage3.Controls.Add(Me.GroupBoxDigOutConf)
        Me.TabPage3.Controls.Add(Me.GroupBoxNCNO)
        Me.TabPage3.Controls.Add(Me.GroupBoxThreshold)
        Me.Label133.AutoSize = True
        Me.Label133.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label133.Location = New Point(16, 14)
        Me.Label133.Text = "Digital input/output"
        Me.Label16.AutoSize = True
        Me.Label16.Location = New Point(20, 60)
        Me.Label16.Text = "Input/output"
        Me.ComboBoxInOutSelect.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxInOutSelect.Items.AddRange(New Object() {"Input", "Output"})
        Me.ComboBoxInOutSelect.Location = New Point(220, 56)
        Me.ComboBoxInOutSelect.Size = New Size(200, 20)
        Me.GroupBoxDigOutConf.Controls.Add(Me.Label15)
        Me.GroupBoxDigOutConf.Controls.Add(Me.ComboBoxOutMode)
        Me.GroupBoxDigOutConf.Location = New Point(20, 95)
        Me.GroupBoxDigOutConf.Size = New Size(560, 60)
        Me.GroupBoxDigOutConf.TabStop = False
        Me.GroupBoxDigOutConf.Text = "Output configuration"
        Me.GroupBoxNCNO.Controls.Add(Me.Label11)
        Me.GroupBoxNCNO.Controls.Add(Me.ComboBoxNoNcOut)
        Me.GroupBoxNCNO.Location = New Point(20, 165)
        Me.GroupBoxNCNO.Size = New Size(560, 60)
        Me.GroupBoxNCNO.TabStop = False
        Me.GroupBoxNCNO.Text = "Output contact"
        Me.GroupBoxThreshold.Controls.Add(Me.Label47)
        Me.GroupBoxThreshold.Controls.Add(Me.Threshold)
        Me.GroupBoxThreshold.Controls.Add(Me.TextBoxThreshold)
        Me.GroupBoxThreshold.Location = New Point(20, 235)
        Me.GroupBoxThreshold.Size = New Size(560, 60)
        Me.GroupBoxThreshold.TabStop = False
        Me.GroupBoxThreshold.Text = "Threshold"
        Me.Label15.AutoSize = True
        Me.Label15.Location = New Point(15, 25)
        Me.Label15.Text = "Output mode"
        Me.ComboBoxOutMode.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxOutMode.Items.AddRange(New Object() {"Stable weight", "Threshold"})
        Me.ComboBoxOutMode.Location = New Point(200, 21)
        Me.ComboBoxOutMode.Size = New Size(200, 20)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New Point(15, 25)
        Me.Label11.Text = "Contact"
        Me.ComboBoxNoNcOut.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxNoNcOut.Items.AddRange(New Object() {"NO", "NC"})
        Me.ComboBoxNoNcOut.Location = New Point(200, 21)
        Me.ComboBoxNoNcOut.Size = New Size(200, 20)
        Me.Label47.AutoSize = True
        Me.Label47.Location = New Point(15, 25)
        Me.Label47.Text = "Threshold"
        Me.Threshold.DecimalPlaces = 2
        Me.Threshold.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.Threshold.Location = New Point(200, 21)
        Me.Threshold.Size = New Size(120, 20)
        Me.TextBoxThreshold.Location = New Point(330, 21)
        Me.TextBoxThreshold.Size = New Size(60, 20)
        Me.TextBoxThreshold.ReadOnly = True
        Me.TabPage8.Controls.Add(Me.Label43)
        Me.TabPage8.Controls.Add(Me.Label86)
        Me.TabPage8.Controls.Add(Me.Btn_InviaCfg)
        Me.TabPage8.Controls.Add(Me.ButtonSendConfigurationAndCell)
        Me.TabPage8.Controls.Add(Me.btnSaveCfgFile)
        Me.TabPage8.Controls.Add(Me.pBar1)
        Me.Label43.AutoSize = True
        Me.Label43.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label43.Location = New Point(16, 14)
        Me.Label43.Text = "Send the configuration"
        Me.Label86.Location = New Point(20, 56)
        Me.Label86.Size = New Size(560, 40)
        Me.Label86.Text = "Send the configuration to the instrument, send it and calibrate the cell, or save it to a file."
        Me.Btn_InviaCfg.Location = New Point(20, 110)
        Me.Btn_InviaCfg.Size = New Size(240, 30)
        Me.Btn_InviaCfg.Text = "Send configuration"
        Me.ButtonSendConfigurationAndCell.Location = New Point(20, 150)
        Me.ButtonSendConfigurationAndCell.Size = New Size(240, 30)
        Me.ButtonSendConfigurationAndCell.Text = "Send and calibrate the cell"
        Me.btnSaveCfgFile.Location = New Point(20, 190)
        Me.btnSaveCfgFile.Size = New Size(240, 30)
        Me.btnSaveCfgFile.Text = "Save to file"
        Me.pBar1.Location = New Point(20, 240)
        Me.pBar1.Size = New Size(560, 23)
        Me.pBar1.Visible = False
        Me.TabPage27.Controls.Add(Me.Label6)
        Me.TabPage27.Controls.Add(Me.btnNuovaCfg)
        Me.TabPage27.Controls.Add(Me.btnModCfg)
        Me.TabPage27.Controls.Add(Me.btnTestCfg)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label6.Location = New Point(16, 14)
        Me.Label6.Text = "Configuration"
        Me.btnNuovaCfg.Location = New Point(20, 70)
        Me.btnNuovaCfg.Size = New Size(240, 30)
        Me.btnNuovaCfg.Text = "New configuration"
        Me.btnModCfg.Location = New Point(20, 110)
        Me.btnModCfg.Size = New Size(240, 30)
        Me.btnModCfg.Text = "Modify configuration"
        Me.btnTestCfg.Location = New Point(20, 150)
        Me.btnTestCfg.Size = New Size(240, 30)
        Me.btnTestCfg.Text = "Test configuration"
        Me.TabPage28.Controls.Add(Me.Label34)
        Me.TabPage28.Controls.Add(Me.btnLoadFile)
        Me.TabPage28.Controls.Add(Me.btnLoadStrum)
        Me.TabPage28.Controls.Add(Me.pBar2)
        Me.Label34.AutoSize = True
        Me.Label34.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label34.Location = New Point(16, 14)
        Me.Label34.Text = "Modify configuration"
        Me.btnLoadFile.Location = New Point(20, 70)
        Me.btnLoadFile.Size = New Size(240, 30)
        Me.btnLoadFile.Text = "Load from file"
        Me.btnLoadStrum.Location = New Point(20, 110)
        Me.btnLoadStrum.Size = New Size(240, 30)
        Me.btnLoadStrum.Text = "Read from the instrument"
        Me.pBar2.Location = New Point(20, 160)
        Me.pBar2.Size = New Size(560, 23)
        Me.pBar2.Visible = False
        Me.TabPage29.Controls.Add(Me.Label5)
        Me.TabPage29.Controls.Add(Me.Label37)
        Me.TabPage29.Controls.Add(Me.btnSendStrum)
        Me.TabPage29.Controls.Add(Me.btnChangeCfg)
        Me.TabPage29.Controls.Add(Me.pBar3)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label5.Location = New Point(16, 14)
        Me.Label5.Text = "Configuration loaded"
        Me.Label37.Location = New Point(20, 56)
        Me.Label37.Size = New Size(560, 40)
        Me.Label37.Text = "Send it to the instrument, or change it first."
        Me.btnSendStrum.Location = New Point(20, 110)
        Me.btnSendStrum.Size = New Size(240, 30)
        Me.btnSendStrum.Text = "Send to the instrument"
        Me.btnChangeCfg.Location = New Point(20, 150)
        Me.btnChangeCfg.Size = New Size(240, 30)
        Me.btnChangeCfg.Text = "Change configuration"
        Me.pBar3.Location = New Point(20, 200)
        Me.pBar3.Size = New Size(560, 23)
        Me.pBar3.Visible = False
        Me.TabPage33.Controls.Add(Me.Label2)
        Me.TabPage33.Controls.Add(Me.Label113)
        Me.TabPage33.Controls.Add(Me.TextBoxADCVAL)
        Me.TabPage33.Controls.Add(Me.Label80)
        Me.TabPage33.Controls.Add(Me.TextBoxInteger)
        Me.TabPage33.Controls.Add(Me.Label144)
        Me.TabPage33.Controls.Add(Me.TextBoxNETWeight)
        Me.TabPage33.Controls.Add(Me.Label75)
        Me.TabPage33.Controls.Add(Me.TextBoxFuncMode)
        Me.TabPage33.Controls.Add(Me.pBarReading)
        Me.TabPage33.Controls.Add(Me.PictureBoxStable)
        Me.TabPage33.Controls.Add(Me.Label82)
        Me.TabPage33.Controls.Add(Me.PictureBoxNegative)
        Me.TabPage33.Controls.Add(Me.Label83)
        Me.TabPage33.Controls.Add(Me.PictureBoxOverweight)
        Me.TabPage33.Controls.Add(Me.Label84)
        Me.TabPage33.Controls.Add(Me.PictureBoxThreshold)
        Me.TabPage33.Controls.Add(Me.Label81)
        Me.TabPage33.Controls.Add(Me.ButtonGetTareRAM)
        Me.TabPage33.Controls.Add(Me.ButtonCellCalibration)
        Me.Label2.AutoSize = True
        Me.Label2.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label2.Location = New Point(16, 14)
        Me.Label2.Text = "Test"
        Me.Label113.AutoSize = True
        Me.Label113.Location = New Point(20, 60)
        Me.Label113.Text = "ADC value"
        Me.TextBoxADCVAL.Location = New Point(200, 56)
        Me.TextBoxADCVAL.Size = New Size(120, 20)
        Me.TextBoxADCVAL.ReadOnly = True
        Me.Label80.AutoSize = True
        Me.Label80.Location = New Point(20, 90)
        Me.Label80.Text = "Integer value"
        Me.TextBoxInteger.Location = New Point(200, 86)
        Me.TextBoxInteger.Size = New Size(120, 20)
        Me.TextBoxInteger.ReadOnly = True
        Me.Label144.AutoSize = True
        Me.Label144.Location = New Point(20, 120)
        Me.Label144.Text = "Net weight"
        Me.TextBoxNETWeight.Location = New Point(200, 116)
        Me.TextBoxNETWeight.Size = New Size(120, 20)
        Me.TextBoxNETWeight.ReadOnly = True
        Me.Label75.AutoSize = True
        Me.Label75.Location = New Point(20, 150)
        Me.Label75.Text = "Functioning mode"
        Me.TextBoxFuncMode.Location = New Point(200, 146)
        Me.TextBoxFuncMode.Size = New Size(120, 20)
        Me.TextBoxFuncMode.ReadOnly = True
        Me.pBarReading.Location = New Point(20, 185)
        Me.pBarReading.Size = New Size(300, 23)
        Me.PictureBoxStable.Location = New Point(360, 60)
        Me.PictureBoxStable.Size = New Size(16, 16)
        Me.PictureBoxStable.BackgroundImage = Global.EasyZCSG.My.Resources.Resources.led_spento
        Me.PictureBoxStable.BackgroundImageLayout = ImageLayout.Stretch
        Me.Label82.AutoSize = True
        Me.Label82.Location = New Point(385, 60)
        Me.Label82.Text = "Stable"
        Me.PictureBoxNegative.Location = New Point(360, 90)
        Me.PictureBoxNegative.Size = New Size(16, 16)
        Me.PictureBoxNegative.BackgroundImage = Global.EasyZCSG.My.Resources.Resources.led_spento
        Me.PictureBoxNegative.BackgroundImageLayout = ImageLayout.Stretch
        Me.Label83.AutoSize = True
        Me.Label83.Location = New Point(385, 90)
        Me.Label83.Text = "Negative"
        Me.PictureBoxOverweight.Location = New Point(360, 120)
        Me.PictureBoxOverweight.Size = New Size(16, 16)
        Me.PictureBoxOverweight.BackgroundImage = Global.EasyZCSG.My.Resources.Resources.led_spento
        Me.PictureBoxOverweight.BackgroundImageLayout = ImageLayout.Stretch
        Me.Label84.AutoSize = True
        Me.Label84.Location = New Point(385, 120)
        Me.Label84.Text = "Overweight"
        Me.PictureBoxThreshold.Location = New Point(360, 150)
        Me.PictureBoxThreshold.Size = New Size(16, 16)
        Me.PictureBoxThreshold.BackgroundImage = Global.EasyZCSG.My.Resources.Resources.led_spento
        Me.PictureBoxThreshold.BackgroundImageLayout = ImageLayout.Stretch
        Me.Label81.AutoSize = True
        Me.Label81.Location = New Point(385, 150)
        Me.Label81.Text = "Threshold"
        Me.ButtonGetTareRAM.Location = New Point(20, 230)
        Me.ButtonGetTareRAM.Size = New Size(200, 30)
        Me.ButtonGetTareRAM.Text = "Tare"
        Me.ButtonCellCalibration.Location = New Point(240, 230)
        Me.ButtonCellCalibration.Size = New Size(200, 30)
        Me.ButtonCellCalibration.Text = "Cell calibration"
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label109)
        Me.TabPage1.Controls.Add(Me.cmbModbusCom)
        Me.TabPage1.Controls.Add(Me.Label110)
        Me.TabPage1.Controls.Add(Me.cmbModbusBaud)
        Me.TabPage1.Controls.Add(Me.Label111)
        Me.TabPage1.Controls.Add(Me.cmbModbusParity)
        Me.TabPage1.Controls.Add(Me.Label112)
        Me.TabPage1.Controls.Add(Me.numModbusAddr)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label7.Location = New Point(16, 14)
        Me.Label7.Text = "Serial connection"
        Me.Label109.AutoSize = True
        Me.Label109.Location = New Point(20, 60)
        Me.Label109.Text = "Port"
        Me.cmbModbusCom.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbModbusCom.Location = New Point(200, 56)
        Me.cmbModbusCom.Size = New Size(200, 20)
        Me.Label110.AutoSize = True
        Me.Label110.Location = New Point(20, 95)
        Me.Label110.Text = "Baud rate"
        Me.cmbModbusBaud.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbModbusBaud.Items.AddRange(New Object() {"2400 bps", "4800 bps", "9600 bps", "19200 bps", "38400 bps", "57600 bps", "115200 bps"})
        Me.cmbModbusBaud.Location = New Point(200, 91)
        Me.cmbModbusBaud.Size = New Size(200, 20)
        Me.Label111.AutoSize = True
        Me.Label111.Location = New Point(20, 130)
        Me.Label111.Text = "Parity"
        Me.cmbModbusParity.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cmbModbusParity.Items.AddRange(New Object() {"None", "Odd", "Even"})
        Me.cmbModbusParity.Location = New Point(200, 126)
        Me.cmbModbusParity.Size = New Size(200, 20)
        Me.Label112.AutoSize = True
        Me.Label112.Location = New Point(20, 165)
        Me.Label112.Text = "Address"
        Me.numModbusAddr.Maximum = New Decimal(New Integer() {247, 0, 0, 0})
        Me.numModbusAddr.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numModbusAddr.Location = New Point(200, 161)
        Me.numModbusAddr.Size = New Size(120, 20)
        Me.numModbusAddr.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TabPage4.Controls.Add(Me.Label66)
        Me.TabPage4.Controls.Add(Me.Label40)
        Me.TabPage4.Controls.Add(Me.MaxShortWeight)
        Me.TabPage4.Controls.Add(Me.TextBox30000)
        Me.TabPage4.Controls.Add(Me.Label41)
        Me.TabPage4.Controls.Add(Me.MinShortWeight)
        Me.TabPage4.Controls.Add(Me.TextBox0)
        Me.TabPage4.Controls.Add(Me.Label46)
        Me.TabPage4.Controls.Add(Me.DWeight)
        Me.TabPage4.Controls.Add(Me.TextBoxDPeso)
        Me.TabPage4.Controls.Add(Me.Label54)
        Me.TabPage4.Controls.Add(Me.DTime)
        Me.Label66.AutoSize = True
        Me.Label66.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label66.Location = New Point(16, 14)
        Me.Label66.Text = "Integer value scale and stability"
        Me.Label40.AutoSize = True
        Me.Label40.Location = New Point(20, 60)
        Me.Label40.Text = "Net weight for integer 30000"
        Me.MaxShortWeight.DecimalPlaces = 2
        Me.MaxShortWeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MaxShortWeight.Location = New Point(260, 56)
        Me.MaxShortWeight.Size = New Size(120, 20)
        Me.TextBox30000.Location = New Point(390, 56)
        Me.TextBox30000.Size = New Size(60, 20)
        Me.TextBox30000.ReadOnly = True
        Me.Label41.AutoSize = True
        Me.Label41.Location = New Point(20, 95)
        Me.Label41.Text = "Net weight for integer 0"
        Me.MinShortWeight.DecimalPlaces = 2
        Me.MinShortWeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.MinShortWeight.Location = New Point(260, 91)
        Me.MinShortWeight.Size = New Size(120, 20)
        Me.TextBox0.Location = New Point(390, 91)
        Me.TextBox0.Size = New Size(60, 20)
        Me.TextBox0.ReadOnly = True
        Me.Label46.AutoSize = True
        Me.Label46.Location = New Point(20, 150)
        Me.Label46.Text = "Stability: delta weight"
        Me.DWeight.DecimalPlaces = 2
        Me.DWeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.DWeight.Location = New Point(260, 146)
        Me.DWeight.Size = New Size(120, 20)
        Me.TextBoxDPeso.Location = New Point(390, 146)
        Me.TextBoxDPeso.Size = New Size(60, 20)
        Me.TextBoxDPeso.ReadOnly = True
        Me.Label54.AutoSize = True
        Me.Label54.Location = New Point(20, 185)
        Me.Label54.Text = "Stability: delta time (ms)"
        Me.DTime.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.DTime.Location = New Point(260, 181)
        Me.DTime.Size = New Size(120, 20)
        Me.TabPage5.Controls.Add(Me.LabelTitolo)
        Me.TabPage5.Controls.Add(Me.LabelTitolo2)
        Me.TabPage5.Controls.Add(Me.Label78)
        Me.TabPage5.Controls.Add(Me.TextBoxNetWithout)
        Me.TabPage5.Controls.Add(Me.Label79)
        Me.TabPage5.Controls.Add(Me.TextBoxADCVALWithout)
        Me.TabPage5.Controls.Add(Me.ProgressBarWithout)
        Me.TabPage5.Controls.Add(Me.ButtonGetTareFLASHUNKNOWN)
        Me.TabPage5.Controls.Add(Me.ButtonEndCalWithout)
        Me.LabelTitolo.AutoSize = True
        Me.LabelTitolo.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.LabelTitolo.Location = New Point(16, 14)
        Me.LabelTitolo.Text = "Calibration without known weight"
        Me.LabelTitolo2.Location = New Point(20, 56)
        Me.LabelTitolo2.Size = New Size(560, 40)
        Me.LabelTitolo2.Text = "Unload the cell, wait for a stable reading and store the tare."
        Me.Label78.AutoSize = True
        Me.Label78.Location = New Point(20, 110)
        Me.Label78.Text = "Net weight"
        Me.TextBoxNetWithout.Location = New Point(200, 106)
        Me.TextBoxNetWithout.Size = New Size(120, 20)
        Me.TextBoxNetWithout.ReadOnly = True
        Me.Label79.AutoSize = True
        Me.Label79.Location = New Point(20, 140)
        Me.Label79.Text = "ADC value"
        Me.TextBoxADCVALWithout.Location = New Point(200, 136)
        Me.TextBoxADCVALWithout.Size = New Size(120, 20)
        Me.TextBoxADCVALWithout.ReadOnly = True
        Me.ProgressBarWithout.Location = New Point(20, 175)
        Me.ProgressBarWithout.Size = New Size(300, 23)
        Me.ButtonGetTareFLASHUNKNOWN.Location = New Point(20, 220)
        Me.ButtonGetTareFLASHUNKNOWN.Size = New Size(200, 30)
        Me.ButtonGetTareFLASHUNKNOWN.Text = "Store the tare"
        Me.ButtonEndCalWithout.Location = New Point(380, 280)
        Me.ButtonEndCalWithout.Size = New Size(200, 30)
        Me.ButtonEndCalWithout.Text = "End calibration"
        Me.TabPage6.Controls.Add(Me.Label68)
        Me.TabPage6.Controls.Add(Me.Label69)
        Me.TabPage6.Controls.Add(Me.NumericUpDownKnownWeight)
        Me.TabPage6.Controls.Add(Me.ButtonSetKnown)
        Me.TabPage6.Controls.Add(Me.Label70)
        Me.TabPage6.Controls.Add(Me.ButtonGetTareKnown)
        Me.TabPage6.Controls.Add(Me.Label71)
        Me.TabPage6.Controls.Add(Me.ButtonGetKnown)
        Me.TabPage6.Controls.Add(Me.Label76)
        Me.TabPage6.Controls.Add(Me.TextBoxNETWEIGHTwith)
        Me.TabPage6.Controls.Add(Me.Label77)
        Me.TabPage6.Controls.Add(Me.TextBoxADCVALWith)
        Me.TabPage6.Controls.Add(Me.ProgressBarWith)
        Me.TabPage6.Controls.Add(Me.ButtonEndCalWith)
        Me.Label68.AutoSize = True
        Me.Label68.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label68.Location = New Point(16, 14)
        Me.Label68.Text = "Calibration with known weight"
        Me.Label69.AutoSize = True
        Me.Label69.Location = New Point(20, 60)
        Me.Label69.Text = "Known weight"
        Me.NumericUpDownKnownWeight.DecimalPlaces = 2
        Me.NumericUpDownKnownWeight.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumericUpDownKnownWeight.Location = New Point(200, 56)
        Me.NumericUpDownKnownWeight.Size = New Size(120, 20)
        Me.ButtonSetKnown.Location = New Point(330, 54)
        Me.ButtonSetKnown.Size = New Size(120, 26)
        Me.ButtonSetKnown.Text = "Set"
        Me.Label70.AutoSize = True
        Me.Label70.Location = New Point(20, 100)
        Me.Label70.Text = "1. Unload the cell"
        Me.ButtonGetTareKnown.Location = New Point(330, 96)
        Me.ButtonGetTareKnown.Size = New Size(120, 26)
        Me.ButtonGetTareKnown.Text = "Tare"
        Me.Label71.AutoSize = True
        Me.Label71.Location = New Point(20, 140)
        Me.Label71.Text = "2. Load the known weight"
        Me.ButtonGetKnown.Location = New Point(330, 136)
        Me.ButtonGetKnown.Size = New Size(120, 26)
        Me.ButtonGetKnown.Text = "Full scale"
        Me.Label76.AutoSize = True
        Me.Label76.Location = New Point(20, 185)
        Me.Label76.Text = "Net weight"
        Me.TextBoxNETWEIGHTwith.Location = New Point(200, 181)
        Me.TextBoxNETWEIGHTwith.Size = New Size(120, 20)
        Me.TextBoxNETWEIGHTwith.ReadOnly = True
        Me.Label77.AutoSize = True
        Me.Label77.Location = New Point(20, 215)
        Me.Label77.Text = "ADC value"
        Me.TextBoxADCVALWith.Location = New Point(200, 211)
        Me.TextBoxADCVALWith.Size = New Size(120, 20)
        Me.TextBoxADCVALWith.ReadOnly = True
        Me.ProgressBarWith.Location = New Point(20, 250)
        Me.ProgressBarWith.Size = New Size(300, 23)
        Me.ButtonEndCalWith.Location = New Point(380, 280)
        Me.ButtonEndCalWith.Size = New Size(200, 30)
        Me.ButtonEndCalWith.Text = "End calibration"
        Me.TabPage26.Controls.Add(Me.Label56)
        Me.TabPage26.Controls.Add(Me.Label138)
        Me.TabPage26.Controls.Add(Me.CANAddr)
        Me.TabPage26.Controls.Add(Me.Label139)
        Me.TabPage26.Controls.Add(Me.ComboBoxCANBaud)
        Me.Label56.AutoSize = True
        Me.Label56.Font = New Font(Me.Font.FontFamily, 11.0!, FontStyle.Bold)
        Me.Label56.Location = New Point(16, 14)
        Me.Label56.Text = "CANopen"
        Me.Label138.AutoSize = True
        Me.Label138.Location = New Point(20, 60)
        Me.Label138.Text = "CANopen address"
        Me.CANAddr.Maximum = New Decimal(New Integer() {127, 0, 0, 0})
        Me.CANAddr.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CANAddr.Location = New Point(200, 56)
        Me.CANAddr.Size = New Size(120, 20)
        Me.CANAddr.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Label139.AutoSize = True
        Me.Label139.Location = New Point(20, 95)
        Me.Label139.Text = "CANopen bit rate"
        Me.ComboBoxCANBaud.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ComboBoxCANBaud.Items.AddRange(New Object() {"10 kbit/s", "20 kbit/s", "50 kbit/s", "125 kbit/s", "250 kbit/s", "500 kbit/s", "800 kbit/s", "1000 kbit/s"})
        Me.ComboBoxCANBaud.Location = New Point(200, 91)
        Me.ComboBoxCANBaud.Size = New Size(200, 20)
        Me.txtStato.Location = New Point(12, 398)
        Me.txtStato.Size = New Size(616, 20)
        Me.txtStato.ReadOnly = True
        Me.btnHelp.Location = New Point(12, 432)
        Me.btnHelp.Size = New Size(88, 28)
        Me.btnHelp.Text = "Help"
        Me.ButtonHome.Location = New Point(106, 432)
        Me.ButtonHome.Size = New Size(88, 28)
        Me.ButtonHome.Text = "Home"
        Me.btnIndietro.Location = New Point(446, 432)
        Me.btnIndietro.Size = New Size(88, 28)
        Me.btnIndietro.Text = "< Back"
        Me.btnAvanti.Location = New Point(540, 432)
        Me.btnAvanti.Size = New Size(88, 28)
        Me.btnAvanti.Text = "Next >"
        Me.Timer2.Interval = 1000
        Me.Timer3.Interval = 10
        Me.Timer4.Interval = 500
        Me.ClientSize = New Size(640, 472)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.txtStato)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.ButtonHome)
        Me.Controls.Add(Me.btnIndietro)
        Me.Controls.Add(Me.btnAvanti)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Load-cell module setup"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
