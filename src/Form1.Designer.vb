<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SerialPort = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSetFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSetFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalibrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZeroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Reference185VToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PortToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Curve_Fit = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDataFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseDataFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VersionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnLineManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ADunitCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxUnit = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxBscale = New System.Windows.Forms.TextBox()
        Me.TextBoxFscale = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextTime = New System.Windows.Forms.TextBox()
        Me.ButtonScaleSet = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBoxmV = New System.Windows.Forms.TextBox()
        Me.ButtonStart = New System.Windows.Forms.Button()
        Me.ButtonStop = New System.Windows.Forms.Button()
        Me.ButtonRePlay = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBoxPort = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ButtonMark = New System.Windows.Forms.Button()
        Me.TextBoxMean = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBoxComment = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ComboBoxTime = New System.Windows.Forms.ComboBox()
        Me.ComboBoxRange = New System.Windows.Forms.ComboBox()
        Me.TextBoxX = New System.Windows.Forms.TextBox()
        Me.ButtonZero = New System.Windows.Forms.Button()
        Me.TextBoxCurve = New System.Windows.Forms.TextBox()
        Me.TextBoxSampling = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RadioButtonOffline = New System.Windows.Forms.RadioButton()
        Me.RadioButtonNormal = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBoxBase = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBoxSet = New System.Windows.Forms.TextBox()
        Me.TextBoxData = New System.Windows.Forms.TextBox()
        Me.TextBoxMark = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBoxAutoStop = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBoxCtime = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ButtonFree = New System.Windows.Forms.Button()
        Me.PictureBoxS = New System.Windows.Forms.PictureBox()
        Me.PictureBoxZ = New System.Windows.Forms.PictureBox()
        Me.PictureBoxD = New System.Windows.Forms.PictureBox()
        Me.ButtonUp = New System.Windows.Forms.Button()
        Me.ButtonDown = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBoxS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxZ, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SerialPort
        '
        Me.SerialPort.ReadBufferSize = 65536
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(103, 30)
        '
        'SetToolStripMenuItem
        '
        Me.SetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TtToolStripMenuItem})
        Me.SetToolStripMenuItem.Name = "SetToolStripMenuItem"
        Me.SetToolStripMenuItem.Size = New System.Drawing.Size(102, 26)
        Me.SetToolStripMenuItem.Text = "Set"
        '
        'TtToolStripMenuItem
        '
        Me.TtToolStripMenuItem.Name = "TtToolStripMenuItem"
        Me.TtToolStripMenuItem.Size = New System.Drawing.Size(86, 22)
        Me.TtToolStripMenuItem.Text = "tt"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetToolStripMenuItem1, Me.Curve_Fit, Me.DataFileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(860, 26)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SetToolStripMenuItem1
        '
        Me.SetToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingFileToolStripMenuItem, Me.CalibrationToolStripMenuItem, Me.PortToolStripMenuItem1})
        Me.SetToolStripMenuItem1.Name = "SetToolStripMenuItem1"
        Me.SetToolStripMenuItem1.Size = New System.Drawing.Size(40, 22)
        Me.SetToolStripMenuItem1.Text = "Set"
        '
        'SettingFileToolStripMenuItem
        '
        Me.SettingFileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenSetFileToolStripMenuItem, Me.SaveSetFileToolStripMenuItem, Me.SaveAsToolStripMenuItem})
        Me.SettingFileToolStripMenuItem.Name = "SettingFileToolStripMenuItem"
        Me.SettingFileToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.SettingFileToolStripMenuItem.Text = "Setting File"
        '
        'OpenSetFileToolStripMenuItem
        '
        Me.OpenSetFileToolStripMenuItem.Name = "OpenSetFileToolStripMenuItem"
        Me.OpenSetFileToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.OpenSetFileToolStripMenuItem.Text = "Open"
        '
        'SaveSetFileToolStripMenuItem
        '
        Me.SaveSetFileToolStripMenuItem.Name = "SaveSetFileToolStripMenuItem"
        Me.SaveSetFileToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.SaveSetFileToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'CalibrationToolStripMenuItem
        '
        Me.CalibrationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZeroToolStripMenuItem, Me.Reference185VToolStripMenuItem})
        Me.CalibrationToolStripMenuItem.Name = "CalibrationToolStripMenuItem"
        Me.CalibrationToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CalibrationToolStripMenuItem.Text = "Calibration"
        '
        'ZeroToolStripMenuItem
        '
        Me.ZeroToolStripMenuItem.Name = "ZeroToolStripMenuItem"
        Me.ZeroToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.ZeroToolStripMenuItem.Text = "Zero"
        '
        'Reference185VToolStripMenuItem
        '
        Me.Reference185VToolStripMenuItem.Name = "Reference185VToolStripMenuItem"
        Me.Reference185VToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.Reference185VToolStripMenuItem.Text = "Reference 1.85V"
        '
        'PortToolStripMenuItem1
        '
        Me.PortToolStripMenuItem1.Name = "PortToolStripMenuItem1"
        Me.PortToolStripMenuItem1.Size = New System.Drawing.Size(142, 22)
        Me.PortToolStripMenuItem1.Text = "Port"
        '
        'Curve_Fit
        '
        Me.Curve_Fit.Name = "Curve_Fit"
        Me.Curve_Fit.Size = New System.Drawing.Size(73, 22)
        Me.Curve_Fit.Text = "Curve Fit"
        '
        'DataFileToolStripMenuItem
        '
        Me.DataFileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenDataFileToolStripMenuItem, Me.CloseDataFileToolStripMenuItem})
        Me.DataFileToolStripMenuItem.Name = "DataFileToolStripMenuItem"
        Me.DataFileToolStripMenuItem.Size = New System.Drawing.Size(72, 22)
        Me.DataFileToolStripMenuItem.Text = "Data File"
        '
        'OpenDataFileToolStripMenuItem
        '
        Me.OpenDataFileToolStripMenuItem.Name = "OpenDataFileToolStripMenuItem"
        Me.OpenDataFileToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.OpenDataFileToolStripMenuItem.Text = "Open"
        '
        'CloseDataFileToolStripMenuItem
        '
        Me.CloseDataFileToolStripMenuItem.Name = "CloseDataFileToolStripMenuItem"
        Me.CloseDataFileToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.CloseDataFileToolStripMenuItem.Text = "Close"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VersionToolStripMenuItem, Me.OnLineManualToolStripMenuItem, Me.ADunitCheckToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(46, 22)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'VersionToolStripMenuItem
        '
        Me.VersionToolStripMenuItem.Name = "VersionToolStripMenuItem"
        Me.VersionToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.VersionToolStripMenuItem.Text = "Version"
        '
        'OnLineManualToolStripMenuItem
        '
        Me.OnLineManualToolStripMenuItem.Name = "OnLineManualToolStripMenuItem"
        Me.OnLineManualToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OnLineManualToolStripMenuItem.Text = "On Line Manual"
        '
        'ADunitCheckToolStripMenuItem
        '
        Me.ADunitCheckToolStripMenuItem.Name = "ADunitCheckToolStripMenuItem"
        Me.ADunitCheckToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ADunitCheckToolStripMenuItem.Text = "ADunit Check"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(126, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Curve Fit"
        '
        'TextBoxUnit
        '
        Me.TextBoxUnit.Location = New System.Drawing.Point(27, 170)
        Me.TextBoxUnit.Name = "TextBoxUnit"
        Me.TextBoxUnit.Size = New System.Drawing.Size(66, 19)
        Me.TextBoxUnit.TabIndex = 5
        Me.TextBoxUnit.Text = "V"
        Me.TextBoxUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Unit"
        '
        'TextBoxBscale
        '
        Me.TextBoxBscale.Location = New System.Drawing.Point(27, 512)
        Me.TextBoxBscale.Name = "TextBoxBscale"
        Me.TextBoxBscale.Size = New System.Drawing.Size(66, 19)
        Me.TextBoxBscale.TabIndex = 7
        Me.TextBoxBscale.Text = "-2"
        Me.TextBoxBscale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxFscale
        '
        Me.TextBoxFscale.Location = New System.Drawing.Point(26, 130)
        Me.TextBoxFscale.Name = "TextBoxFscale"
        Me.TextBoxFscale.Size = New System.Drawing.Size(67, 19)
        Me.TextBoxFscale.TabIndex = 8
        Me.TextBoxFscale.Text = "2"
        Me.TextBoxFscale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Full Scale"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(2, 495)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 12)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Bottom Scale"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(85, 538)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 12)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Time"
        '
        'TextTime
        '
        Me.TextTime.Location = New System.Drawing.Point(126, 535)
        Me.TextTime.Name = "TextTime"
        Me.TextTime.Size = New System.Drawing.Size(41, 19)
        Me.TextTime.TabIndex = 12
        Me.TextTime.Text = "1"
        Me.TextTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtonScaleSet
        '
        Me.ButtonScaleSet.Location = New System.Drawing.Point(14, 385)
        Me.ButtonScaleSet.Name = "ButtonScaleSet"
        Me.ButtonScaleSet.Size = New System.Drawing.Size(77, 25)
        Me.ButtonScaleSet.TabIndex = 14
        Me.ButtonScaleSet.Text = "Scale Set"
        Me.ButtonScaleSet.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(97, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 12)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = " Range"
        '
        'TextBoxmV
        '
        Me.TextBoxmV.Location = New System.Drawing.Point(256, 31)
        Me.TextBoxmV.Name = "TextBoxmV"
        Me.TextBoxmV.ReadOnly = True
        Me.TextBoxmV.Size = New System.Drawing.Size(74, 19)
        Me.TextBoxmV.TabIndex = 18
        '
        'ButtonStart
        '
        Me.ButtonStart.Location = New System.Drawing.Point(295, 37)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(148, 37)
        Me.ButtonStart.TabIndex = 19
        Me.ButtonStart.Text = "Start"
        Me.ButtonStart.UseVisualStyleBackColor = True
        '
        'ButtonStop
        '
        Me.ButtonStop.Location = New System.Drawing.Point(295, 81)
        Me.ButtonStop.Name = "ButtonStop"
        Me.ButtonStop.Size = New System.Drawing.Size(76, 34)
        Me.ButtonStop.TabIndex = 20
        Me.ButtonStop.Text = "Stop"
        Me.ButtonStop.UseVisualStyleBackColor = True
        '
        'ButtonRePlay
        '
        Me.ButtonRePlay.Location = New System.Drawing.Point(377, 82)
        Me.ButtonRePlay.Name = "ButtonRePlay"
        Me.ButtonRePlay.Size = New System.Drawing.Size(66, 35)
        Me.ButtonRePlay.TabIndex = 21
        Me.ButtonRePlay.Text = "RePlay"
        Me.ButtonRePlay.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(408, 541)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 12)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Mean"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(336, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(22, 12)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "mV"
        '
        'ComboBoxPort
        '
        Me.ComboBoxPort.FormattingEnabled = True
        Me.ComboBoxPort.Location = New System.Drawing.Point(5, 56)
        Me.ComboBoxPort.Name = "ComboBoxPort"
        Me.ComboBoxPort.Size = New System.Drawing.Size(77, 20)
        Me.ComboBoxPort.TabIndex = 27
        Me.ComboBoxPort.Text = "COM10"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(24, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(26, 12)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Port"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 12)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Mode"
        '
        'ButtonMark
        '
        Me.ButtonMark.Location = New System.Drawing.Point(803, 285)
        Me.ButtonMark.Name = "ButtonMark"
        Me.ButtonMark.Size = New System.Drawing.Size(49, 22)
        Me.ButtonMark.TabIndex = 31
        Me.ButtonMark.Text = "Mark"
        Me.ButtonMark.UseVisualStyleBackColor = True
        '
        'TextBoxMean
        '
        Me.TextBoxMean.Location = New System.Drawing.Point(452, 538)
        Me.TextBoxMean.Name = "TextBoxMean"
        Me.TextBoxMean.Size = New System.Drawing.Size(44, 19)
        Me.TextBoxMean.TabIndex = 32
        Me.TextBoxMean.Text = "1"
        Me.TextBoxMean.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(501, 541)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(67, 12)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "Point(10mS)"
        '
        'TextBoxComment
        '
        Me.TextBoxComment.Location = New System.Drawing.Point(656, 594)
        Me.TextBoxComment.Name = "TextBoxComment"
        Me.TextBoxComment.ReadOnly = True
        Me.TextBoxComment.Size = New System.Drawing.Size(186, 19)
        Me.TextBoxComment.TabIndex = 34
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(706, 577)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 35
        Me.Label13.Text = "Comment"
        '
        'ComboBoxTime
        '
        Me.ComboBoxTime.FormattingEnabled = True
        Me.ComboBoxTime.Items.AddRange(New Object() {"Sec/div", "Min/div", "Hour/div", "Day/div", "Mark/div"})
        Me.ComboBoxTime.Location = New System.Drawing.Point(173, 537)
        Me.ComboBoxTime.Name = "ComboBoxTime"
        Me.ComboBoxTime.Size = New System.Drawing.Size(75, 20)
        Me.ComboBoxTime.TabIndex = 36
        Me.ComboBoxTime.Text = "Sec/div"
        '
        'ComboBoxRange
        '
        Me.ComboBoxRange.FormattingEnabled = True
        Me.ComboBoxRange.Items.AddRange(New Object() {"0.2V", "2V", "20V", "Auto"})
        Me.ComboBoxRange.Location = New System.Drawing.Point(101, 30)
        Me.ComboBoxRange.Name = "ComboBoxRange"
        Me.ComboBoxRange.Size = New System.Drawing.Size(74, 20)
        Me.ComboBoxRange.TabIndex = 37
        Me.ComboBoxRange.Text = "Auto"
        '
        'TextBoxX
        '
        Me.TextBoxX.Location = New System.Drawing.Point(200, 623)
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.ReadOnly = True
        Me.TextBoxX.Size = New System.Drawing.Size(432, 19)
        Me.TextBoxX.TabIndex = 38
        '
        'ButtonZero
        '
        Me.ButtonZero.Location = New System.Drawing.Point(34, 16)
        Me.ButtonZero.Name = "ButtonZero"
        Me.ButtonZero.Size = New System.Drawing.Size(60, 20)
        Me.ButtonZero.TabIndex = 40
        Me.ButtonZero.Text = " Set"
        Me.ButtonZero.UseVisualStyleBackColor = True
        '
        'TextBoxCurve
        '
        Me.TextBoxCurve.Location = New System.Drawing.Point(88, 56)
        Me.TextBoxCurve.Name = "TextBoxCurve"
        Me.TextBoxCurve.ReadOnly = True
        Me.TextBoxCurve.Size = New System.Drawing.Size(177, 19)
        Me.TextBoxCurve.TabIndex = 43
        Me.TextBoxCurve.Text = "y=x"
        '
        'TextBoxSampling
        '
        Me.TextBoxSampling.Location = New System.Drawing.Point(236, 61)
        Me.TextBoxSampling.Name = "TextBoxSampling"
        Me.TextBoxSampling.Size = New System.Drawing.Size(57, 19)
        Me.TextBoxSampling.TabIndex = 44
        Me.TextBoxSampling.Text = "1"
        Me.TextBoxSampling.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(98, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(119, 12)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "Offline Sampling (sec)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.RadioButtonOffline)
        Me.GroupBox1.Controls.Add(Me.RadioButtonNormal)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.TextBoxSampling)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.ComboBoxRange)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextBoxmV)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(467, 34)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(381, 92)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ADunit"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(214, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 12)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "Input"
        '
        'RadioButtonOffline
        '
        Me.RadioButtonOffline.AutoSize = True
        Me.RadioButtonOffline.Location = New System.Drawing.Point(17, 65)
        Me.RadioButtonOffline.Name = "RadioButtonOffline"
        Me.RadioButtonOffline.Size = New System.Drawing.Size(57, 16)
        Me.RadioButtonOffline.TabIndex = 48
        Me.RadioButtonOffline.Text = "Offline"
        Me.RadioButtonOffline.UseVisualStyleBackColor = True
        '
        'RadioButtonNormal
        '
        Me.RadioButtonNormal.AutoSize = True
        Me.RadioButtonNormal.Checked = True
        Me.RadioButtonNormal.Location = New System.Drawing.Point(17, 46)
        Me.RadioButtonNormal.Name = "RadioButtonNormal"
        Me.RadioButtonNormal.Size = New System.Drawing.Size(59, 16)
        Me.RadioButtonNormal.TabIndex = 47
        Me.RadioButtonNormal.TabStop = True
        Me.RadioButtonNormal.Text = "Normal"
        Me.RadioButtonNormal.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(21, 293)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 12)
        Me.Label16.TabIndex = 47
        Me.Label16.Text = "BaseLine"
        '
        'TextBoxBase
        '
        Me.TextBoxBase.Location = New System.Drawing.Point(23, 310)
        Me.TextBoxBase.Name = "TextBoxBase"
        Me.TextBoxBase.Size = New System.Drawing.Size(65, 19)
        Me.TextBoxBase.TabIndex = 48
        Me.TextBoxBase.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(219, 577)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 12)
        Me.Label17.TabIndex = 49
        Me.Label17.Text = "Setting File"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(488, 577)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(52, 12)
        Me.Label18.TabIndex = 50
        Me.Label18.Text = "Data File"
        '
        'TextBoxSet
        '
        Me.TextBoxSet.Location = New System.Drawing.Point(166, 594)
        Me.TextBoxSet.Name = "TextBoxSet"
        Me.TextBoxSet.ReadOnly = True
        Me.TextBoxSet.Size = New System.Drawing.Size(216, 19)
        Me.TextBoxSet.TabIndex = 51
        '
        'TextBoxData
        '
        Me.TextBoxData.Location = New System.Drawing.Point(402, 594)
        Me.TextBoxData.Name = "TextBoxData"
        Me.TextBoxData.ReadOnly = True
        Me.TextBoxData.Size = New System.Drawing.Size(240, 19)
        Me.TextBoxData.TabIndex = 52
        '
        'TextBoxMark
        '
        Me.TextBoxMark.Location = New System.Drawing.Point(806, 313)
        Me.TextBoxMark.Name = "TextBoxMark"
        Me.TextBoxMark.ReadOnly = True
        Me.TextBoxMark.Size = New System.Drawing.Size(46, 19)
        Me.TextBoxMark.TabIndex = 53
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(692, 541)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 12)
        Me.Label19.TabIndex = 54
        Me.Label19.Text = "Auto Stop"
        '
        'TextBoxAutoStop
        '
        Me.TextBoxAutoStop.Location = New System.Drawing.Point(764, 539)
        Me.TextBoxAutoStop.Name = "TextBoxAutoStop"
        Me.TextBoxAutoStop.Size = New System.Drawing.Size(41, 19)
        Me.TextBoxAutoStop.TabIndex = 55
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(806, 541)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(30, 12)
        Me.Label20.TabIndex = 56
        Me.Label20.Text = "Page"
        '
        'TextBoxCtime
        '
        Me.TextBoxCtime.Location = New System.Drawing.Point(256, 537)
        Me.TextBoxCtime.Name = "TextBoxCtime"
        Me.TextBoxCtime.ReadOnly = True
        Me.TextBoxCtime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextBoxCtime.Size = New System.Drawing.Size(76, 19)
        Me.TextBoxCtime.TabIndex = 57
        Me.TextBoxCtime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButtonFree)
        Me.GroupBox2.Controls.Add(Me.ButtonZero)
        Me.GroupBox2.Location = New System.Drawing.Point(102, 82)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(163, 48)
        Me.GroupBox2.TabIndex = 58
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Soft Zero"
        '
        'ButtonFree
        '
        Me.ButtonFree.Location = New System.Drawing.Point(96, 16)
        Me.ButtonFree.Name = "ButtonFree"
        Me.ButtonFree.Size = New System.Drawing.Size(60, 20)
        Me.ButtonFree.TabIndex = 41
        Me.ButtonFree.Text = "Free"
        Me.ButtonFree.UseVisualStyleBackColor = True
        '
        'PictureBoxS
        '
        Me.PictureBoxS.BackgroundImage = My.Resources.Resources.calvetix
        Me.PictureBoxS.Location = New System.Drawing.Point(5, 594)
        Me.PictureBoxS.Name = "PictureBoxS"
        Me.PictureBoxS.Size = New System.Drawing.Size(135, 20)
        Me.PictureBoxS.TabIndex = 59
        Me.PictureBoxS.TabStop = False
        '
        'PictureBoxZ
        '
        Me.PictureBoxZ.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBoxZ.Location = New System.Drawing.Point(94, 130)
        Me.PictureBoxZ.Name = "PictureBoxZ"
        Me.PictureBoxZ.Size = New System.Drawing.Size(201, 402)
        Me.PictureBoxZ.TabIndex = 39
        Me.PictureBoxZ.TabStop = False
        '
        'PictureBoxD
        '
        Me.PictureBoxD.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.PictureBoxD.Location = New System.Drawing.Point(295, 130)
        Me.PictureBoxD.Name = "PictureBoxD"
        Me.PictureBoxD.Size = New System.Drawing.Size(502, 402)
        Me.PictureBoxD.TabIndex = 2
        Me.PictureBoxD.TabStop = False
        '
        'ButtonUp
        '
        Me.ButtonUp.Location = New System.Drawing.Point(38, 356)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(23, 23)
        Me.ButtonUp.TabIndex = 60
        Me.ButtonUp.Text = "▲"
        Me.ButtonUp.UseVisualStyleBackColor = True
        '
        'ButtonDown
        '
        Me.ButtonDown.Location = New System.Drawing.Point(38, 416)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(23, 23)
        Me.ButtonDown.TabIndex = 61
        Me.ButtonDown.Text = "▼"
        Me.ButtonDown.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(860, 622)
        Me.Controls.Add(Me.ButtonDown)
        Me.Controls.Add(Me.ButtonUp)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PictureBoxS)
        Me.Controls.Add(Me.TextBoxCtime)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TextBoxAutoStop)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.TextBoxData)
        Me.Controls.Add(Me.TextBoxMark)
        Me.Controls.Add(Me.TextBoxSet)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBoxBase)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TextBoxCurve)
        Me.Controls.Add(Me.PictureBoxZ)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextBoxComment)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ComboBoxTime)
        Me.Controls.Add(Me.TextBoxX)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.ComboBoxPort)
        Me.Controls.Add(Me.ButtonScaleSet)
        Me.Controls.Add(Me.ButtonMark)
        Me.Controls.Add(Me.ButtonRePlay)
        Me.Controls.Add(Me.ButtonStop)
        Me.Controls.Add(Me.TextBoxMean)
        Me.Controls.Add(Me.ButtonStart)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBoxBscale)
        Me.Controls.Add(Me.TextBoxFscale)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextTime)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBoxUnit)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBoxD)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 8.830189!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Data logger welraRio"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBoxS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxZ, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents SerialPort As System.IO.Ports.SerialPort
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SetToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Curve_Fit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBoxD As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxUnit As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxBscale As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxFscale As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextTime As System.Windows.Forms.TextBox
    Friend WithEvents ButtonScaleSet As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBoxmV As System.Windows.Forms.TextBox
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents ButtonStop As System.Windows.Forms.Button
    Friend WithEvents ButtonRePlay As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CalibrationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBoxPort As System.Windows.Forms.ComboBox
    Friend WithEvents ZeroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Reference185VToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents OpenDataFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseDataFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ButtonMark As System.Windows.Forms.Button
    Friend WithEvents TextBoxMean As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBoxComment As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTime As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxRange As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxX As System.Windows.Forms.TextBox
    Friend WithEvents PictureBoxZ As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonZero As System.Windows.Forms.Button
    Friend WithEvents TextBoxCurve As System.Windows.Forms.TextBox
    Friend WithEvents VersionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnLineManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ADunitCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBoxSampling As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonOffline As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonNormal As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBoxBase As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSet As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxData As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMark As System.Windows.Forms.TextBox
    Friend WithEvents OpenSetFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSetFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBoxAutoStop As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TextBoxCtime As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonFree As System.Windows.Forms.Button
    Friend WithEvents PictureBoxS As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonUp As System.Windows.Forms.Button
    Friend WithEvents ButtonDown As System.Windows.Forms.Button

End Class
