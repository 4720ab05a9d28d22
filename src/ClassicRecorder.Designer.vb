<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClassicRecorder
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.GB_YAxisScale = New System.Windows.Forms.GroupBox()
        Me.B_YAxixScaleDown = New System.Windows.Forms.Button()
        Me.TB_YAxisScale = New System.Windows.Forms.TextBox()
        Me.B_YAxixScaleUp = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.B_XAxixScaleDown = New System.Windows.Forms.Button()
        Me.TB_XAxisScale = New System.Windows.Forms.TextBox()
        Me.B_XAxixScaleUp = New System.Windows.Forms.Button()
        Me.GB_Device = New System.Windows.Forms.GroupBox()
        Me.CB_DeviceType = New System.Windows.Forms.ComboBox()
        Me.CB_CurveType = New System.Windows.Forms.ComboBox()
        Me.GB_Step = New System.Windows.Forms.GroupBox()
        Me.LB_StepSize = New System.Windows.Forms.Label()
        Me.CB_StepSize = New System.Windows.Forms.ComboBox()
        Me.LB_StepOffset = New System.Windows.Forms.Label()
        Me.TB_StepOffset = New System.Windows.Forms.TextBox()
        Me.LB_OffsetUnit = New System.Windows.Forms.Label()
        Me.LB_StepCount = New System.Windows.Forms.Label()
        Me.NUD_StepCount = New System.Windows.Forms.NumericUpDown()
        Me.GB_Pulse = New System.Windows.Forms.GroupBox()
        Me.LB_PulseWidth = New System.Windows.Forms.Label()
        Me.NUD_PulseWidth = New System.Windows.Forms.NumericUpDown()
        Me.LB_Ptot = New System.Windows.Forms.Label()
        Me.NUD_Ptot = New System.Windows.Forms.NumericUpDown()
        Me.GB_Points = New System.Windows.Forms.GroupBox()
        Me.LB_PointsRun = New System.Windows.Forms.Label()
        Me.NUD_PointsRun = New System.Windows.Forms.NumericUpDown()
        Me.LB_PointsSingle = New System.Windows.Forms.Label()
        Me.NUD_PointsSingle = New System.Windows.Forms.NumericUpDown()
        Me.B_Run = New System.Windows.Forms.Button()
        Me.B_Single = New System.Windows.Forms.Button()
        Me.LB_Status = New System.Windows.Forms.Label()
        Me.LB_Cursor = New System.Windows.Forms.Label()
        Me.LB_YOffset = New System.Windows.Forms.Label()
        Me.NUD_YOffset = New System.Windows.Forms.NumericUpDown()
        Me.LB_XOffset = New System.Windows.Forms.Label()
        Me.NUD_XOffset = New System.Windows.Forms.NumericUpDown()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_YAxisScale.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GB_Device.SuspendLayout()
        Me.GB_Step.SuspendLayout()
        CType(Me.NUD_StepCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_Pulse.SuspendLayout()
        CType(Me.NUD_PulseWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_Ptot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_Points.SuspendLayout()
        CType(Me.NUD_PointsRun, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_PointsSingle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_YOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_XOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(132, 30)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(1258, 872)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(450, 0)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(40, 8)
        Me.VScrollBar1.TabIndex = 2
        '
        'GB_YAxisScale
        '
        Me.GB_YAxisScale.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GB_YAxisScale.Controls.Add(Me.B_YAxixScaleDown)
        Me.GB_YAxisScale.Controls.Add(Me.TB_YAxisScale)
        Me.GB_YAxisScale.Controls.Add(Me.B_YAxixScaleUp)
        Me.GB_YAxisScale.Location = New System.Drawing.Point(31, 356)
        Me.GB_YAxisScale.Name = "GB_YAxisScale"
        Me.GB_YAxisScale.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GB_YAxisScale.Size = New System.Drawing.Size(66, 123)
        Me.GB_YAxisScale.TabIndex = 3
        Me.GB_YAxisScale.TabStop = False
        Me.GB_YAxisScale.Text = "Y-Scale"
        '
        'B_YAxixScaleDown
        '
        Me.B_YAxixScaleDown.Location = New System.Drawing.Point(7, 85)
        Me.B_YAxixScaleDown.Name = "B_YAxixScaleDown"
        Me.B_YAxixScaleDown.Size = New System.Drawing.Size(52, 28)
        Me.B_YAxixScaleDown.TabIndex = 2
        Me.B_YAxixScaleDown.Text = "down"
        Me.B_YAxixScaleDown.UseVisualStyleBackColor = True
        '
        'TB_YAxisScale
        '
        Me.TB_YAxisScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_YAxisScale.Location = New System.Drawing.Point(0, 53)
        Me.TB_YAxisScale.Name = "TB_YAxisScale"
        Me.TB_YAxisScale.Size = New System.Drawing.Size(65, 26)
        Me.TB_YAxisScale.TabIndex = 1
        Me.TB_YAxisScale.Text = "?"
        Me.TB_YAxisScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_YAxixScaleUp
        '
        Me.B_YAxixScaleUp.Location = New System.Drawing.Point(6, 19)
        Me.B_YAxixScaleUp.Name = "B_YAxixScaleUp"
        Me.B_YAxixScaleUp.Size = New System.Drawing.Size(52, 28)
        Me.B_YAxixScaleUp.TabIndex = 0
        Me.B_YAxixScaleUp.Text = "up"
        Me.B_YAxixScaleUp.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GroupBox1.Controls.Add(Me.B_XAxixScaleDown)
        Me.GroupBox1.Controls.Add(Me.TB_XAxisScale)
        Me.GroupBox1.Controls.Add(Me.B_XAxixScaleUp)
        Me.GroupBox1.Location = New System.Drawing.Point(37, 559)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.GroupBox1.Size = New System.Drawing.Size(66, 124)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "X-Scale"
        '
        'B_XAxixScaleDown
        '
        Me.B_XAxixScaleDown.Location = New System.Drawing.Point(6, 85)
        Me.B_XAxixScaleDown.Name = "B_XAxixScaleDown"
        Me.B_XAxixScaleDown.Size = New System.Drawing.Size(52, 28)
        Me.B_XAxixScaleDown.TabIndex = 2
        Me.B_XAxixScaleDown.Text = "down"
        Me.B_XAxixScaleDown.UseVisualStyleBackColor = True
        '
        'TB_XAxisScale
        '
        Me.TB_XAxisScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TB_XAxisScale.Location = New System.Drawing.Point(0, 53)
        Me.TB_XAxisScale.Name = "TB_XAxisScale"
        Me.TB_XAxisScale.Size = New System.Drawing.Size(65, 26)
        Me.TB_XAxisScale.TabIndex = 1
        Me.TB_XAxisScale.Text = "?"
        Me.TB_XAxisScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'B_XAxixScaleUp
        '
        Me.B_XAxixScaleUp.Location = New System.Drawing.Point(6, 19)
        Me.B_XAxixScaleUp.Name = "B_XAxixScaleUp"
        Me.B_XAxixScaleUp.Size = New System.Drawing.Size(52, 28)
        Me.B_XAxixScaleUp.TabIndex = 0
        Me.B_XAxixScaleUp.Text = "up"
        Me.B_XAxixScaleUp.UseVisualStyleBackColor = True
        '
        'GB_Device
        '
        Me.GB_Device.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GB_Device.Controls.Add(Me.CB_DeviceType)
        Me.GB_Device.Controls.Add(Me.CB_CurveType)
        Me.GB_Device.Location = New System.Drawing.Point(1403, 30)
        Me.GB_Device.Name = "GB_Device"
        Me.GB_Device.Size = New System.Drawing.Size(185, 85)
        Me.GB_Device.TabIndex = 5
        Me.GB_Device.TabStop = False
        Me.GB_Device.Text = "Bauteil"
        '
        'CB_DeviceType
        '
        Me.CB_DeviceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_DeviceType.Location = New System.Drawing.Point(8, 20)
        Me.CB_DeviceType.Name = "CB_DeviceType"
        Me.CB_DeviceType.Size = New System.Drawing.Size(168, 21)
        Me.CB_DeviceType.TabIndex = 0
        '
        'CB_CurveType
        '
        Me.CB_CurveType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_CurveType.DropDownWidth = 240
        Me.CB_CurveType.Location = New System.Drawing.Point(8, 50)
        Me.CB_CurveType.Name = "CB_CurveType"
        Me.CB_CurveType.Size = New System.Drawing.Size(168, 21)
        Me.CB_CurveType.TabIndex = 1
        '
        'GB_Step
        '
        Me.GB_Step.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GB_Step.Controls.Add(Me.LB_StepSize)
        Me.GB_Step.Controls.Add(Me.CB_StepSize)
        Me.GB_Step.Controls.Add(Me.LB_StepOffset)
        Me.GB_Step.Controls.Add(Me.TB_StepOffset)
        Me.GB_Step.Controls.Add(Me.LB_OffsetUnit)
        Me.GB_Step.Controls.Add(Me.LB_StepCount)
        Me.GB_Step.Controls.Add(Me.NUD_StepCount)
        Me.GB_Step.Location = New System.Drawing.Point(1403, 125)
        Me.GB_Step.Name = "GB_Step"
        Me.GB_Step.Size = New System.Drawing.Size(185, 115)
        Me.GB_Step.TabIndex = 6
        Me.GB_Step.TabStop = False
        Me.GB_Step.Text = "Stufengenerator"
        '
        'LB_StepSize
        '
        Me.LB_StepSize.AutoSize = True
        Me.LB_StepSize.Location = New System.Drawing.Point(8, 24)
        Me.LB_StepSize.Name = "LB_StepSize"
        Me.LB_StepSize.Size = New System.Drawing.Size(32, 13)
        Me.LB_StepSize.TabIndex = 0
        Me.LB_StepSize.Text = "Stufe"
        '
        'CB_StepSize
        '
        Me.CB_StepSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_StepSize.Location = New System.Drawing.Point(70, 20)
        Me.CB_StepSize.Name = "CB_StepSize"
        Me.CB_StepSize.Size = New System.Drawing.Size(106, 21)
        Me.CB_StepSize.TabIndex = 0
        '
        'LB_StepOffset
        '
        Me.LB_StepOffset.AutoSize = True
        Me.LB_StepOffset.Location = New System.Drawing.Point(8, 54)
        Me.LB_StepOffset.Name = "LB_StepOffset"
        Me.LB_StepOffset.Size = New System.Drawing.Size(35, 13)
        Me.LB_StepOffset.TabIndex = 1
        Me.LB_StepOffset.Text = "Offset"
        '
        'TB_StepOffset
        '
        Me.TB_StepOffset.Location = New System.Drawing.Point(70, 51)
        Me.TB_StepOffset.Name = "TB_StepOffset"
        Me.TB_StepOffset.Size = New System.Drawing.Size(70, 20)
        Me.TB_StepOffset.TabIndex = 1
        Me.TB_StepOffset.Text = "0"
        Me.TB_StepOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LB_OffsetUnit
        '
        Me.LB_OffsetUnit.AutoSize = True
        Me.LB_OffsetUnit.Location = New System.Drawing.Point(146, 54)
        Me.LB_OffsetUnit.Name = "LB_OffsetUnit"
        Me.LB_OffsetUnit.Size = New System.Drawing.Size(20, 13)
        Me.LB_OffsetUnit.TabIndex = 2
        Me.LB_OffsetUnit.Text = "uA"
        '
        'LB_StepCount
        '
        Me.LB_StepCount.AutoSize = True
        Me.LB_StepCount.Location = New System.Drawing.Point(8, 84)
        Me.LB_StepCount.Name = "LB_StepCount"
        Me.LB_StepCount.Size = New System.Drawing.Size(39, 13)
        Me.LB_StepCount.TabIndex = 3
        Me.LB_StepCount.Text = "Anzahl"
        '
        'NUD_StepCount
        '
        Me.NUD_StepCount.Location = New System.Drawing.Point(70, 81)
        Me.NUD_StepCount.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_StepCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_StepCount.Name = "NUD_StepCount"
        Me.NUD_StepCount.Size = New System.Drawing.Size(70, 20)
        Me.NUD_StepCount.TabIndex = 2
        Me.NUD_StepCount.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'GB_Pulse
        '
        Me.GB_Pulse.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GB_Pulse.Controls.Add(Me.LB_PulseWidth)
        Me.GB_Pulse.Controls.Add(Me.NUD_PulseWidth)
        Me.GB_Pulse.Controls.Add(Me.LB_Ptot)
        Me.GB_Pulse.Controls.Add(Me.NUD_Ptot)
        Me.GB_Pulse.Location = New System.Drawing.Point(1403, 250)
        Me.GB_Pulse.Name = "GB_Pulse"
        Me.GB_Pulse.Size = New System.Drawing.Size(185, 85)
        Me.GB_Pulse.TabIndex = 7
        Me.GB_Pulse.TabStop = False
        Me.GB_Pulse.Text = "Puls"
        '
        'LB_PulseWidth
        '
        Me.LB_PulseWidth.AutoSize = True
        Me.LB_PulseWidth.Location = New System.Drawing.Point(8, 24)
        Me.LB_PulseWidth.Name = "LB_PulseWidth"
        Me.LB_PulseWidth.Size = New System.Drawing.Size(54, 13)
        Me.LB_PulseWidth.TabIndex = 0
        Me.LB_PulseWidth.Text = "Breite [us]"
        '
        'NUD_PulseWidth
        '
        Me.NUD_PulseWidth.Increment = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NUD_PulseWidth.Location = New System.Drawing.Point(100, 21)
        Me.NUD_PulseWidth.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.NUD_PulseWidth.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NUD_PulseWidth.Name = "NUD_PulseWidth"
        Me.NUD_PulseWidth.Size = New System.Drawing.Size(76, 20)
        Me.NUD_PulseWidth.TabIndex = 0
        Me.NUD_PulseWidth.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'LB_Ptot
        '
        Me.LB_Ptot.AutoSize = True
        Me.LB_Ptot.Location = New System.Drawing.Point(8, 54)
        Me.LB_Ptot.Name = "LB_Ptot"
        Me.LB_Ptot.Size = New System.Drawing.Size(54, 13)
        Me.LB_Ptot.TabIndex = 1
        Me.LB_Ptot.Text = "Ptot [mW]"
        '
        'NUD_Ptot
        '
        Me.NUD_Ptot.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NUD_Ptot.Location = New System.Drawing.Point(100, 51)
        Me.NUD_Ptot.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NUD_Ptot.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUD_Ptot.Name = "NUD_Ptot"
        Me.NUD_Ptot.Size = New System.Drawing.Size(76, 20)
        Me.NUD_Ptot.TabIndex = 1
        Me.NUD_Ptot.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'GB_Points
        '
        Me.GB_Points.BackColor = System.Drawing.SystemColors.ControlLight
        Me.GB_Points.Controls.Add(Me.LB_PointsRun)
        Me.GB_Points.Controls.Add(Me.NUD_PointsRun)
        Me.GB_Points.Controls.Add(Me.LB_PointsSingle)
        Me.GB_Points.Controls.Add(Me.NUD_PointsSingle)
        Me.GB_Points.Location = New System.Drawing.Point(1403, 345)
        Me.GB_Points.Name = "GB_Points"
        Me.GB_Points.Size = New System.Drawing.Size(185, 85)
        Me.GB_Points.TabIndex = 10
        Me.GB_Points.TabStop = False
        Me.GB_Points.Text = "Messpunkte pro Kurve"
        '
        'LB_PointsRun
        '
        Me.LB_PointsRun.AutoSize = True
        Me.LB_PointsRun.Location = New System.Drawing.Point(8, 24)
        Me.LB_PointsRun.Name = "LB_PointsRun"
        Me.LB_PointsRun.Size = New System.Drawing.Size(53, 13)
        Me.LB_PointsRun.TabIndex = 0
        Me.LB_PointsRun.Text = "Dauerlauf"
        '
        'NUD_PointsRun
        '
        Me.NUD_PointsRun.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUD_PointsRun.Location = New System.Drawing.Point(100, 21)
        Me.NUD_PointsRun.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NUD_PointsRun.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUD_PointsRun.Name = "NUD_PointsRun"
        Me.NUD_PointsRun.Size = New System.Drawing.Size(76, 20)
        Me.NUD_PointsRun.TabIndex = 0
        Me.NUD_PointsRun.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'LB_PointsSingle
        '
        Me.LB_PointsSingle.AutoSize = True
        Me.LB_PointsSingle.Location = New System.Drawing.Point(8, 54)
        Me.LB_PointsSingle.Name = "LB_PointsSingle"
        Me.LB_PointsSingle.Size = New System.Drawing.Size(77, 13)
        Me.LB_PointsSingle.TabIndex = 1
        Me.LB_PointsSingle.Text = "Einzelmessung"
        '
        'NUD_PointsSingle
        '
        Me.NUD_PointsSingle.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUD_PointsSingle.Location = New System.Drawing.Point(100, 51)
        Me.NUD_PointsSingle.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.NUD_PointsSingle.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUD_PointsSingle.Name = "NUD_PointsSingle"
        Me.NUD_PointsSingle.Size = New System.Drawing.Size(76, 20)
        Me.NUD_PointsSingle.TabIndex = 1
        Me.NUD_PointsSingle.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'B_Run
        '
        Me.B_Run.Location = New System.Drawing.Point(1403, 445)
        Me.B_Run.Name = "B_Run"
        Me.B_Run.Size = New System.Drawing.Size(185, 40)
        Me.B_Run.TabIndex = 8
        Me.B_Run.Text = "Start"
        Me.B_Run.UseVisualStyleBackColor = True
        '
        'B_Single
        '
        Me.B_Single.Location = New System.Drawing.Point(1403, 493)
        Me.B_Single.Name = "B_Single"
        Me.B_Single.Size = New System.Drawing.Size(185, 40)
        Me.B_Single.TabIndex = 9
        Me.B_Single.Text = "Einzelmessung"
        Me.B_Single.UseVisualStyleBackColor = True
        '
        'LB_Status
        '
        Me.LB_Status.Location = New System.Drawing.Point(1403, 543)
        Me.LB_Status.Name = "LB_Status"
        Me.LB_Status.Size = New System.Drawing.Size(185, 60)
        Me.LB_Status.TabIndex = 16
        Me.LB_Status.Text = "Bereit"
        '
        'LB_Cursor
        '
        Me.LB_Cursor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LB_Cursor.Location = New System.Drawing.Point(1403, 613)
        Me.LB_Cursor.Name = "LB_Cursor"
        Me.LB_Cursor.Padding = New System.Windows.Forms.Padding(4)
        Me.LB_Cursor.Size = New System.Drawing.Size(185, 80)
        Me.LB_Cursor.TabIndex = 15
        '
        'LB_YOffset
        '
        Me.LB_YOffset.AutoSize = True
        Me.LB_YOffset.Location = New System.Drawing.Point(31, 485)
        Me.LB_YOffset.Name = "LB_YOffset"
        Me.LB_YOffset.Size = New System.Drawing.Size(59, 13)
        Me.LB_YOffset.TabIndex = 14
        Me.LB_YOffset.Text = "Offset [mA]"
        '
        'NUD_YOffset
        '
        Me.NUD_YOffset.DecimalPlaces = 3
        Me.NUD_YOffset.Location = New System.Drawing.Point(31, 501)
        Me.NUD_YOffset.Maximum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.NUD_YOffset.Minimum = New Decimal(New Integer() {2000, 0, 0, -2147483648})
        Me.NUD_YOffset.Name = "NUD_YOffset"
        Me.NUD_YOffset.Size = New System.Drawing.Size(84, 20)
        Me.NUD_YOffset.TabIndex = 11
        Me.NUD_YOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LB_XOffset
        '
        Me.LB_XOffset.AutoSize = True
        Me.LB_XOffset.Location = New System.Drawing.Point(37, 689)
        Me.LB_XOffset.Name = "LB_XOffset"
        Me.LB_XOffset.Size = New System.Drawing.Size(51, 13)
        Me.LB_XOffset.TabIndex = 13
        Me.LB_XOffset.Text = "Offset [V]"
        '
        'NUD_XOffset
        '
        Me.NUD_XOffset.DecimalPlaces = 3
        Me.NUD_XOffset.Location = New System.Drawing.Point(37, 705)
        Me.NUD_XOffset.Maximum = New Decimal(New Integer() {22, 0, 0, 0})
        Me.NUD_XOffset.Minimum = New Decimal(New Integer() {22, 0, 0, -2147483648})
        Me.NUD_XOffset.Name = "NUD_XOffset"
        Me.NUD_XOffset.Size = New System.Drawing.Size(84, 20)
        Me.NUD_XOffset.TabIndex = 12
        Me.NUD_XOffset.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ClassicRecorder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1628, 933)
        Me.Controls.Add(Me.NUD_XOffset)
        Me.Controls.Add(Me.LB_XOffset)
        Me.Controls.Add(Me.NUD_YOffset)
        Me.Controls.Add(Me.LB_YOffset)
        Me.Controls.Add(Me.LB_Cursor)
        Me.Controls.Add(Me.LB_Status)
        Me.Controls.Add(Me.B_Single)
        Me.Controls.Add(Me.B_Run)
        Me.Controls.Add(Me.GB_Points)
        Me.Controls.Add(Me.GB_Pulse)
        Me.Controls.Add(Me.GB_Step)
        Me.Controls.Add(Me.GB_Device)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GB_YAxisScale)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.Chart1)
        Me.Name = "ClassicRecorder"
        Me.Text = "ClassicRecorder"
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_YAxisScale.ResumeLayout(False)
        Me.GB_YAxisScale.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GB_Device.ResumeLayout(False)
        Me.GB_Step.ResumeLayout(False)
        Me.GB_Step.PerformLayout()
        CType(Me.NUD_StepCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_Pulse.ResumeLayout(False)
        Me.GB_Pulse.PerformLayout()
        CType(Me.NUD_PulseWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_Ptot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_Points.ResumeLayout(False)
        Me.GB_Points.PerformLayout()
        CType(Me.NUD_PointsRun, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_PointsSingle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_YOffset, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_XOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents GB_YAxisScale As System.Windows.Forms.GroupBox
    Friend WithEvents B_YAxixScaleDown As System.Windows.Forms.Button
    Friend WithEvents TB_YAxisScale As System.Windows.Forms.TextBox
    Friend WithEvents B_YAxixScaleUp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents B_XAxixScaleDown As System.Windows.Forms.Button
    Friend WithEvents TB_XAxisScale As System.Windows.Forms.TextBox
    Friend WithEvents B_XAxixScaleUp As System.Windows.Forms.Button
    Friend WithEvents GB_Device As System.Windows.Forms.GroupBox
    Friend WithEvents CB_DeviceType As System.Windows.Forms.ComboBox
    Friend WithEvents CB_CurveType As System.Windows.Forms.ComboBox
    Friend WithEvents GB_Step As System.Windows.Forms.GroupBox
    Friend WithEvents LB_StepSize As System.Windows.Forms.Label
    Friend WithEvents CB_StepSize As System.Windows.Forms.ComboBox
    Friend WithEvents LB_StepOffset As System.Windows.Forms.Label
    Friend WithEvents TB_StepOffset As System.Windows.Forms.TextBox
    Friend WithEvents LB_OffsetUnit As System.Windows.Forms.Label
    Friend WithEvents LB_StepCount As System.Windows.Forms.Label
    Friend WithEvents NUD_StepCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents GB_Pulse As System.Windows.Forms.GroupBox
    Friend WithEvents LB_PulseWidth As System.Windows.Forms.Label
    Friend WithEvents NUD_PulseWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents LB_Ptot As System.Windows.Forms.Label
    Friend WithEvents NUD_Ptot As System.Windows.Forms.NumericUpDown
    Friend WithEvents GB_Points As System.Windows.Forms.GroupBox
    Friend WithEvents LB_PointsRun As System.Windows.Forms.Label
    Friend WithEvents NUD_PointsRun As System.Windows.Forms.NumericUpDown
    Friend WithEvents LB_PointsSingle As System.Windows.Forms.Label
    Friend WithEvents NUD_PointsSingle As System.Windows.Forms.NumericUpDown
    Friend WithEvents B_Run As System.Windows.Forms.Button
    Friend WithEvents B_Single As System.Windows.Forms.Button
    Friend WithEvents LB_Status As System.Windows.Forms.Label
    Friend WithEvents LB_Cursor As System.Windows.Forms.Label
    Friend WithEvents LB_YOffset As System.Windows.Forms.Label
    Friend WithEvents NUD_YOffset As System.Windows.Forms.NumericUpDown
    Friend WithEvents LB_XOffset As System.Windows.Forms.Label
    Friend WithEvents NUD_XOffset As System.Windows.Forms.NumericUpDown
End Class
