Partial Class Full
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Full))
        Me.ScatterGraph1 = New NationalInstruments.UI.WindowsForms.ScatterGraph()
        Me.MaxCountCursor = New NationalInstruments.UI.XYCursor()
        Me.ScatterPlot1 = New NationalInstruments.UI.ScatterPlot()
        Me.XAxis1 = New NationalInstruments.UI.XAxis()
        Me.YAxis1 = New NationalInstruments.UI.YAxis()
        Me.XyCursor1 = New NationalInstruments.UI.XYCursor()
        Me.Deriv = New NationalInstruments.UI.ScatterPlot()
        Me.RawData = New NationalInstruments.UI.ScatterPlot()
        Me.Ref = New NationalInstruments.UI.ScatterPlot()
        Me.UnCorr = New NationalInstruments.UI.ScatterPlot()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LabelSec = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSoundBlue = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelHRD2 = New System.Windows.Forms.Panel()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGraphGray = New System.Windows.Forms.PictureBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.PictureBoxPlay = New System.Windows.Forms.PictureBox()
        Me.PictureBoxPause = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBoxSave = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBoxSoundGray = New System.Windows.Forms.PictureBox()
        Me.PictureBoxGraphBlue = New System.Windows.Forms.PictureBox()
        Me.PanelHRD = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.LabelDebug = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PanelRef2 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PanelRef = New System.Windows.Forms.Panel()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Gem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FileName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Memo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tank1 = New NationalInstruments.UI.WindowsForms.Tank()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CalibActive = New System.Windows.Forms.Panel()
        Me.LabelUV = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.txtInt = New System.Windows.Forms.TextBox()
        Me.Switch1 = New NationalInstruments.UI.WindowsForms.Switch()
        Me.Slide1 = New NationalInstruments.UI.WindowsForms.Slide()
        Me.LabelInstruction = New System.Windows.Forms.Label()
        Me.LabelScanning = New System.Windows.Forms.Label()
        Me.PanelInst = New System.Windows.Forms.Panel()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PanelStart = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelCopy = New System.Windows.Forms.Label()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.PanelError = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.BackgroundWorker4 = New System.ComponentModel.BackgroundWorker()
        Me.LabelID = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.PanelStart2 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.LabelVersion2 = New System.Windows.Forms.Label()
        Me.LabelCopy2 = New System.Windows.Forms.Label()
        CType(Me.ScatterGraph1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxCountCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XyCursor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSoundBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PanelHRD2.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraphGray, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxPause, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSave, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxSoundGray, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGraphBlue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelHRD.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.PanelRef2.SuspendLayout()
        Me.PanelRef.SuspendLayout()
        CType(Me.Tank1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.Switch1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Slide1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelInst.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelStart.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelError.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.PanelStart2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ScatterGraph1
        '
        Me.ScatterGraph1.BackColor = System.Drawing.Color.Black
        Me.ScatterGraph1.Border = NationalInstruments.UI.Border.None
        Me.ScatterGraph1.Cursors.AddRange(New NationalInstruments.UI.XYCursor() {Me.MaxCountCursor, Me.XyCursor1})
        Me.ScatterGraph1.InteractionMode = CType(128, NationalInstruments.UI.GraphInteractionModes)
        Me.ScatterGraph1.InteractionModeDefault = CType(3, NationalInstruments.UI.GraphDefaultInteractionMode)
        Me.ScatterGraph1.Location = New System.Drawing.Point(3, 77)
        Me.ScatterGraph1.Name = "ScatterGraph1"
        Me.ScatterGraph1.PlotAreaBorder = NationalInstruments.UI.Border.None
        Me.ScatterGraph1.PlotAreaColor = System.Drawing.Color.Transparent
        Me.ScatterGraph1.Plots.AddRange(New NationalInstruments.UI.ScatterPlot() {Me.ScatterPlot1, Me.Deriv, Me.RawData, Me.Ref, Me.UnCorr})
        Me.ScatterGraph1.Size = New System.Drawing.Size(984, 435)
        Me.ScatterGraph1.TabIndex = 17
        Me.ScatterGraph1.Visible = False
        Me.ScatterGraph1.XAxes.AddRange(New NationalInstruments.UI.XAxis() {Me.XAxis1})
        Me.ScatterGraph1.YAxes.AddRange(New NationalInstruments.UI.YAxis() {Me.YAxis1})
        Me.ScatterGraph1.ZoomAnimation = False
        '
        'MaxCountCursor
        '
        Me.MaxCountCursor.Color = System.Drawing.Color.Red
        Me.MaxCountCursor.LineStyle = NationalInstruments.UI.LineStyle.Dot
        Me.MaxCountCursor.Plot = Me.ScatterPlot1
        Me.MaxCountCursor.PointSize = New System.Drawing.Size(0, 0)
        Me.MaxCountCursor.PointStyle = NationalInstruments.UI.PointStyle.None
        Me.MaxCountCursor.SnapMode = CType(0, NationalInstruments.UI.CursorSnapMode)
        Me.MaxCountCursor.VerticalCrosshairMode = CType(0, NationalInstruments.UI.CursorCrosshairMode)
        Me.MaxCountCursor.Visible = False
        Me.MaxCountCursor.XPosition = 418.0R
        '
        'ScatterPlot1
        '
        Me.ScatterPlot1.AntiAliased = True
        Me.ScatterPlot1.FillToBaseColor = System.Drawing.Color.Blue
        Me.ScatterPlot1.FillToBaseStyle = NationalInstruments.UI.FillStyle.VerticalGradient
        Me.ScatterPlot1.HistoryCapacity = 5000
        Me.ScatterPlot1.LineColor = System.Drawing.Color.RoyalBlue
        Me.ScatterPlot1.LineColorPrecedence = CType(1, NationalInstruments.UI.ColorPrecedence)
        Me.ScatterPlot1.LineWidth = 2.0!
        Me.ScatterPlot1.XAxis = Me.XAxis1
        Me.ScatterPlot1.YAxis = Me.YAxis1
        '
        'XAxis1
        '
        Me.XAxis1.AutoMinorDivisionFrequency = 4
        Me.XAxis1.Caption = "Wavelength (nm)"
        Me.XAxis1.CaptionFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XAxis1.CaptionForeColor = System.Drawing.Color.Silver
        Me.XAxis1.CaptionVisible = False
        Me.XAxis1.MajorDivisions.GridColor = System.Drawing.Color.MidnightBlue
        Me.XAxis1.MajorDivisions.GridVisible = True
        CType(Me.XAxis1.MajorDivisions, NationalInstruments.UI.ScaleLabeledDivisions).LabelBackColor = System.Drawing.Color.Transparent
        CType(Me.XAxis1.MajorDivisions, NationalInstruments.UI.ScaleLabeledDivisions).LabelFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CType(Me.XAxis1.MajorDivisions, NationalInstruments.UI.ScaleLabeledDivisions).LabelForeColor = System.Drawing.Color.Silver
        CType(Me.XAxis1.MajorDivisions, NationalInstruments.UI.ScaleDivisions).LineWidth = 3.0!
        CType(Me.XAxis1.MajorDivisions, NationalInstruments.UI.ScaleDivisions).TickColor = System.Drawing.Color.Gray
        CType(Me.XAxis1.MajorDivisions, NationalInstruments.UI.ScaleDivisions).TickLength = 8.0!
        Me.XAxis1.MinorDivisions.GridColor = System.Drawing.Color.MidnightBlue
        Me.XAxis1.MinorDivisions.GridVisible = True
        CType(Me.XAxis1.MinorDivisions, NationalInstruments.UI.ScaleDivisions).TickColor = System.Drawing.Color.Gray
        CType(Me.XAxis1.MinorDivisions, NationalInstruments.UI.ScaleDivisions).TickVisible = True
        Me.XAxis1.Mode = CType(0, NationalInstruments.UI.AxisMode)
        Me.XAxis1.Range = New NationalInstruments.UI.Range(300.0R, 1000.0R)
        '
        'YAxis1
        '
        Me.YAxis1.AutoMinorDivisionFrequency = 4
        Me.YAxis1.Caption = "Intensity"
        Me.YAxis1.CaptionFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.YAxis1.CaptionForeColor = System.Drawing.Color.Silver
        Me.YAxis1.CaptionVisible = False
        Me.YAxis1.EditRangeNumericFormatMode = NationalInstruments.UI.NumericFormatMode.CreateGenericMode("G6")
        Me.YAxis1.MajorDivisions.GridColor = System.Drawing.Color.MidnightBlue
        Me.YAxis1.MajorDivisions.GridVisible = True
        CType(Me.YAxis1.MajorDivisions, NationalInstruments.UI.ScaleLabeledDivisions).LabelBackColor = System.Drawing.Color.Transparent
        CType(Me.YAxis1.MajorDivisions, NationalInstruments.UI.ScaleLabeledDivisions).LabelForeColor = System.Drawing.Color.Silver
        CType(Me.YAxis1.MajorDivisions, NationalInstruments.UI.ScaleLabeledDivisions).LabelFormat = New NationalInstruments.UI.FormatString(CType(0, NationalInstruments.UI.FormatStringMode), "G6")
        CType(Me.YAxis1.MajorDivisions, NationalInstruments.UI.ScaleDivisions).LineWidth = 3.0!
        Me.YAxis1.MinorDivisions.GridColor = System.Drawing.Color.MidnightBlue
        Me.YAxis1.MinorDivisions.GridVisible = True
        CType(Me.YAxis1.MinorDivisions, NationalInstruments.UI.ScaleDivisions).TickVisible = True
        Me.YAxis1.Range = New NationalInstruments.UI.Range(0.0R, 66000.0R)
        '
        'XyCursor1
        '
        Me.XyCursor1.Color = System.Drawing.Color.Red
        Me.XyCursor1.LabelFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XyCursor1.LabelVisible = True
        Me.XyCursor1.LabelXFormat = New NationalInstruments.UI.FormatString(CType(0, NationalInstruments.UI.FormatStringMode), "F0")
        Me.XyCursor1.LabelYFormat = New NationalInstruments.UI.FormatString(CType(0, NationalInstruments.UI.FormatStringMode), "F0")
        Me.XyCursor1.Plot = Me.ScatterPlot1
        Me.XyCursor1.PointSize = New System.Drawing.Size(10, 10)
        Me.XyCursor1.SnapMode = CType(2, NationalInstruments.UI.CursorSnapMode)
        Me.XyCursor1.Visible = False
        Me.XyCursor1.XPosition = 500.0R
        Me.XyCursor1.YPosition = 500.0R
        '
        'Deriv
        '
        Me.Deriv.AntiAliased = True
        Me.Deriv.HistoryCapacity = 5000
        Me.Deriv.LineColor = System.Drawing.Color.White
        Me.Deriv.LineColorPrecedence = CType(1, NationalInstruments.UI.ColorPrecedence)
        Me.Deriv.Visible = False
        Me.Deriv.XAxis = Me.XAxis1
        Me.Deriv.YAxis = Me.YAxis1
        '
        'RawData
        '
        Me.RawData.AntiAliased = True
        Me.RawData.HistoryCapacity = 5000
        Me.RawData.LineColor = System.Drawing.Color.Red
        Me.RawData.LineColorPrecedence = CType(1, NationalInstruments.UI.ColorPrecedence)
        Me.RawData.Visible = False
        Me.RawData.XAxis = Me.XAxis1
        Me.RawData.YAxis = Me.YAxis1
        '
        'Ref
        '
        Me.Ref.AntiAliased = True
        Me.Ref.HistoryCapacity = 10000
        Me.Ref.LineColor = System.Drawing.Color.White
        Me.Ref.LineColorPrecedence = CType(1, NationalInstruments.UI.ColorPrecedence)
        Me.Ref.XAxis = Me.XAxis1
        Me.Ref.YAxis = Me.YAxis1
        '
        'UnCorr
        '
        Me.UnCorr.HistoryCapacity = 5000
        Me.UnCorr.Visible = False
        Me.UnCorr.XAxis = Me.XAxis1
        Me.UnCorr.YAxis = Me.YAxis1
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 700
        '
        'LabelSec
        '
        Me.LabelSec.AutoSize = True
        Me.LabelSec.BackColor = System.Drawing.Color.Transparent
        Me.LabelSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSec.Location = New System.Drawing.Point(399, 81)
        Me.LabelSec.Name = "LabelSec"
        Me.LabelSec.Size = New System.Drawing.Size(0, 13)
        Me.LabelSec.TabIndex = 36
        Me.LabelSec.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(1097, 532)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(43, 41)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 85
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'PictureBoxSoundBlue
        '
        Me.PictureBoxSoundBlue.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxSoundBlue.Image = CType(resources.GetObject("PictureBoxSoundBlue.Image"), System.Drawing.Image)
        Me.PictureBoxSoundBlue.Location = New System.Drawing.Point(815, 2)
        Me.PictureBoxSoundBlue.Name = "PictureBoxSoundBlue"
        Me.PictureBoxSoundBlue.Size = New System.Drawing.Size(59, 54)
        Me.PictureBoxSoundBlue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxSoundBlue.TabIndex = 86
        Me.PictureBoxSoundBlue.TabStop = False
        Me.PictureBoxSoundBlue.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PanelHRD2)
        Me.Panel1.Controls.Add(Me.PictureBoxGraphGray)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.PictureBoxPlay)
        Me.Panel1.Controls.Add(Me.PictureBoxPause)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBoxSave)
        Me.Panel1.Controls.Add(Me.PictureBox6)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.PictureBoxSoundBlue)
        Me.Panel1.Controls.Add(Me.PictureBoxSoundGray)
        Me.Panel1.Controls.Add(Me.PictureBoxGraphBlue)
        Me.Panel1.Controls.Add(Me.PanelHRD)
        Me.Panel1.Location = New System.Drawing.Point(-8, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1038, 60)
        Me.Panel1.TabIndex = 87
        '
        'PanelHRD2
        '
        Me.PanelHRD2.BackColor = System.Drawing.Color.White
        Me.PanelHRD2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelHRD2.Controls.Add(Me.PictureBox11)
        Me.PanelHRD2.Location = New System.Drawing.Point(4, 0)
        Me.PanelHRD2.Name = "PanelHRD2"
        Me.PanelHRD2.Size = New System.Drawing.Size(199, 60)
        Me.PanelHRD2.TabIndex = 109
        Me.PanelHRD2.Visible = False
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.Color.White
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(12, 8)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(135, 46)
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox11.TabIndex = 110
        Me.PictureBox11.TabStop = False
        '
        'PictureBoxGraphGray
        '
        Me.PictureBoxGraphGray.Image = CType(resources.GetObject("PictureBoxGraphGray.Image"), System.Drawing.Image)
        Me.PictureBoxGraphGray.Location = New System.Drawing.Point(874, 2)
        Me.PictureBoxGraphGray.Name = "PictureBoxGraphGray"
        Me.PictureBoxGraphGray.Size = New System.Drawing.Size(59, 54)
        Me.PictureBoxGraphGray.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxGraphGray.TabIndex = 94
        Me.PictureBoxGraphGray.TabStop = False
        Me.PictureBoxGraphGray.Visible = False
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(259, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(38, 23)
        Me.Button3.TabIndex = 106
        Me.Button3.Text = "expr"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'PictureBoxPlay
        '
        Me.PictureBoxPlay.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxPlay.ErrorImage = CType(resources.GetObject("PictureBoxPlay.ErrorImage"), System.Drawing.Image)
        Me.PictureBoxPlay.Image = CType(resources.GetObject("PictureBoxPlay.Image"), System.Drawing.Image)
        Me.PictureBoxPlay.Location = New System.Drawing.Point(638, 2)
        Me.PictureBoxPlay.Name = "PictureBoxPlay"
        Me.PictureBoxPlay.Size = New System.Drawing.Size(59, 54)
        Me.PictureBoxPlay.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxPlay.TabIndex = 105
        Me.PictureBoxPlay.TabStop = False
        Me.PictureBoxPlay.Visible = False
        '
        'PictureBoxPause
        '
        Me.PictureBoxPause.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxPause.Image = CType(resources.GetObject("PictureBoxPause.Image"), System.Drawing.Image)
        Me.PictureBoxPause.Location = New System.Drawing.Point(638, 2)
        Me.PictureBoxPause.Name = "PictureBoxPause"
        Me.PictureBoxPause.Size = New System.Drawing.Size(59, 54)
        Me.PictureBoxPause.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxPause.TabIndex = 104
        Me.PictureBoxPause.TabStop = False
        Me.PictureBoxPause.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Nasalization Rg", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label10.Location = New System.Drawing.Point(146, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 18)
        Me.Label10.TabIndex = 102
        Me.Label10.Text = "LABS"
        '
        'PictureBox4
        '
        Me.PictureBox4.ErrorImage = CType(resources.GetObject("PictureBox4.ErrorImage"), System.Drawing.Image)
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(10, 4)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(50, 50)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 103
        Me.PictureBox4.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Nasalization Rg", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(57, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 35)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "MAGI"
        '
        'PictureBoxSave
        '
        Me.PictureBoxSave.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxSave.Image = CType(resources.GetObject("PictureBoxSave.Image"), System.Drawing.Image)
        Me.PictureBoxSave.Location = New System.Drawing.Point(697, 2)
        Me.PictureBoxSave.Name = "PictureBoxSave"
        Me.PictureBoxSave.Size = New System.Drawing.Size(59, 54)
        Me.PictureBoxSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxSave.TabIndex = 101
        Me.PictureBoxSave.TabStop = False
        Me.PictureBoxSave.Visible = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(756, 2)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(59, 54)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.TabIndex = 93
        Me.PictureBox6.TabStop = False
        Me.PictureBox6.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(427, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(283, 25)
        Me.Label2.TabIndex = 98
        Me.Label2.Text = "- The Natural Diamond Detector"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(348, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 37)
        Me.Label8.TabIndex = 93
        Me.Label8.Text = "EXA™"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(933, 2)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(59, 54)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 92
        Me.PictureBox2.TabStop = False
        '
        'PictureBoxSoundGray
        '
        Me.PictureBoxSoundGray.BackColor = System.Drawing.Color.Transparent
        Me.PictureBoxSoundGray.Image = CType(resources.GetObject("PictureBoxSoundGray.Image"), System.Drawing.Image)
        Me.PictureBoxSoundGray.Location = New System.Drawing.Point(815, 2)
        Me.PictureBoxSoundGray.Name = "PictureBoxSoundGray"
        Me.PictureBoxSoundGray.Size = New System.Drawing.Size(59, 54)
        Me.PictureBoxSoundGray.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxSoundGray.TabIndex = 90
        Me.PictureBoxSoundGray.TabStop = False
        Me.PictureBoxSoundGray.Visible = False
        '
        'PictureBoxGraphBlue
        '
        Me.PictureBoxGraphBlue.Image = CType(resources.GetObject("PictureBoxGraphBlue.Image"), System.Drawing.Image)
        Me.PictureBoxGraphBlue.Location = New System.Drawing.Point(874, 2)
        Me.PictureBoxGraphBlue.Name = "PictureBoxGraphBlue"
        Me.PictureBoxGraphBlue.Size = New System.Drawing.Size(59, 54)
        Me.PictureBoxGraphBlue.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBoxGraphBlue.TabIndex = 93
        Me.PictureBoxGraphBlue.TabStop = False
        Me.PictureBoxGraphBlue.Visible = False
        '
        'PanelHRD
        '
        Me.PanelHRD.BackColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.PanelHRD.BackgroundImage = CType(resources.GetObject("PanelHRD.BackgroundImage"), System.Drawing.Image)
        Me.PanelHRD.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelHRD.Controls.Add(Me.Label17)
        Me.PanelHRD.Location = New System.Drawing.Point(201, -1)
        Me.PanelHRD.Name = "PanelHRD"
        Me.PanelHRD.Size = New System.Drawing.Size(859, 60)
        Me.PanelHRD.TabIndex = 105
        Me.PanelHRD.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(232, 15)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(106, 32)
        Me.Label17.TabIndex = 108
        Me.Label17.Text = "J-Screen"
        Me.Label17.Visible = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(1080, 101)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(90, 42)
        Me.PictureBox5.TabIndex = 93
        Me.PictureBox5.TabStop = False
        Me.PictureBox5.Visible = False
        '
        'LabelDebug
        '
        Me.LabelDebug.AutoSize = True
        Me.LabelDebug.BackColor = System.Drawing.Color.Transparent
        Me.LabelDebug.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDebug.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LabelDebug.Location = New System.Drawing.Point(13, 52)
        Me.LabelDebug.Name = "LabelDebug"
        Me.LabelDebug.Size = New System.Drawing.Size(59, 21)
        Me.LabelDebug.TabIndex = 91
        Me.LabelDebug.Text = "debug"
        Me.LabelDebug.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Black
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.Controls.Add(Me.PanelRef2)
        Me.Panel3.Controls.Add(Me.PanelRef)
        Me.Panel3.Controls.Add(Me.Tank1)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.LabelScanning)
        Me.Panel3.Controls.Add(Me.ScatterGraph1)
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1056, 600)
        Me.Panel3.TabIndex = 90
        '
        'PanelRef2
        '
        Me.PanelRef2.BackColor = System.Drawing.Color.Black
        Me.PanelRef2.Controls.Add(Me.Button4)
        Me.PanelRef2.Controls.Add(Me.Button5)
        Me.PanelRef2.Controls.Add(Me.Button1)
        Me.PanelRef2.Controls.Add(Me.Button2)
        Me.PanelRef2.Location = New System.Drawing.Point(44, 449)
        Me.PanelRef2.Name = "PanelRef2"
        Me.PanelRef2.Size = New System.Drawing.Size(271, 57)
        Me.PanelRef2.TabIndex = 108
        Me.PanelRef2.Visible = False
        '
        'Button4
        '
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Button4.Location = New System.Drawing.Point(0, 6)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(60, 50)
        Me.Button4.TabIndex = 106
        Me.Button4.Text = "<<"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Button5.Location = New System.Drawing.Point(204, 6)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(60, 50)
        Me.Button5.TabIndex = 107
        Me.Button5.Text = ">>"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Button1.Location = New System.Drawing.Point(68, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(60, 50)
        Me.Button1.TabIndex = 104
        Me.Button1.Text = "<"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Arial Rounded MT Bold", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Button2.Location = New System.Drawing.Point(136, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(60, 50)
        Me.Button2.TabIndex = 105
        Me.Button2.Text = ">"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'PanelRef
        '
        Me.PanelRef.BackColor = System.Drawing.Color.Black
        Me.PanelRef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelRef.Controls.Add(Me.Button7)
        Me.PanelRef.Controls.Add(Me.Button9)
        Me.PanelRef.Controls.Add(Me.ListView1)
        Me.PanelRef.Location = New System.Drawing.Point(44, 77)
        Me.PanelRef.Name = "PanelRef"
        Me.PanelRef.Size = New System.Drawing.Size(265, 366)
        Me.PanelRef.TabIndex = 103
        Me.PanelRef.Visible = False
        '
        'Button7
        '
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Button7.Location = New System.Drawing.Point(133, 10)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(120, 30)
        Me.Button7.TabIndex = 110
        Me.Button7.Text = "MySpectra"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Font = New System.Drawing.Font("Arial Rounded MT Bold", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Button9.Location = New System.Drawing.Point(7, 10)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(120, 30)
        Me.Button9.TabIndex = 109
        Me.Button9.Text = "Library"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.Black
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Gem, Me.FileName, Me.Memo})
        Me.ListView1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.Gainsboro
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(1, 55)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(259, 308)
        Me.ListView1.TabIndex = 102
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Gem
        '
        Me.Gem.Text = "Gem"
        Me.Gem.Width = 240
        '
        'FileName
        '
        Me.FileName.Text = "Filename"
        Me.FileName.Width = 0
        '
        'Memo
        '
        Me.Memo.Text = "Memo"
        Me.Memo.Width = 0
        '
        'Tank1
        '
        Me.Tank1.CaptionBackColor = System.Drawing.Color.Black
        Me.Tank1.FillBackColor = System.Drawing.Color.Black
        Me.Tank1.FillColor = System.Drawing.Color.RoyalBlue
        Me.Tank1.Location = New System.Drawing.Point(150, 380)
        Me.Tank1.Name = "Tank1"
        Me.Tank1.OutOfRangeMode = CType(1, NationalInstruments.UI.NumericOutOfRangeMode)
        Me.Tank1.Range = New NationalInstruments.UI.Range(0.0R, 5.0R)
        Me.Tank1.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.Tank1.ScaleVisible = False
        Me.Tank1.Size = New System.Drawing.Size(700, 70)
        Me.Tank1.TabIndex = 96
        Me.Tank1.TabStop = False
        Me.Tank1.TankStyle = NationalInstruments.UI.TankStyle.Flat
        Me.Tank1.ToolTipsEnabled = False
        Me.Tank1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer))
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.CalibActive)
        Me.Panel2.Controls.Add(Me.LabelUV)
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.Controls.Add(Me.txtInt)
        Me.Panel2.Controls.Add(Me.Switch1)
        Me.Panel2.Controls.Add(Me.LabelDebug)
        Me.Panel2.Controls.Add(Me.Slide1)
        Me.Panel2.Controls.Add(Me.LabelInstruction)
        Me.Panel2.Location = New System.Drawing.Point(-5, 518)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1031, 99)
        Me.Panel2.TabIndex = 88
        '
        'CalibActive
        '
        Me.CalibActive.BackColor = System.Drawing.Color.DimGray
        Me.CalibActive.Location = New System.Drawing.Point(1018, 70)
        Me.CalibActive.Name = "CalibActive"
        Me.CalibActive.Size = New System.Drawing.Size(3, 3)
        Me.CalibActive.TabIndex = 105
        Me.CalibActive.Visible = False
        '
        'LabelUV
        '
        Me.LabelUV.AutoSize = True
        Me.LabelUV.ForeColor = System.Drawing.Color.Red
        Me.LabelUV.Location = New System.Drawing.Point(14, 9)
        Me.LabelUV.Name = "LabelUV"
        Me.LabelUV.Size = New System.Drawing.Size(39, 13)
        Me.LabelUV.TabIndex = 100
        Me.LabelUV.Text = "Label4"
        Me.LabelUV.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(459, 16)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox1.TabIndex = 104
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'txtInt
        '
        Me.txtInt.Location = New System.Drawing.Point(352, 14)
        Me.txtInt.Name = "txtInt"
        Me.txtInt.Size = New System.Drawing.Size(100, 20)
        Me.txtInt.TabIndex = 103
        Me.txtInt.Visible = False
        '
        'Switch1
        '
        Me.Switch1.Location = New System.Drawing.Point(579, 9)
        Me.Switch1.Name = "Switch1"
        Me.Switch1.OnColor = System.Drawing.Color.DarkOrange
        Me.Switch1.Size = New System.Drawing.Size(54, 51)
        Me.Switch1.SwitchStyle = NationalInstruments.UI.SwitchStyle.PushButton3D
        Me.Switch1.TabIndex = 99
        Me.Switch1.Visible = False
        '
        'Slide1
        '
        Me.Slide1.CaptionFont = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Slide1.CaptionVisible = False
        Me.Slide1.FillBackColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer))
        Me.Slide1.FillColor = System.Drawing.Color.FromArgb(CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer), CType(CType(36, Byte), Integer))
        Me.Slide1.FillMode = CType(0, NationalInstruments.UI.NumericFillMode)
        Me.Slide1.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Slide1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Slide1.Location = New System.Drawing.Point(657, 9)
        CType(Me.Slide1.MajorDivisions, NationalInstruments.UI.ScaleDivisions).Interval = 1.0R
        Me.Slide1.Name = "Slide1"
        Me.Slide1.PointerColor = System.Drawing.Color.Silver
        Me.Slide1.Range = New NationalInstruments.UI.Range(-90.0R, 90.0R)
        Me.Slide1.ScaleBaseLineColor = System.Drawing.Color.Silver
        Me.Slide1.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.Slide1.Size = New System.Drawing.Size(351, 54)
        Me.Slide1.SlideStyle = NationalInstruments.UI.SlideStyle.RaisedWithRoundedGrip
        Me.Slide1.TabIndex = 97
        Me.Slide1.Visible = False
        '
        'LabelInstruction
        '
        Me.LabelInstruction.AutoSize = True
        Me.LabelInstruction.BackColor = System.Drawing.Color.Transparent
        Me.LabelInstruction.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInstruction.ForeColor = System.Drawing.Color.Silver
        Me.LabelInstruction.Location = New System.Drawing.Point(13, 12)
        Me.LabelInstruction.Name = "LabelInstruction"
        Me.LabelInstruction.Size = New System.Drawing.Size(224, 40)
        Me.LabelInstruction.TabIndex = 86
        Me.LabelInstruction.Text = "Starting up..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Please wear UV-safety goggles"
        '
        'LabelScanning
        '
        Me.LabelScanning.AutoSize = True
        Me.LabelScanning.BackColor = System.Drawing.Color.Transparent
        Me.LabelScanning.Font = New System.Drawing.Font("Segoe UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelScanning.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LabelScanning.Location = New System.Drawing.Point(110, 178)
        Me.LabelScanning.Name = "LabelScanning"
        Me.LabelScanning.Size = New System.Drawing.Size(675, 128)
        Me.LabelScanning.TabIndex = 95
        Me.LabelScanning.Text = "     Scanning..."
        Me.LabelScanning.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelScanning.Visible = False
        '
        'PanelInst
        '
        Me.PanelInst.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelInst.Controls.Add(Me.Button6)
        Me.PanelInst.Controls.Add(Me.Label4)
        Me.PanelInst.Controls.Add(Me.Label5)
        Me.PanelInst.Controls.Add(Me.Label7)
        Me.PanelInst.Location = New System.Drawing.Point(1191, 317)
        Me.PanelInst.Name = "PanelInst"
        Me.PanelInst.Size = New System.Drawing.Size(1030, 557)
        Me.PanelInst.TabIndex = 100
        Me.PanelInst.Visible = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Black
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Font = New System.Drawing.Font("Segoe UI", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Button6.Location = New System.Drawing.Point(101, 92)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(183, 134)
        Me.Button6.TabIndex = 108
        Me.Button6.Text = "OK"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(302, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(654, 90)
        Me.Label4.TabIndex = 92
        Me.Label4.Text = "1. Make sure the UV light source is switched OFF." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "2. Cover the end of the probe " & _
            "with the supplied black plastic cap." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "3. Press 'OK'."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(299, 82)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(195, 47)
        Me.Label5.TabIndex = 90
        Me.Label5.Text = "Initializing"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Black
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label7.Location = New System.Drawing.Point(29, 204)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 88)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "OK"
        Me.Label7.Visible = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(1097, 194)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(1027, 554)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.TabIndex = 93
        Me.PictureBox7.TabStop = False
        '
        'PanelStart
        '
        Me.PanelStart.BackgroundImage = CType(resources.GetObject("PanelStart.BackgroundImage"), System.Drawing.Image)
        Me.PanelStart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelStart.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelStart.Controls.Add(Me.Label14)
        Me.PanelStart.Controls.Add(Me.Panel4)
        Me.PanelStart.Controls.Add(Me.Label13)
        Me.PanelStart.Controls.Add(Me.Label12)
        Me.PanelStart.Controls.Add(Me.LabelVersion)
        Me.PanelStart.Controls.Add(Me.LabelCopy)
        Me.PanelStart.Controls.Add(Me.PictureBox8)
        Me.PanelStart.Location = New System.Drawing.Point(-6, 652)
        Me.PanelStart.Name = "PanelStart"
        Me.PanelStart.Size = New System.Drawing.Size(1030, 605)
        Me.PanelStart.TabIndex = 91
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(631, 169)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(39, 25)
        Me.Label14.TabIndex = 105
        Me.Label14.Text = "TM"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Location = New System.Drawing.Point(407, 298)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(257, 37)
        Me.Panel4.TabIndex = 105
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(20, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(233, 21)
        Me.Label6.TabIndex = 104
        Me.Label6.Text = "The Natural Diamond Detector"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Nasalization Rg", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label13.Location = New System.Drawing.Point(511, 55)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 28)
        Me.Label13.TabIndex = 103
        Me.Label13.Text = "LABS"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Nasalization Rg", 36.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(367, 47)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 58)
        Me.Label12.TabIndex = 101
        Me.Label12.Text = "MAGI"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.BackColor = System.Drawing.Color.Transparent
        Me.LabelVersion.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion.ForeColor = System.Drawing.Color.White
        Me.LabelVersion.Location = New System.Drawing.Point(502, 339)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(56, 21)
        Me.LabelVersion.TabIndex = 2
        Me.LabelVersion.Text = "Label5"
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCopy
        '
        Me.LabelCopy.AutoSize = True
        Me.LabelCopy.BackColor = System.Drawing.Color.Transparent
        Me.LabelCopy.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCopy.ForeColor = System.Drawing.Color.White
        Me.LabelCopy.Location = New System.Drawing.Point(297, 544)
        Me.LabelCopy.Name = "LabelCopy"
        Me.LabelCopy.Size = New System.Drawing.Size(56, 21)
        Me.LabelCopy.TabIndex = 3
        Me.LabelCopy.Text = "Label5"
        Me.LabelCopy.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.Black
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(218, 144)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(508, 216)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox8.TabIndex = 98
        Me.PictureBox8.TabStop = False
        '
        'PanelError
        '
        Me.PanelError.BackgroundImage = CType(resources.GetObject("PanelError.BackgroundImage"), System.Drawing.Image)
        Me.PanelError.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelError.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelError.Controls.Add(Me.PictureBox3)
        Me.PanelError.Controls.Add(Me.Label3)
        Me.PanelError.Controls.Add(Me.Label9)
        Me.PanelError.Controls.Add(Me.Label11)
        Me.PanelError.Location = New System.Drawing.Point(1230, 17)
        Me.PanelError.Name = "PanelError"
        Me.PanelError.Size = New System.Drawing.Size(394, 294)
        Me.PanelError.TabIndex = 92
        Me.PanelError.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(140, 42)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(28, 37)
        Me.PictureBox3.TabIndex = 93
        Me.PictureBox3.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label3.Location = New System.Drawing.Point(82, 79)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(232, 60)
        Me.Label3.TabIndex = 92
        Me.Label3.Text = "Spectrometer module " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "not found"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label9.Location = New System.Drawing.Point(171, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 32)
        Me.Label9.TabIndex = 90
        Me.Label9.Text = "Error"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gainsboro
        Me.Label11.Location = New System.Drawing.Point(182, 153)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(30, 20)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "OK"
        '
        'LabelID
        '
        Me.LabelID.AutoSize = True
        Me.LabelID.BackColor = System.Drawing.Color.Transparent
        Me.LabelID.Font = New System.Drawing.Font("Segoe UI", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelID.ForeColor = System.Drawing.Color.SpringGreen
        Me.LabelID.Location = New System.Drawing.Point(1065, 12)
        Me.LabelID.Name = "LabelID"
        Me.LabelID.Size = New System.Drawing.Size(220, 86)
        Me.LabelID.TabIndex = 84
        Me.LabelID.Text = "Pass   "
        Me.LabelID.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelID.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(2, 80)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(41, 177)
        Me.ToolStrip1.TabIndex = 101
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.AutoSize = False
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(40, 40)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.ToolTipText = "Zoom"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(39, 41)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(39, 41)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(39, 41)
        Me.ToolStripButton4.Text = "ToolStripButton4"
        '
        'PanelStart2
        '
        Me.PanelStart2.BackgroundImage = CType(resources.GetObject("PanelStart2.BackgroundImage"), System.Drawing.Image)
        Me.PanelStart2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelStart2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelStart2.Controls.Add(Me.Label16)
        Me.PanelStart2.Controls.Add(Me.Label15)
        Me.PanelStart2.Controls.Add(Me.Panel5)
        Me.PanelStart2.Controls.Add(Me.LabelVersion2)
        Me.PanelStart2.Controls.Add(Me.LabelCopy2)
        Me.PanelStart2.Location = New System.Drawing.Point(29, 626)
        Me.PanelStart2.Name = "PanelStart2"
        Me.PanelStart2.Size = New System.Drawing.Size(1030, 605)
        Me.PanelStart2.TabIndex = 102
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(361, 302)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(315, 30)
        Me.Label16.TabIndex = 104
        Me.Label16.Text = "The Natural Diamond Detector"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label15.Location = New System.Drawing.Point(375, 214)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(293, 86)
        Me.Label15.TabIndex = 105
        Me.Label15.Text = "J-Screen"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.White
        Me.Panel5.Controls.Add(Me.PictureBox9)
        Me.Panel5.Location = New System.Drawing.Point(0, 38)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1029, 103)
        Me.Panel5.TabIndex = 106
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.White
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(294, 0)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(455, 104)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox9.TabIndex = 98
        Me.PictureBox9.TabStop = False
        '
        'LabelVersion2
        '
        Me.LabelVersion2.AutoSize = True
        Me.LabelVersion2.BackColor = System.Drawing.Color.Transparent
        Me.LabelVersion2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVersion2.ForeColor = System.Drawing.Color.White
        Me.LabelVersion2.Location = New System.Drawing.Point(477, 344)
        Me.LabelVersion2.Name = "LabelVersion2"
        Me.LabelVersion2.Size = New System.Drawing.Size(56, 21)
        Me.LabelVersion2.TabIndex = 2
        Me.LabelVersion2.Text = "Label5"
        Me.LabelVersion2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelCopy2
        '
        Me.LabelCopy2.AutoSize = True
        Me.LabelCopy2.BackColor = System.Drawing.Color.Transparent
        Me.LabelCopy2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCopy2.ForeColor = System.Drawing.Color.White
        Me.LabelCopy2.Location = New System.Drawing.Point(297, 544)
        Me.LabelCopy2.Name = "LabelCopy2"
        Me.LabelCopy2.Size = New System.Drawing.Size(56, 21)
        Me.LabelCopy2.TabIndex = 3
        Me.LabelCopy2.Text = "Label5"
        Me.LabelCopy2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Full
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(1024, 600)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.PanelStart2)
        Me.Controls.Add(Me.PanelInst)
        Me.Controls.Add(Me.PanelStart)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PanelError)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.LabelID)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.LabelSec)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Full"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VELDETIA EXA"
        CType(Me.ScatterGraph1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxCountCursor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XyCursor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSoundBlue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelHRD2.ResumeLayout(False)
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraphGray, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxPause, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSave, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxSoundGray, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGraphBlue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelHRD.ResumeLayout(False)
        Me.PanelHRD.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.PanelRef2.ResumeLayout(False)
        Me.PanelRef.ResumeLayout(False)
        CType(Me.Tank1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.Switch1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Slide1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelInst.ResumeLayout(False)
        Me.PanelInst.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelStart.ResumeLayout(False)
        Me.PanelStart.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelError.ResumeLayout(False)
        Me.PanelError.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.PanelStart2.ResumeLayout(False)
        Me.PanelStart2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
