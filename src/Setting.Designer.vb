<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Setting))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonRange3 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericEditUserTrimMax = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.NumericEditUserTrimMin = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.RadioButtonRange2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonRange1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxSavePath = New System.Windows.Forms.TextBox()
        Me.LabelSerial = New System.Windows.Forms.Label()
        Me.GroupBoxAdvanced = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxDrift = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.ScatterGraph1 = New NationalInstruments.UI.WindowsForms.ScatterGraph()
        Me.MaxCountCursor = New NationalInstruments.UI.XYCursor()
        Me.ScatterPlot1 = New NationalInstruments.UI.ScatterPlot()
        Me.XAxis1 = New NationalInstruments.UI.XAxis()
        Me.YAxis1 = New NationalInstruments.UI.YAxis()
        Me.XyCursor1 = New NationalInstruments.UI.XYCursor()
        Me.N3Cursor = New NationalInstruments.UI.XYCursor()
        Me.Deriv = New NationalInstruments.UI.ScatterPlot()
        Me.RawData = New NationalInstruments.UI.ScatterPlot()
        Me.Ref = New NationalInstruments.UI.ScatterPlot()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericEditUserTrimMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericEditUserTrimMin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBoxAdvanced.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScatterGraph1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxCountCursor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XyCursor1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N3Cursor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 67)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Test time:"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton4.Location = New System.Drawing.Point(368, 20)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(62, 41)
        Me.RadioButton4.TabIndex = 3
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "4x"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton2.Location = New System.Drawing.Point(229, 20)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(62, 41)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "2x"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(16, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(171, 41)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "1x (Default)"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton3.Location = New System.Drawing.Point(727, 394)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(62, 41)
        Me.RadioButton3.TabIndex = 2
        Me.RadioButton3.Text = "3x"
        Me.RadioButton3.UseVisualStyleBackColor = True
        Me.RadioButton3.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(121, 386)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 49)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(241, 386)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(97, 49)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButtonRange3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.NumericEditUserTrimMax)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.NumericEditUserTrimMin)
        Me.GroupBox2.Controls.Add(Me.RadioButtonRange2)
        Me.GroupBox2.Controls.Add(Me.RadioButtonRange1)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(12, 95)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(454, 185)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Wavelength range:"
        '
        'RadioButtonRange3
        '
        Me.RadioButtonRange3.AutoSize = True
        Me.RadioButtonRange3.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonRange3.Location = New System.Drawing.Point(16, 126)
        Me.RadioButtonRange3.Name = "RadioButtonRange3"
        Me.RadioButtonRange3.Size = New System.Drawing.Size(424, 41)
        Me.RadioButtonRange3.TabIndex = 6
        Me.RadioButtonRange3.TabStop = True
        Me.RadioButtonRange3.Text = "410-425 nm (Diamond N3-peak)"
        Me.RadioButtonRange3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(393, 83)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 37)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "nm"
        '
        'NumericEditUserTrimMax
        '
        Me.NumericEditUserTrimMax.CoercionInterval = 5.0R
        Me.NumericEditUserTrimMax.CoercionMode = NationalInstruments.UI.NumericCoercionMode.ToInterval
        Me.NumericEditUserTrimMax.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericEditUserTrimMax.FormatMode = NationalInstruments.UI.NumericFormatMode.CreateSimpleDoubleMode(0)
        Me.NumericEditUserTrimMax.Location = New System.Drawing.Point(307, 83)
        Me.NumericEditUserTrimMax.Name = "NumericEditUserTrimMax"
        Me.NumericEditUserTrimMax.OutOfRangeMode = CType(1, NationalInstruments.UI.NumericOutOfRangeMode)
        Me.NumericEditUserTrimMax.Range = New NationalInstruments.UI.Range(400.0R, 1000.0R)
        Me.NumericEditUserTrimMax.Size = New System.Drawing.Size(84, 43)
        Me.NumericEditUserTrimMax.TabIndex = 4
        Me.NumericEditUserTrimMax.Value = 1000.0R
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(244, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 37)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "and"
        '
        'NumericEditUserTrimMin
        '
        Me.NumericEditUserTrimMin.CoercionInterval = 5.0R
        Me.NumericEditUserTrimMin.CoercionMode = NationalInstruments.UI.NumericCoercionMode.ToInterval
        Me.NumericEditUserTrimMin.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericEditUserTrimMin.FormatMode = NationalInstruments.UI.NumericFormatMode.CreateSimpleDoubleMode(0)
        Me.NumericEditUserTrimMin.Location = New System.Drawing.Point(158, 83)
        Me.NumericEditUserTrimMin.Name = "NumericEditUserTrimMin"
        Me.NumericEditUserTrimMin.OutOfRangeMode = CType(1, NationalInstruments.UI.NumericOutOfRangeMode)
        Me.NumericEditUserTrimMin.Range = New NationalInstruments.UI.Range(400.0R, 1000.0R)
        Me.NumericEditUserTrimMin.Size = New System.Drawing.Size(84, 43)
        Me.NumericEditUserTrimMin.TabIndex = 2
        Me.NumericEditUserTrimMin.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NumericEditUserTrimMin.Value = 400.0R
        '
        'RadioButtonRange2
        '
        Me.RadioButtonRange2.AutoSize = True
        Me.RadioButtonRange2.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonRange2.Location = New System.Drawing.Point(16, 79)
        Me.RadioButtonRange2.Name = "RadioButtonRange2"
        Me.RadioButtonRange2.Size = New System.Drawing.Size(136, 41)
        Me.RadioButtonRange2.TabIndex = 1
        Me.RadioButtonRange2.TabStop = True
        Me.RadioButtonRange2.Text = "Between"
        Me.RadioButtonRange2.UseVisualStyleBackColor = True
        '
        'RadioButtonRange1
        '
        Me.RadioButtonRange1.AutoSize = True
        Me.RadioButtonRange1.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonRange1.Location = New System.Drawing.Point(16, 32)
        Me.RadioButtonRange1.Name = "RadioButtonRange1"
        Me.RadioButtonRange1.Size = New System.Drawing.Size(196, 41)
        Me.RadioButtonRange1.TabIndex = 0
        Me.RadioButtonRange1.TabStop = True
        Me.RadioButtonRange1.Text = "Default range"
        Me.RadioButtonRange1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TextBoxSavePath)
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(12, 286)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(454, 83)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "File save path:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 37)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Path:"
        '
        'TextBoxSavePath
        '
        Me.TextBoxSavePath.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxSavePath.Location = New System.Drawing.Point(94, 25)
        Me.TextBoxSavePath.Name = "TextBoxSavePath"
        Me.TextBoxSavePath.Size = New System.Drawing.Size(343, 43)
        Me.TextBoxSavePath.TabIndex = 6
        '
        'LabelSerial
        '
        Me.LabelSerial.AutoSize = True
        Me.LabelSerial.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSerial.Location = New System.Drawing.Point(12, 451)
        Me.LabelSerial.Name = "LabelSerial"
        Me.LabelSerial.Size = New System.Drawing.Size(247, 17)
        Me.LabelSerial.TabIndex = 6
        Me.LabelSerial.Text = "Product: VELDETIA EXA    Serial number:"
        '
        'GroupBoxAdvanced
        '
        Me.GroupBoxAdvanced.Controls.Add(Me.ScatterGraph1)
        Me.GroupBoxAdvanced.Controls.Add(Me.TrackBar1)
        Me.GroupBoxAdvanced.Controls.Add(Me.Label5)
        Me.GroupBoxAdvanced.Controls.Add(Me.Label4)
        Me.GroupBoxAdvanced.Controls.Add(Me.TextBoxDrift)
        Me.GroupBoxAdvanced.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBoxAdvanced.Location = New System.Drawing.Point(504, 12)
        Me.GroupBoxAdvanced.Name = "GroupBoxAdvanced"
        Me.GroupBoxAdvanced.Size = New System.Drawing.Size(285, 423)
        Me.GroupBoxAdvanced.TabIndex = 7
        Me.GroupBoxAdvanced.TabStop = False
        Me.GroupBoxAdvanced.Text = "Advanced settings:"
        Me.GroupBoxAdvanced.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(13, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(218, 34)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Do not change these settings unless" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "instructed by Veldetia technici" & _
            "an."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 37)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Drift:"
        '
        'TextBoxDrift
        '
        Me.TextBoxDrift.Font = New System.Drawing.Font("Segoe UI", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxDrift.Location = New System.Drawing.Point(149, 78)
        Me.TextBoxDrift.Name = "TextBoxDrift"
        Me.TextBoxDrift.Size = New System.Drawing.Size(120, 43)
        Me.TextBoxDrift.TabIndex = 6
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Segoe UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(412, 386)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(52, 49)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = ">"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'TrackBar1
        '
        Me.TrackBar1.LargeChange = 1
        Me.TrackBar1.Location = New System.Drawing.Point(6, 371)
        Me.TrackBar1.Maximum = 5
        Me.TrackBar1.Minimum = -5
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(273, 45)
        Me.TrackBar1.TabIndex = 9
        '
        'ScatterGraph1
        '
        Me.ScatterGraph1.BackColor = System.Drawing.Color.Black
        Me.ScatterGraph1.Border = NationalInstruments.UI.Border.None
        Me.ScatterGraph1.Cursors.AddRange(New NationalInstruments.UI.XYCursor() {Me.MaxCountCursor, Me.XyCursor1, Me.N3Cursor})
        Me.ScatterGraph1.InteractionMode = CType(128, NationalInstruments.UI.GraphInteractionModes)
        Me.ScatterGraph1.InteractionModeDefault = CType(3, NationalInstruments.UI.GraphDefaultInteractionMode)
        Me.ScatterGraph1.Location = New System.Drawing.Point(16, 139)
        Me.ScatterGraph1.Name = "ScatterGraph1"
        Me.ScatterGraph1.PlotAreaBorder = NationalInstruments.UI.Border.None
        Me.ScatterGraph1.PlotAreaColor = System.Drawing.Color.Transparent
        Me.ScatterGraph1.Plots.AddRange(New NationalInstruments.UI.ScatterPlot() {Me.ScatterPlot1, Me.Deriv, Me.RawData, Me.Ref})
        Me.ScatterGraph1.Size = New System.Drawing.Size(254, 226)
        Me.ScatterGraph1.TabIndex = 18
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
        Me.XAxis1.MajorDivisions.LabelBackColor = System.Drawing.Color.Transparent
        Me.XAxis1.MajorDivisions.LabelFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.XAxis1.MajorDivisions.LabelForeColor = System.Drawing.Color.Silver
        Me.XAxis1.MajorDivisions.LineWidth = 3.0!
        Me.XAxis1.MajorDivisions.TickColor = System.Drawing.Color.Gray
        Me.XAxis1.MajorDivisions.TickLength = 8.0!
        Me.XAxis1.MinorDivisions.GridColor = System.Drawing.Color.MidnightBlue
        Me.XAxis1.MinorDivisions.GridVisible = True
        Me.XAxis1.MinorDivisions.TickColor = System.Drawing.Color.Gray
        Me.XAxis1.MinorDivisions.TickVisible = True
        Me.XAxis1.Mode = CType(0, NationalInstruments.UI.AxisMode)
        Me.XAxis1.Range = New NationalInstruments.UI.Range(410.0R, 420.0R)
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
        Me.YAxis1.MajorDivisions.LabelBackColor = System.Drawing.Color.Transparent
        Me.YAxis1.MajorDivisions.LabelForeColor = System.Drawing.Color.Silver
        Me.YAxis1.MajorDivisions.LabelFormat = New NationalInstruments.UI.FormatString(CType(0, NationalInstruments.UI.FormatStringMode), "G6")
        Me.YAxis1.MajorDivisions.LabelVisible = False
        Me.YAxis1.MajorDivisions.LineWidth = 3.0!
        Me.YAxis1.MinorDivisions.GridColor = System.Drawing.Color.MidnightBlue
        Me.YAxis1.MinorDivisions.GridVisible = True
        Me.YAxis1.MinorDivisions.TickVisible = True
        Me.YAxis1.Mode = CType(5, NationalInstruments.UI.AxisMode)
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
        'N3Cursor
        '
        Me.N3Cursor.Color = System.Drawing.Color.Red
        Me.N3Cursor.HorizontalCrosshairMode = CType(0, NationalInstruments.UI.CursorCrosshairMode)
        Me.N3Cursor.Plot = Me.ScatterPlot1
        Me.N3Cursor.PointStyle = NationalInstruments.UI.PointStyle.None
        Me.N3Cursor.SnapMode = CType(0, NationalInstruments.UI.CursorSnapMode)
        Me.N3Cursor.XPosition = 414.5R
        Me.N3Cursor.YPosition = 0.0R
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
        'Setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(476, 472)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.GroupBoxAdvanced)
        Me.Controls.Add(Me.LabelSerial)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Setting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericEditUserTrimMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericEditUserTrimMin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBoxAdvanced.ResumeLayout(False)
        Me.GroupBoxAdvanced.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScatterGraph1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxCountCursor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XyCursor1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N3Cursor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonRange2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonRange1 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericEditUserTrimMin As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericEditUserTrimMax As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxSavePath As System.Windows.Forms.TextBox
    Friend WithEvents LabelSerial As System.Windows.Forms.Label
    Friend WithEvents RadioButtonRange3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxDrift As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents ScatterGraph1 As NationalInstruments.UI.WindowsForms.ScatterGraph
    Friend WithEvents MaxCountCursor As NationalInstruments.UI.XYCursor
    Friend WithEvents ScatterPlot1 As NationalInstruments.UI.ScatterPlot
    Friend WithEvents XAxis1 As NationalInstruments.UI.XAxis
    Friend WithEvents YAxis1 As NationalInstruments.UI.YAxis
    Friend WithEvents XyCursor1 As NationalInstruments.UI.XYCursor
    Friend WithEvents N3Cursor As NationalInstruments.UI.XYCursor
    Friend WithEvents Deriv As NationalInstruments.UI.ScatterPlot
    Friend WithEvents RawData As NationalInstruments.UI.ScatterPlot
    Friend WithEvents Ref As NationalInstruments.UI.ScatterPlot
End Class
