<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class KennLinienSchreiber
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim DataPoint1 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim DataPoint2 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim DataPoint3 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim DataPoint4 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim DataPoint5 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim DataPoint6 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim DataPoint7 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim DataPoint8 As System.Windows.Forms.DataVisualization.Charting.DataPoint = New System.Windows.Forms.DataVisualization.Charting.DataPoint(0R, 0R)
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend2 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim ChartArea4 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend4 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series4 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAux1 = New System.Windows.Forms.Timer(Me.components)
        Me.But_Connect = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.But_CheckStaticCalibration = New System.Windows.Forms.Button()
        Me.But_CheckPulseCalibration = New System.Windows.Forms.Button()
        Me.TB_ConnectedComPort = New System.Windows.Forms.TextBox()
        Me.But_Calibrate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CB_VDstatic = New System.Windows.Forms.CheckBox()
        Me.CB_VGstatic = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label_PulseWidth = New System.Windows.Forms.Label()
        Me.TB_Meas_PulseWidth = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label_Ptot = New System.Windows.Forms.Label()
        Me.TB_Meas_PtotMess = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.But_SaveMeasData = New System.Windows.Forms.Button()
        Me.But_LoadMeasData = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TB_Meas_CompCounter = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TB_Meas_Component = New System.Windows.Forms.TextBox()
        Me.Label_IG1max = New System.Windows.Forms.Label()
        Me.TB_Meas_IGmax = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TB_Meas_ParamAnz = New System.Windows.Forms.TextBox()
        Me.Label_UG1max = New System.Windows.Forms.Label()
        Me.Label_UG1min = New System.Windows.Forms.Label()
        Me.TB_Meas_UGmax = New System.Windows.Forms.TextBox()
        Me.TB_Meas_UGmin = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TB_MeasPoints = New System.Windows.Forms.TextBox()
        Me.But_Measure = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label_IDmax = New System.Windows.Forms.Label()
        Me.TB_Mess_ISmax = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label_UDmax = New System.Windows.Forms.Label()
        Me.TB_Mess_UDmax = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label_UDmin = New System.Windows.Forms.Label()
        Me.TB_Mess_UDmin = New System.Windows.Forms.TextBox()
        Me.CB_MeasType = New System.Windows.Forms.ComboBox()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Chart2 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Chart3 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Chart4 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_Match = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowPairToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalyseGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemTestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClassicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox_Info = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TB_Info_RS = New System.Windows.Forms.TextBox()
        Me.TB_Info_RG = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox_Info.SuspendLayout()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 115200
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 10
        '
        'TimerAux1
        '
        Me.TimerAux1.Enabled = True
        Me.TimerAux1.Interval = 1
        '
        'But_Connect
        '
        Me.But_Connect.BackColor = System.Drawing.SystemColors.ControlLight
        Me.But_Connect.Location = New System.Drawing.Point(6, 14)
        Me.But_Connect.Name = "But_Connect"
        Me.But_Connect.Size = New System.Drawing.Size(83, 20)
        Me.But_Connect.TabIndex = 2
        Me.But_Connect.Text = "Connect"
        Me.But_Connect.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.But_CheckStaticCalibration)
        Me.GroupBox1.Controls.Add(Me.But_CheckPulseCalibration)
        Me.GroupBox1.Controls.Add(Me.TB_ConnectedComPort)
        Me.GroupBox1.Controls.Add(Me.But_Calibrate)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.But_Connect)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1276, 43)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "GroupBox1"
        '
        'But_CheckStaticCalibration
        '
        Me.But_CheckStaticCalibration.Location = New System.Drawing.Point(645, 14)
        Me.But_CheckStaticCalibration.Name = "But_CheckStaticCalibration"
        Me.But_CheckStaticCalibration.Size = New System.Drawing.Size(131, 20)
        Me.But_CheckStaticCalibration.TabIndex = 10
        Me.But_CheckStaticCalibration.Text = "Check Static Calibration"
        Me.But_CheckStaticCalibration.UseVisualStyleBackColor = True
        '
        'But_CheckPulseCalibration
        '
        Me.But_CheckPulseCalibration.Location = New System.Drawing.Point(506, 14)
        Me.But_CheckPulseCalibration.Name = "But_CheckPulseCalibration"
        Me.But_CheckPulseCalibration.Size = New System.Drawing.Size(133, 20)
        Me.But_CheckPulseCalibration.TabIndex = 9
        Me.But_CheckPulseCalibration.Text = "Check Puls Calibration"
        Me.But_CheckPulseCalibration.UseVisualStyleBackColor = True
        '
        'TB_ConnectedComPort
        '
        Me.TB_ConnectedComPort.Location = New System.Drawing.Point(133, 14)
        Me.TB_ConnectedComPort.Name = "TB_ConnectedComPort"
        Me.TB_ConnectedComPort.Size = New System.Drawing.Size(66, 20)
        Me.TB_ConnectedComPort.TabIndex = 8
        Me.TB_ConnectedComPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'But_Calibrate
        '
        Me.But_Calibrate.Location = New System.Drawing.Point(367, 14)
        Me.But_Calibrate.Name = "But_Calibrate"
        Me.But_Calibrate.Size = New System.Drawing.Size(133, 20)
        Me.But_Calibrate.TabIndex = 0
        Me.But_Calibrate.Text = "Calibrate"
        Me.But_Calibrate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(95, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Port:"
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 24)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 987)
        Me.Splitter1.TabIndex = 7
        Me.Splitter1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CB_VDstatic)
        Me.GroupBox2.Controls.Add(Me.CB_VGstatic)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label_PulseWidth)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_PulseWidth)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label_Ptot)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_PtotMess)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.But_SaveMeasData)
        Me.GroupBox2.Controls.Add(Me.But_LoadMeasData)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_CompCounter)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_Component)
        Me.GroupBox2.Controls.Add(Me.Label_IG1max)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_IGmax)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_ParamAnz)
        Me.GroupBox2.Controls.Add(Me.Label_UG1max)
        Me.GroupBox2.Controls.Add(Me.Label_UG1min)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_UGmax)
        Me.GroupBox2.Controls.Add(Me.TB_Meas_UGmin)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TB_MeasPoints)
        Me.GroupBox2.Controls.Add(Me.But_Measure)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label_IDmax)
        Me.GroupBox2.Controls.Add(Me.TB_Mess_ISmax)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label_UDmax)
        Me.GroupBox2.Controls.Add(Me.TB_Mess_UDmax)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label_UDmin)
        Me.GroupBox2.Controls.Add(Me.TB_Mess_UDmin)
        Me.GroupBox2.Controls.Add(Me.CB_MeasType)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(22, 76)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 640)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "DUT"
        '
        'CB_VDstatic
        '
        Me.CB_VDstatic.AutoSize = True
        Me.CB_VDstatic.Location = New System.Drawing.Point(19, 357)
        Me.CB_VDstatic.Name = "CB_VDstatic"
        Me.CB_VDstatic.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CB_VDstatic.Size = New System.Drawing.Size(96, 17)
        Me.CB_VDstatic.TabIndex = 22
        Me.CB_VDstatic.Text = "         VD static"
        Me.CB_VDstatic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CB_VDstatic.UseVisualStyleBackColor = True
        '
        'CB_VGstatic
        '
        Me.CB_VGstatic.AutoSize = True
        Me.CB_VGstatic.Location = New System.Drawing.Point(19, 334)
        Me.CB_VGstatic.Name = "CB_VGstatic"
        Me.CB_VGstatic.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CB_VGstatic.Size = New System.Drawing.Size(96, 17)
        Me.CB_VGstatic.TabIndex = 14
        Me.CB_VGstatic.Text = "         VG static"
        Me.CB_VGstatic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CB_VGstatic.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(164, 311)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(18, 13)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "us"
        '
        'Label_PulseWidth
        '
        Me.Label_PulseWidth.AutoSize = True
        Me.Label_PulseWidth.Location = New System.Drawing.Point(16, 311)
        Me.Label_PulseWidth.Name = "Label_PulseWidth"
        Me.Label_PulseWidth.Size = New System.Drawing.Size(64, 13)
        Me.Label_PulseWidth.TabIndex = 20
        Me.Label_PulseWidth.Text = "Pulse Width"
        '
        'TB_Meas_PulseWidth
        '
        Me.TB_Meas_PulseWidth.Location = New System.Drawing.Point(95, 308)
        Me.TB_Meas_PulseWidth.Name = "TB_Meas_PulseWidth"
        Me.TB_Meas_PulseWidth.Size = New System.Drawing.Size(63, 20)
        Me.TB_Meas_PulseWidth.TabIndex = 19
        Me.TB_Meas_PulseWidth.Text = "200"
        Me.TB_Meas_PulseWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.TB_Meas_PulseWidth, "Pulsweite 100us bis 1500us ")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(165, 285)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(26, 13)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "mW"
        '
        'Label_Ptot
        '
        Me.Label_Ptot.AutoSize = True
        Me.Label_Ptot.Location = New System.Drawing.Point(14, 285)
        Me.Label_Ptot.Name = "Label_Ptot"
        Me.Label_Ptot.Size = New System.Drawing.Size(52, 13)
        Me.Label_Ptot.TabIndex = 14
        Me.Label_Ptot.Text = "PtotMeas"
        '
        'TB_Meas_PtotMess
        '
        Me.TB_Meas_PtotMess.Location = New System.Drawing.Point(96, 282)
        Me.TB_Meas_PtotMess.Name = "TB_Meas_PtotMess"
        Me.TB_Meas_PtotMess.Size = New System.Drawing.Size(63, 20)
        Me.TB_Meas_PtotMess.TabIndex = 14
        Me.TB_Meas_PtotMess.Text = "5"
        Me.TB_Meas_PtotMess.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.TB_Meas_PtotMess, "maximum average power dissipation" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " of the DUT during a measurement")
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(165, 259)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(14, 13)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "A"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(165, 233)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(14, 13)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "V"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(165, 207)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(14, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "V"
        '
        'But_SaveMeasData
        '
        Me.But_SaveMeasData.Location = New System.Drawing.Point(39, 579)
        Me.But_SaveMeasData.Name = "But_SaveMeasData"
        Me.But_SaveMeasData.Size = New System.Drawing.Size(120, 31)
        Me.But_SaveMeasData.TabIndex = 14
        Me.But_SaveMeasData.Text = "Save"
        Me.But_SaveMeasData.UseVisualStyleBackColor = True
        '
        'But_LoadMeasData
        '
        Me.But_LoadMeasData.BackColor = System.Drawing.SystemColors.ControlLight
        Me.But_LoadMeasData.Location = New System.Drawing.Point(39, 547)
        Me.But_LoadMeasData.Name = "But_LoadMeasData"
        Me.But_LoadMeasData.Size = New System.Drawing.Size(120, 26)
        Me.But_LoadMeasData.TabIndex = 14
        Me.But_LoadMeasData.Text = "Load"
        Me.But_LoadMeasData.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 85)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(71, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "CompCounter"
        '
        'TB_Meas_CompCounter
        '
        Me.TB_Meas_CompCounter.Location = New System.Drawing.Point(97, 82)
        Me.TB_Meas_CompCounter.Name = "TB_Meas_CompCounter"
        Me.TB_Meas_CompCounter.Size = New System.Drawing.Size(91, 20)
        Me.TB_Meas_CompCounter.TabIndex = 14
        Me.TB_Meas_CompCounter.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 59)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(61, 13)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Component"
        '
        'TB_Meas_Component
        '
        Me.TB_Meas_Component.Location = New System.Drawing.Point(70, 56)
        Me.TB_Meas_Component.Name = "TB_Meas_Component"
        Me.TB_Meas_Component.Size = New System.Drawing.Size(118, 20)
        Me.TB_Meas_Component.TabIndex = 14
        Me.TB_Meas_Component.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label_IG1max
        '
        Me.Label_IG1max.AutoSize = True
        Me.Label_IG1max.Location = New System.Drawing.Point(16, 259)
        Me.Label_IG1max.Name = "Label_IG1max"
        Me.Label_IG1max.Size = New System.Drawing.Size(41, 13)
        Me.Label_IG1max.TabIndex = 14
        Me.Label_IG1max.Text = "|IGmax|"
        '
        'TB_Meas_IGmax
        '
        Me.TB_Meas_IGmax.Location = New System.Drawing.Point(97, 256)
        Me.TB_Meas_IGmax.Name = "TB_Meas_IGmax"
        Me.TB_Meas_IGmax.Size = New System.Drawing.Size(62, 20)
        Me.TB_Meas_IGmax.TabIndex = 14
        Me.TB_Meas_IGmax.Text = "0.001"
        Me.TB_Meas_IGmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 398)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 13)
        Me.Label11.TabIndex = 15
        Me.Label11.Text = "Parameters"
        '
        'TB_Meas_ParamAnz
        '
        Me.TB_Meas_ParamAnz.Location = New System.Drawing.Point(95, 395)
        Me.TB_Meas_ParamAnz.Name = "TB_Meas_ParamAnz"
        Me.TB_Meas_ParamAnz.Size = New System.Drawing.Size(62, 20)
        Me.TB_Meas_ParamAnz.TabIndex = 14
        Me.TB_Meas_ParamAnz.Text = "10"
        Me.TB_Meas_ParamAnz.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label_UG1max
        '
        Me.Label_UG1max.AutoSize = True
        Me.Label_UG1max.Location = New System.Drawing.Point(16, 233)
        Me.Label_UG1max.Name = "Label_UG1max"
        Me.Label_UG1max.Size = New System.Drawing.Size(45, 13)
        Me.Label_UG1max.TabIndex = 14
        Me.Label_UG1max.Text = "UG max"
        '
        'Label_UG1min
        '
        Me.Label_UG1min.AutoSize = True
        Me.Label_UG1min.Location = New System.Drawing.Point(14, 207)
        Me.Label_UG1min.Name = "Label_UG1min"
        Me.Label_UG1min.Size = New System.Drawing.Size(42, 13)
        Me.Label_UG1min.TabIndex = 14
        Me.Label_UG1min.Text = "UG min"
        '
        'TB_Meas_UGmax
        '
        Me.TB_Meas_UGmax.Location = New System.Drawing.Point(97, 230)
        Me.TB_Meas_UGmax.Name = "TB_Meas_UGmax"
        Me.TB_Meas_UGmax.Size = New System.Drawing.Size(62, 20)
        Me.TB_Meas_UGmax.TabIndex = 14
        Me.TB_Meas_UGmax.Text = "10"
        Me.TB_Meas_UGmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Meas_UGmin
        '
        Me.TB_Meas_UGmin.Location = New System.Drawing.Point(97, 204)
        Me.TB_Meas_UGmin.Name = "TB_Meas_UGmin"
        Me.TB_Meas_UGmin.Size = New System.Drawing.Size(62, 20)
        Me.TB_Meas_UGmin.TabIndex = 14
        Me.TB_Meas_UGmin.Text = "-10"
        Me.TB_Meas_UGmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 424)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Measure Points"
        '
        'TB_MeasPoints
        '
        Me.TB_MeasPoints.Location = New System.Drawing.Point(95, 421)
        Me.TB_MeasPoints.Name = "TB_MeasPoints"
        Me.TB_MeasPoints.Size = New System.Drawing.Size(62, 20)
        Me.TB_MeasPoints.TabIndex = 14
        Me.TB_MeasPoints.Text = "100"
        Me.TB_MeasPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'But_Measure
        '
        Me.But_Measure.BackColor = System.Drawing.SystemColors.ControlLight
        Me.But_Measure.Location = New System.Drawing.Point(39, 513)
        Me.But_Measure.Name = "But_Measure"
        Me.But_Measure.Size = New System.Drawing.Size(120, 28)
        Me.But_Measure.TabIndex = 14
        Me.But_Measure.Text = "Measure"
        Me.But_Measure.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(165, 181)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(14, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "A"
        '
        'Label_IDmax
        '
        Me.Label_IDmax.AutoSize = True
        Me.Label_IDmax.Location = New System.Drawing.Point(14, 181)
        Me.Label_IDmax.Name = "Label_IDmax"
        Me.Label_IDmax.Size = New System.Drawing.Size(44, 13)
        Me.Label_IDmax.TabIndex = 9
        Me.Label_IDmax.Text = "|ID max|"
        '
        'TB_Mess_ISmax
        '
        Me.TB_Mess_ISmax.Location = New System.Drawing.Point(97, 178)
        Me.TB_Mess_ISmax.Name = "TB_Mess_ISmax"
        Me.TB_Mess_ISmax.Size = New System.Drawing.Size(62, 20)
        Me.TB_Mess_ISmax.TabIndex = 9
        Me.TB_Mess_ISmax.Text = "0.01"
        Me.TB_Mess_ISmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(165, 155)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "V"
        '
        'Label_UDmax
        '
        Me.Label_UDmax.AutoSize = True
        Me.Label_UDmax.Location = New System.Drawing.Point(14, 155)
        Me.Label_UDmax.Name = "Label_UDmax"
        Me.Label_UDmax.Size = New System.Drawing.Size(49, 13)
        Me.Label_UDmax.TabIndex = 9
        Me.Label_UDmax.Text = "|UD max|"
        '
        'TB_Mess_UDmax
        '
        Me.TB_Mess_UDmax.Location = New System.Drawing.Point(97, 152)
        Me.TB_Mess_UDmax.Name = "TB_Mess_UDmax"
        Me.TB_Mess_UDmax.Size = New System.Drawing.Size(62, 20)
        Me.TB_Mess_UDmax.TabIndex = 9
        Me.TB_Mess_UDmax.Text = "10.000"
        Me.TB_Mess_UDmax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(165, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(14, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "V"
        '
        'Label_UDmin
        '
        Me.Label_UDmin.AutoSize = True
        Me.Label_UDmin.Location = New System.Drawing.Point(14, 129)
        Me.Label_UDmin.Name = "Label_UDmin"
        Me.Label_UDmin.Size = New System.Drawing.Size(46, 13)
        Me.Label_UDmin.TabIndex = 9
        Me.Label_UDmin.Text = "|UD min|"
        '
        'TB_Mess_UDmin
        '
        Me.TB_Mess_UDmin.Location = New System.Drawing.Point(97, 126)
        Me.TB_Mess_UDmin.Name = "TB_Mess_UDmin"
        Me.TB_Mess_UDmin.Size = New System.Drawing.Size(62, 20)
        Me.TB_Mess_UDmin.TabIndex = 9
        Me.TB_Mess_UDmin.Text = "-10.000"
        Me.TB_Mess_UDmin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CB_MeasType
        '
        Me.CB_MeasType.FormattingEnabled = True
        Me.CB_MeasType.Items.AddRange(New Object() {"Diode", "Z-Diode", "NPN Transistor", "PNP Transistor", "N J-FET", "P J-FET", "N MOSFET", "P MOSFET", "NPN Darlington", "PNP Darlington"})
        Me.CB_MeasType.Location = New System.Drawing.Point(7, 29)
        Me.CB_MeasType.Name = "CB_MeasType"
        Me.CB_MeasType.Size = New System.Drawing.Size(181, 21)
        Me.CB_MeasType.TabIndex = 9
        Me.CB_MeasType.Text = "Diode"
        '
        'Chart1
        '
        Me.Chart1.BorderlineColor = System.Drawing.Color.Black
        ChartArea1.AxisX.MinorGrid.Enabled = True
        ChartArea1.AxisX.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea1.AxisX2.IntervalAutoMode = System.Windows.Forms.DataVisualization.Charting.IntervalAutoMode.VariableCount
        ChartArea1.AxisY.MinorGrid.Enabled = True
        ChartArea1.AxisY.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(228, 76)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Spline
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Series1.Points.Add(DataPoint1)
        Series1.Points.Add(DataPoint2)
        Series1.Points.Add(DataPoint3)
        Series1.Points.Add(DataPoint4)
        Series1.Points.Add(DataPoint5)
        Series1.Points.Add(DataPoint6)
        Series1.Points.Add(DataPoint7)
        Series1.Points.Add(DataPoint8)
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(488, 466)
        Me.Chart1.TabIndex = 9
        Me.Chart1.Text = "Chart1"
        '
        'Chart2
        '
        ChartArea2.AxisX.MinorGrid.Enabled = True
        ChartArea2.AxisX.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea2.AxisY.MinorGrid.Enabled = True
        ChartArea2.AxisY.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea2.Name = "ChartArea1"
        Me.Chart2.ChartAreas.Add(ChartArea2)
        Legend2.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend2.Name = "Legend1"
        Me.Chart2.Legends.Add(Legend2)
        Me.Chart2.Location = New System.Drawing.Point(722, 76)
        Me.Chart2.Name = "Chart2"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Spline
        Series2.Legend = "Legend1"
        Series2.Name = "Series1"
        Me.Chart2.Series.Add(Series2)
        Me.Chart2.Size = New System.Drawing.Size(488, 466)
        Me.Chart2.TabIndex = 10
        Me.Chart2.Text = "Chart2"
        '
        'Chart3
        '
        ChartArea3.AxisX.MinorGrid.Enabled = True
        ChartArea3.AxisX.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea3.AxisY.MinorGrid.Enabled = True
        ChartArea3.AxisY.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea3.Name = "ChartArea1"
        Me.Chart3.ChartAreas.Add(ChartArea3)
        Legend3.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend3.Name = "Legend1"
        Me.Chart3.Legends.Add(Legend3)
        Me.Chart3.Location = New System.Drawing.Point(228, 547)
        Me.Chart3.Name = "Chart3"
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Spline
        Series3.Legend = "Legend1"
        Series3.Name = "Series1"
        Me.Chart3.Series.Add(Series3)
        Me.Chart3.Size = New System.Drawing.Size(488, 466)
        Me.Chart3.TabIndex = 11
        Me.Chart3.Text = "Chart3"
        '
        'Chart4
        '
        ChartArea4.AxisX.MinorGrid.Enabled = True
        ChartArea4.AxisX.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea4.AxisY.MinorGrid.Enabled = True
        ChartArea4.AxisY.MinorGrid.LineColor = System.Drawing.Color.Silver
        ChartArea4.Name = "ChartArea1"
        Me.Chart4.ChartAreas.Add(ChartArea4)
        Legend4.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend4.Name = "Legend1"
        Me.Chart4.Legends.Add(Legend4)
        Me.Chart4.Location = New System.Drawing.Point(722, 547)
        Me.Chart4.Name = "Chart4"
        Series4.ChartArea = "ChartArea1"
        Series4.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Spline
        Series4.Legend = "Legend1"
        Series4.Name = "Series1"
        Me.Chart4.Series.Add(Series4)
        Me.Chart4.Size = New System.Drawing.Size(488, 466)
        Me.Chart4.TabIndex = 12
        Me.Chart4.Text = "Chart4"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.TSM_Match, Me.TestToolStripMenuItem, Me.SystemTestToolStripMenuItem, Me.ClassicToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1304, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(46, 20)
        Me.ToolStripMenuItem1.Text = "Datei"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(182, 22)
        Me.ToolStripMenuItem3.Text = "ToolStripMenuItem3"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(182, 22)
        Me.ToolStripMenuItem4.Text = "ToolStripMenuItem4"
        '
        'TSM_Match
        '
        Me.TSM_Match.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowPairToolStripMenuItem, Me.AnalyseGroupToolStripMenuItem})
        Me.TSM_Match.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.TSM_Match.Name = "TSM_Match"
        Me.TSM_Match.Size = New System.Drawing.Size(53, 20)
        Me.TSM_Match.Text = "Match"
        '
        'ShowPairToolStripMenuItem
        '
        Me.ShowPairToolStripMenuItem.Name = "ShowPairToolStripMenuItem"
        Me.ShowPairToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.ShowPairToolStripMenuItem.Text = "Show Pair"
        '
        'AnalyseGroupToolStripMenuItem
        '
        Me.AnalyseGroupToolStripMenuItem.Name = "AnalyseGroupToolStripMenuItem"
        Me.AnalyseGroupToolStripMenuItem.Size = New System.Drawing.Size(151, 22)
        Me.AnalyseGroupToolStripMenuItem.Text = "Analyse Group"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(73, 20)
        Me.TestToolStripMenuItem.Text = "Testcenter"
        '
        'SystemTestToolStripMenuItem
        '
        Me.SystemTestToolStripMenuItem.Name = "SystemTestToolStripMenuItem"
        Me.SystemTestToolStripMenuItem.Size = New System.Drawing.Size(81, 20)
        Me.SystemTestToolStripMenuItem.Text = "System Test"
        '
        'ClassicToolStripMenuItem
        '
        Me.ClassicToolStripMenuItem.Name = "ClassicToolStripMenuItem"
        Me.ClassicToolStripMenuItem.Size = New System.Drawing.Size(55, 20)
        Me.ClassicToolStripMenuItem.Text = "Classic"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'GroupBox_Info
        '
        Me.GroupBox_Info.Controls.Add(Me.Label27)
        Me.GroupBox_Info.Controls.Add(Me.Label26)
        Me.GroupBox_Info.Controls.Add(Me.Label23)
        Me.GroupBox_Info.Controls.Add(Me.Label22)
        Me.GroupBox_Info.Controls.Add(Me.TB_Info_RS)
        Me.GroupBox_Info.Controls.Add(Me.TB_Info_RG)
        Me.GroupBox_Info.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_Info.Location = New System.Drawing.Point(22, 722)
        Me.GroupBox_Info.Name = "GroupBox_Info"
        Me.GroupBox_Info.Size = New System.Drawing.Size(200, 209)
        Me.GroupBox_Info.TabIndex = 14
        Me.GroupBox_Info.TabStop = False
        Me.GroupBox_Info.Text = "Info"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(164, 48)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(29, 13)
        Me.Label27.TabIndex = 19
        Me.Label27.Text = "Ohm"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(164, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(29, 13)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "Ohm"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(21, 48)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(22, 13)
        Me.Label23.TabIndex = 17
        Me.Label23.Text = "RS"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(21, 22)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(23, 13)
        Me.Label22.TabIndex = 15
        Me.Label22.Text = "RG"
        '
        'TB_Info_RS
        '
        Me.TB_Info_RS.Location = New System.Drawing.Point(92, 45)
        Me.TB_Info_RS.Name = "TB_Info_RS"
        Me.TB_Info_RS.Size = New System.Drawing.Size(62, 20)
        Me.TB_Info_RS.TabIndex = 16
        Me.TB_Info_RS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_Info_RG
        '
        Me.TB_Info_RG.Location = New System.Drawing.Point(92, 19)
        Me.TB_Info_RG.Name = "TB_Info_RG"
        Me.TB_Info_RG.Size = New System.Drawing.Size(62, 20)
        Me.TB_Info_RG.TabIndex = 15
        Me.TB_Info_RG.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'KennLinienSchreiber
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(1304, 1011)
        Me.Controls.Add(Me.GroupBox_Info)
        Me.Controls.Add(Me.Chart4)
        Me.Controls.Add(Me.Chart3)
        Me.Controls.Add(Me.Chart2)
        Me.Controls.Add(Me.Chart1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "KennLinienSchreiber"
        Me.Text = "KennLinienSchreiber / Matcher"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox_Info.ResumeLayout(False)
        Me.GroupBox_Info.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Timer1 As Timer
    Friend WithEvents TimerAux1 As Timer
    Friend WithEvents But_Connect As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TB_ConnectedComPort As TextBox
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents But_Calibrate As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label_UDmin As Label
    Friend WithEvents TB_Mess_UDmin As TextBox
    Friend WithEvents CB_MeasType As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label_IDmax As Label
    Friend WithEvents TB_Mess_ISmax As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label_UDmax As Label
    Friend WithEvents TB_Mess_UDmax As TextBox
    Friend WithEvents Chart1 As DataVisualization.Charting.Chart
    Friend WithEvents Chart2 As DataVisualization.Charting.Chart
    Friend WithEvents Chart3 As DataVisualization.Charting.Chart
    Friend WithEvents Chart4 As DataVisualization.Charting.Chart
    Friend WithEvents But_CheckPulseCalibration As Button
    Friend WithEvents But_CheckStaticCalibration As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As ToolStripMenuItem
    Friend WithEvents TSM_Match As ToolStripMenuItem
    Friend WithEvents But_Measure As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents TB_MeasPoints As TextBox
    Friend WithEvents Label_UG1max As Label
    Friend WithEvents Label_UG1min As Label
    Friend WithEvents TB_Meas_UGmax As TextBox
    Friend WithEvents TB_Meas_UGmin As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents TB_Meas_ParamAnz As TextBox
    Friend WithEvents Label_IG1max As Label
    Friend WithEvents TB_Meas_IGmax As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TB_Meas_CompCounter As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents TB_Meas_Component As TextBox
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents But_SaveMeasData As Button
    Friend WithEvents But_LoadMeasData As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label_Ptot As Label
    Friend WithEvents TB_Meas_PtotMess As TextBox
    Friend WithEvents TestToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowPairToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AnalyseGroupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SystemTestToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ClassicToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TB_Meas_PulseWidth As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label_PulseWidth As Label
    Friend WithEvents CB_VGstatic As CheckBox
    Friend WithEvents CB_VDstatic As CheckBox
    Friend WithEvents GroupBox_Info As GroupBox
    Friend WithEvents TB_Info_RS As TextBox
    Friend WithEvents TB_Info_RG As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label26 As Label
End Class
