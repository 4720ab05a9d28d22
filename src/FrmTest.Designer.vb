<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmTest
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TBa_UDsoll = New System.Windows.Forms.TrackBar()
        Me.TB_UDsoll = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Timer_test = New System.Windows.Forms.Timer(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_UD_ADC = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TBa_UGvSoll = New System.Windows.Forms.TrackBar()
        Me.TB_UGvSoll = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TB_ADC_UGv = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TB_ADC_UG = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NUD_UGvRange = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NUD_UGMeasRange = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NUD_RG = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TB_RGist = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TB_US = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TB_Beta_sta = New System.Windows.Forms.TextBox()
        Me.TB_Beta_avg = New System.Windows.Forms.TextBox()
        Me.TB_Beta = New System.Windows.Forms.TextBox()
        Me.TB_Uce_sta = New System.Windows.Forms.TextBox()
        Me.TB_Uce_avg = New System.Windows.Forms.TextBox()
        Me.TB_Ib_sta = New System.Windows.Forms.TextBox()
        Me.TB_Ib_avg = New System.Windows.Forms.TextBox()
        Me.TB_Ube_sta = New System.Windows.Forms.TextBox()
        Me.TB_Ube_avg = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TB_Ic_sta = New System.Windows.Forms.TextBox()
        Me.TB_Ic_avg = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TB_Uce = New System.Windows.Forms.TextBox()
        Me.TB_Ube = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TB_Ic = New System.Windows.Forms.TextBox()
        Me.TB_Ib = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TB_Rs = New System.Windows.Forms.TextBox()
        Me.TB_URs = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.NUD_RS = New System.Windows.Forms.NumericUpDown()
        Me.TB_RSist = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.NUD_UDRange = New System.Windows.Forms.NumericUpDown()
        Me.TB_ADC_UG_avg = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TB_ADC_UG_sta = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CB_VDstatic = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CB_VGstatic = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TB_PulsWidth = New System.Windows.Forms.TextBox()
        Me.TrackBar_PulsWidth = New System.Windows.Forms.TrackBar()
        Me.TB_MeasFreq = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TrackBarMeasFreq = New System.Windows.Forms.TrackBar()
        Me.CB_SpeedTest = New System.Windows.Forms.CheckBox()
        Me.TB_Debug = New System.Windows.Forms.TextBox()
        CType(Me.TBa_UDsoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TBa_UGvSoll, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_UGvRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_UGMeasRange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_RG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NUD_RS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUD_UDRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.TrackBar_PulsWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBarMeasFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TBa_UDsoll
        '
        Me.TBa_UDsoll.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TBa_UDsoll.Location = New System.Drawing.Point(6, 28)
        Me.TBa_UDsoll.Maximum = 240
        Me.TBa_UDsoll.Minimum = -240
        Me.TBa_UDsoll.Name = "TBa_UDsoll"
        Me.TBa_UDsoll.Size = New System.Drawing.Size(988, 45)
        Me.TBa_UDsoll.TabIndex = 0
        Me.TBa_UDsoll.TickFrequency = 8
        Me.TBa_UDsoll.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'TB_UDsoll
        '
        Me.TB_UDsoll.Location = New System.Drawing.Point(58, 79)
        Me.TB_UDsoll.Name = "TB_UDsoll"
        Me.TB_UDsoll.Size = New System.Drawing.Size(91, 20)
        Me.TB_UDsoll.TabIndex = 1
        Me.TB_UDsoll.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "VD nom"
        '
        'Timer_test
        '
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(155, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "V"
        '
        'TB_UD_ADC
        '
        Me.TB_UD_ADC.Location = New System.Drawing.Point(263, 79)
        Me.TB_UD_ADC.Name = "TB_UD_ADC"
        Me.TB_UD_ADC.Size = New System.Drawing.Size(91, 20)
        Me.TB_UD_ADC.TabIndex = 4
        Me.TB_UD_ADC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(210, 82)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "ADC VD"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(360, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "V"
        '
        'TBa_UGvSoll
        '
        Me.TBa_UGvSoll.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TBa_UGvSoll.Location = New System.Drawing.Point(6, 28)
        Me.TBa_UGvSoll.Maximum = 250
        Me.TBa_UGvSoll.Minimum = -250
        Me.TBa_UGvSoll.Name = "TBa_UGvSoll"
        Me.TBa_UGvSoll.Size = New System.Drawing.Size(988, 45)
        Me.TBa_UGvSoll.TabIndex = 7
        Me.TBa_UGvSoll.TickFrequency = 8
        Me.TBa_UGvSoll.TickStyle = System.Windows.Forms.TickStyle.Both
        '
        'TB_UGvSoll
        '
        Me.TB_UGvSoll.Location = New System.Drawing.Point(58, 80)
        Me.TB_UGvSoll.Name = "TB_UGvSoll"
        Me.TB_UGvSoll.Size = New System.Drawing.Size(91, 20)
        Me.TB_UGvSoll.TabIndex = 8
        Me.TB_UGvSoll.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "VGv nom"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(155, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(14, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "V"
        '
        'TB_ADC_UGv
        '
        Me.TB_ADC_UGv.Location = New System.Drawing.Point(263, 79)
        Me.TB_ADC_UGv.Name = "TB_ADC_UGv"
        Me.TB_ADC_UGv.Size = New System.Drawing.Size(91, 20)
        Me.TB_ADC_UGv.TabIndex = 11
        Me.TB_ADC_UGv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(204, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "ADC VGv"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(360, 82)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "V"
        '
        'TB_ADC_UG
        '
        Me.TB_ADC_UG.Location = New System.Drawing.Point(448, 79)
        Me.TB_ADC_UG.Name = "TB_ADC_UG"
        Me.TB_ADC_UG.Size = New System.Drawing.Size(96, 20)
        Me.TB_ADC_UG.TabIndex = 14
        Me.TB_ADC_UG.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(394, 82)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(47, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "ADC VG"
        '
        'NUD_UGvRange
        '
        Me.NUD_UGvRange.Location = New System.Drawing.Point(677, 80)
        Me.NUD_UGvRange.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_UGvRange.Name = "NUD_UGvRange"
        Me.NUD_UGvRange.Size = New System.Drawing.Size(37, 20)
        Me.NUD_UGvRange.TabIndex = 16
        Me.NUD_UGvRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(608, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "VGv Range"
        '
        'NUD_UGMeasRange
        '
        Me.NUD_UGMeasRange.Location = New System.Drawing.Point(677, 107)
        Me.NUD_UGMeasRange.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_UGMeasRange.Name = "NUD_UGMeasRange"
        Me.NUD_UGMeasRange.Size = New System.Drawing.Size(37, 20)
        Me.NUD_UGMeasRange.TabIndex = 18
        Me.NUD_UGMeasRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(588, 109)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "VG Meas-Range"
        '
        'NUD_RG
        '
        Me.NUD_RG.Location = New System.Drawing.Point(767, 93)
        Me.NUD_RG.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NUD_RG.Name = "NUD_RG"
        Me.NUD_RG.Size = New System.Drawing.Size(33, 20)
        Me.NUD_RG.TabIndex = 20
        Me.NUD_RG.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(738, 95)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(23, 13)
        Me.Label12.TabIndex = 21
        Me.Label12.Text = "RG"
        '
        'TB_RGist
        '
        Me.TB_RGist.Location = New System.Drawing.Point(806, 92)
        Me.TB_RGist.Name = "TB_RGist"
        Me.TB_RGist.Size = New System.Drawing.Size(79, 20)
        Me.TB_RGist.TabIndex = 22
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.TB_US)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.TB_Beta_sta)
        Me.GroupBox1.Controls.Add(Me.TB_Beta_avg)
        Me.GroupBox1.Controls.Add(Me.TB_Beta)
        Me.GroupBox1.Controls.Add(Me.TB_Uce_sta)
        Me.GroupBox1.Controls.Add(Me.TB_Uce_avg)
        Me.GroupBox1.Controls.Add(Me.TB_Ib_sta)
        Me.GroupBox1.Controls.Add(Me.TB_Ib_avg)
        Me.GroupBox1.Controls.Add(Me.TB_Ube_sta)
        Me.GroupBox1.Controls.Add(Me.TB_Ube_avg)
        Me.GroupBox1.Controls.Add(Me.Label25)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.TB_Ic_sta)
        Me.GroupBox1.Controls.Add(Me.TB_Ic_avg)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.TB_Uce)
        Me.GroupBox1.Controls.Add(Me.TB_Ube)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.TB_Ic)
        Me.GroupBox1.Controls.Add(Me.TB_Ib)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.TB_Rs)
        Me.GroupBox1.Controls.Add(Me.TB_URs)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 381)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(761, 197)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "operating point"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(21, 100)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(21, 13)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "VS"
        '
        'TB_US
        '
        Me.TB_US.Location = New System.Drawing.Point(47, 97)
        Me.TB_US.Name = "TB_US"
        Me.TB_US.Size = New System.Drawing.Size(74, 20)
        Me.TB_US.TabIndex = 42
        Me.TB_US.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(160, 149)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(29, 13)
        Me.Label26.TabIndex = 41
        Me.Label26.Text = "Beta"
        '
        'TB_Beta_sta
        '
        Me.TB_Beta_sta.Location = New System.Drawing.Point(407, 146)
        Me.TB_Beta_sta.Name = "TB_Beta_sta"
        Me.TB_Beta_sta.Size = New System.Drawing.Size(78, 20)
        Me.TB_Beta_sta.TabIndex = 40
        Me.TB_Beta_sta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Beta_avg
        '
        Me.TB_Beta_avg.Location = New System.Drawing.Point(304, 146)
        Me.TB_Beta_avg.Name = "TB_Beta_avg"
        Me.TB_Beta_avg.Size = New System.Drawing.Size(78, 20)
        Me.TB_Beta_avg.TabIndex = 39
        Me.TB_Beta_avg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Beta
        '
        Me.TB_Beta.Location = New System.Drawing.Point(200, 146)
        Me.TB_Beta.Name = "TB_Beta"
        Me.TB_Beta.Size = New System.Drawing.Size(78, 20)
        Me.TB_Beta.TabIndex = 38
        Me.TB_Beta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Uce_sta
        '
        Me.TB_Uce_sta.Location = New System.Drawing.Point(407, 68)
        Me.TB_Uce_sta.Name = "TB_Uce_sta"
        Me.TB_Uce_sta.Size = New System.Drawing.Size(78, 20)
        Me.TB_Uce_sta.TabIndex = 37
        Me.TB_Uce_sta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Uce_avg
        '
        Me.TB_Uce_avg.Location = New System.Drawing.Point(304, 68)
        Me.TB_Uce_avg.Name = "TB_Uce_avg"
        Me.TB_Uce_avg.Size = New System.Drawing.Size(78, 20)
        Me.TB_Uce_avg.TabIndex = 36
        Me.TB_Uce_avg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Ib_sta
        '
        Me.TB_Ib_sta.Location = New System.Drawing.Point(407, 94)
        Me.TB_Ib_sta.Name = "TB_Ib_sta"
        Me.TB_Ib_sta.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ib_sta.TabIndex = 35
        Me.TB_Ib_sta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Ib_avg
        '
        Me.TB_Ib_avg.Location = New System.Drawing.Point(304, 94)
        Me.TB_Ib_avg.Name = "TB_Ib_avg"
        Me.TB_Ib_avg.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ib_avg.TabIndex = 34
        Me.TB_Ib_avg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Ube_sta
        '
        Me.TB_Ube_sta.Location = New System.Drawing.Point(407, 42)
        Me.TB_Ube_sta.Name = "TB_Ube_sta"
        Me.TB_Ube_sta.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ube_sta.TabIndex = 33
        Me.TB_Ube_sta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Ube_avg
        '
        Me.TB_Ube_avg.Location = New System.Drawing.Point(304, 42)
        Me.TB_Ube_avg.Name = "TB_Ube_avg"
        Me.TB_Ube_avg.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ube_avg.TabIndex = 32
        Me.TB_Ube_avg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(418, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(60, 13)
        Me.Label25.TabIndex = 31
        Me.Label25.Text = "stand. dev."
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(317, 16)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(54, 13)
        Me.Label24.TabIndex = 31
        Me.Label24.Text = "mov. avg."
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(224, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(25, 13)
        Me.Label23.TabIndex = 31
        Me.Label23.Text = "act."
        '
        'TB_Ic_sta
        '
        Me.TB_Ic_sta.Location = New System.Drawing.Point(407, 120)
        Me.TB_Ic_sta.Name = "TB_Ic_sta"
        Me.TB_Ic_sta.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ic_sta.TabIndex = 30
        Me.TB_Ic_sta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Ic_avg
        '
        Me.TB_Ic_avg.Location = New System.Drawing.Point(304, 120)
        Me.TB_Ic_avg.Name = "TB_Ic_avg"
        Me.TB_Ic_avg.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ic_avg.TabIndex = 29
        Me.TB_Ic_avg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(148, 71)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(47, 13)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Vds,Vce"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(148, 45)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(47, 13)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Vgs,Vbe"
        '
        'TB_Uce
        '
        Me.TB_Uce.Location = New System.Drawing.Point(200, 68)
        Me.TB_Uce.Name = "TB_Uce"
        Me.TB_Uce.Size = New System.Drawing.Size(78, 20)
        Me.TB_Uce.TabIndex = 28
        Me.TB_Uce.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Ube
        '
        Me.TB_Ube.Location = New System.Drawing.Point(200, 42)
        Me.TB_Ube.Name = "TB_Ube"
        Me.TB_Ube.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ube.TabIndex = 27
        Me.TB_Ube.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(166, 123)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 13)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "Id,Ic"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(166, 97)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(28, 13)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Ig,Ib"
        '
        'TB_Ic
        '
        Me.TB_Ic.Location = New System.Drawing.Point(200, 120)
        Me.TB_Ic.Name = "TB_Ic"
        Me.TB_Ic.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ic.TabIndex = 25
        Me.TB_Ic.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_Ib
        '
        Me.TB_Ib.Location = New System.Drawing.Point(200, 94)
        Me.TB_Ib.Name = "TB_Ib"
        Me.TB_Ib.Size = New System.Drawing.Size(78, 20)
        Me.TB_Ib.TabIndex = 25
        Me.TB_Ib.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(21, 71)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(27, 13)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "VRs"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(21, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Rs"
        '
        'TB_Rs
        '
        Me.TB_Rs.Location = New System.Drawing.Point(47, 42)
        Me.TB_Rs.Name = "TB_Rs"
        Me.TB_Rs.Size = New System.Drawing.Size(74, 20)
        Me.TB_Rs.TabIndex = 0
        Me.TB_Rs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TB_URs
        '
        Me.TB_URs.Location = New System.Drawing.Point(47, 68)
        Me.TB_URs.Name = "TB_URs"
        Me.TB_URs.Size = New System.Drawing.Size(74, 20)
        Me.TB_URs.TabIndex = 0
        Me.TB_URs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(198, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(22, 13)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "RS"
        '
        'NUD_RS
        '
        Me.NUD_RS.Location = New System.Drawing.Point(225, 20)
        Me.NUD_RS.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NUD_RS.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUD_RS.Name = "NUD_RS"
        Me.NUD_RS.Size = New System.Drawing.Size(32, 20)
        Me.NUD_RS.TabIndex = 24
        Me.NUD_RS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NUD_RS.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TB_RSist
        '
        Me.TB_RSist.Location = New System.Drawing.Point(263, 20)
        Me.TB_RSist.Name = "TB_RSist"
        Me.TB_RSist.Size = New System.Drawing.Size(91, 20)
        Me.TB_RSist.TabIndex = 26
        Me.TB_RSist.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(614, 82)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(57, 13)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "VD Range"
        '
        'NUD_UDRange
        '
        Me.NUD_UDRange.Location = New System.Drawing.Point(677, 80)
        Me.NUD_UDRange.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NUD_UDRange.Name = "NUD_UDRange"
        Me.NUD_UDRange.Size = New System.Drawing.Size(37, 20)
        Me.NUD_UDRange.TabIndex = 27
        Me.NUD_UDRange.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_ADC_UG_avg
        '
        Me.TB_ADC_UG_avg.Location = New System.Drawing.Point(448, 105)
        Me.TB_ADC_UG_avg.Name = "TB_ADC_UG_avg"
        Me.TB_ADC_UG_avg.Size = New System.Drawing.Size(43, 20)
        Me.TB_ADC_UG_avg.TabIndex = 29
        Me.TB_ADC_UG_avg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(462, 128)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(29, 13)
        Me.Label21.TabIndex = 30
        Me.Label21.Text = "AVG"
        '
        'TB_ADC_UG_sta
        '
        Me.TB_ADC_UG_sta.Location = New System.Drawing.Point(497, 105)
        Me.TB_ADC_UG_sta.Name = "TB_ADC_UG_sta"
        Me.TB_ADC_UG_sta.Size = New System.Drawing.Size(47, 20)
        Me.TB_ADC_UG_sta.TabIndex = 31
        Me.TB_ADC_UG_sta.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(518, 128)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(28, 13)
        Me.Label22.TabIndex = 32
        Me.Label22.Text = "STA"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CB_VDstatic)
        Me.GroupBox2.Controls.Add(Me.TBa_UDsoll)
        Me.GroupBox2.Controls.Add(Me.TB_UDsoll)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TB_UD_ADC)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.NUD_UDRange)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1000, 129)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "VD settings"
        '
        'CB_VDstatic
        '
        Me.CB_VDstatic.AutoSize = True
        Me.CB_VDstatic.Location = New System.Drawing.Point(58, 105)
        Me.CB_VDstatic.Name = "CB_VDstatic"
        Me.CB_VDstatic.Size = New System.Drawing.Size(66, 17)
        Me.CB_VDstatic.TabIndex = 34
        Me.CB_VDstatic.Text = "VDstatic"
        Me.CB_VDstatic.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CB_VGstatic)
        Me.GroupBox3.Controls.Add(Me.TBa_UGvSoll)
        Me.GroupBox3.Controls.Add(Me.TB_UGvSoll)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TB_ADC_UG_sta)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.TB_ADC_UGv)
        Me.GroupBox3.Controls.Add(Me.TB_ADC_UG_avg)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TB_ADC_UG)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.NUD_UGvRange)
        Me.GroupBox3.Controls.Add(Me.TB_RGist)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.NUD_UGMeasRange)
        Me.GroupBox3.Controls.Add(Me.NUD_RG)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Location = New System.Drawing.Point(16, 147)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1000, 145)
        Me.GroupBox3.TabIndex = 36
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "VG settings"
        '
        'CB_VGstatic
        '
        Me.CB_VGstatic.AutoSize = True
        Me.CB_VGstatic.Location = New System.Drawing.Point(58, 109)
        Me.CB_VGstatic.Name = "CB_VGstatic"
        Me.CB_VGstatic.Size = New System.Drawing.Size(66, 17)
        Me.CB_VGstatic.TabIndex = 33
        Me.CB_VGstatic.Text = "VGstatic"
        Me.CB_VGstatic.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TB_RSist)
        Me.GroupBox4.Controls.Add(Me.NUD_RS)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Location = New System.Drawing.Point(16, 298)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(634, 60)
        Me.GroupBox4.TabIndex = 37
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "shunt setting"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label28)
        Me.GroupBox5.Controls.Add(Me.TB_PulsWidth)
        Me.GroupBox5.Controls.Add(Me.TrackBar_PulsWidth)
        Me.GroupBox5.Controls.Add(Me.TB_MeasFreq)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.TrackBarMeasFreq)
        Me.GroupBox5.Location = New System.Drawing.Point(16, 596)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(1000, 121)
        Me.GroupBox5.TabIndex = 38
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Test settings"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(87, 84)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(54, 13)
        Me.Label28.TabIndex = 43
        Me.Label28.Text = "puls width"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TB_PulsWidth
        '
        Me.TB_PulsWidth.Location = New System.Drawing.Point(796, 81)
        Me.TB_PulsWidth.Name = "TB_PulsWidth"
        Me.TB_PulsWidth.Size = New System.Drawing.Size(73, 20)
        Me.TB_PulsWidth.TabIndex = 42
        Me.TB_PulsWidth.Text = "200 us"
        Me.TB_PulsWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TrackBar_PulsWidth
        '
        Me.TrackBar_PulsWidth.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TrackBar_PulsWidth.Location = New System.Drawing.Point(147, 70)
        Me.TrackBar_PulsWidth.Maximum = 50
        Me.TrackBar_PulsWidth.Minimum = 2
        Me.TrackBar_PulsWidth.Name = "TrackBar_PulsWidth"
        Me.TrackBar_PulsWidth.RightToLeftLayout = True
        Me.TrackBar_PulsWidth.Size = New System.Drawing.Size(614, 45)
        Me.TrackBar_PulsWidth.TabIndex = 41
        Me.TrackBar_PulsWidth.TickFrequency = 10
        Me.TrackBar_PulsWidth.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBar_PulsWidth.Value = 2
        '
        'TB_MeasFreq
        '
        Me.TB_MeasFreq.Location = New System.Drawing.Point(796, 32)
        Me.TB_MeasFreq.Name = "TB_MeasFreq"
        Me.TB_MeasFreq.Size = New System.Drawing.Size(73, 20)
        Me.TB_MeasFreq.TabIndex = 40
        Me.TB_MeasFreq.Text = "10 Hz"
        Me.TB_MeasFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(21, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(120, 13)
        Me.Label27.TabIndex = 39
        Me.Label27.Text = "measurement frequency"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TrackBarMeasFreq
        '
        Me.TrackBarMeasFreq.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TrackBarMeasFreq.Location = New System.Drawing.Point(147, 19)
        Me.TrackBarMeasFreq.Maximum = 30
        Me.TrackBarMeasFreq.Name = "TrackBarMeasFreq"
        Me.TrackBarMeasFreq.RightToLeftLayout = True
        Me.TrackBarMeasFreq.Size = New System.Drawing.Size(614, 45)
        Me.TrackBarMeasFreq.TabIndex = 0
        Me.TrackBarMeasFreq.TickFrequency = 10
        Me.TrackBarMeasFreq.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.TrackBarMeasFreq.Value = 10
        '
        'CB_SpeedTest
        '
        Me.CB_SpeedTest.AutoSize = True
        Me.CB_SpeedTest.Location = New System.Drawing.Point(27, 723)
        Me.CB_SpeedTest.Name = "CB_SpeedTest"
        Me.CB_SpeedTest.Size = New System.Drawing.Size(74, 17)
        Me.CB_SpeedTest.TabIndex = 39
        Me.CB_SpeedTest.Text = "Speedtest"
        Me.CB_SpeedTest.UseVisualStyleBackColor = True
        '
        'TB_Debug
        '
        Me.TB_Debug.Location = New System.Drawing.Point(865, 315)
        Me.TB_Debug.Multiline = True
        Me.TB_Debug.Name = "TB_Debug"
        Me.TB_Debug.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TB_Debug.Size = New System.Drawing.Size(151, 263)
        Me.TB_Debug.TabIndex = 41
        '
        'FrmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 755)
        Me.Controls.Add(Me.TB_Debug)
        Me.Controls.Add(Me.CB_SpeedTest)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FrmTest"
        Me.Text = "Testcenter"
        CType(Me.TBa_UDsoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TBa_UGvSoll, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_UGvRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_UGMeasRange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_RG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NUD_RS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUD_UDRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.TrackBar_PulsWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBarMeasFreq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TBa_UDsoll As TrackBar
    Friend WithEvents TB_UDsoll As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Timer_test As Timer
    Friend WithEvents Label2 As Label
    Friend WithEvents TB_UD_ADC As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TBa_UGvSoll As TrackBar
    Friend WithEvents TB_UGvSoll As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TB_ADC_UGv As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents TB_ADC_UG As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents NUD_UGvRange As NumericUpDown
    Friend WithEvents Label10 As Label
    Friend WithEvents NUD_UGMeasRange As NumericUpDown
    Friend WithEvents Label11 As Label
    Friend WithEvents NUD_RG As NumericUpDown
    Friend WithEvents Label12 As Label
    Friend WithEvents TB_RGist As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents TB_Rs As TextBox
    Friend WithEvents TB_URs As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents TB_Ic As TextBox
    Friend WithEvents TB_Ib As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TB_Uce As TextBox
    Friend WithEvents TB_Ube As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents NUD_RS As NumericUpDown
    Friend WithEvents TB_RSist As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents NUD_UDRange As NumericUpDown
    Friend WithEvents TB_ADC_UG_avg As TextBox
    Friend WithEvents Label21 As Label
    Friend WithEvents TB_ADC_UG_sta As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents TB_Ic_sta As TextBox
    Friend WithEvents TB_Ic_avg As TextBox
    Friend WithEvents TB_Ube_sta As TextBox
    Friend WithEvents TB_Ube_avg As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents TB_Ib_sta As TextBox
    Friend WithEvents TB_Ib_avg As TextBox
    Friend WithEvents TB_Uce_sta As TextBox
    Friend WithEvents TB_Uce_avg As TextBox
    Friend WithEvents Label26 As Label
    Friend WithEvents TB_Beta_sta As TextBox
    Friend WithEvents TB_Beta_avg As TextBox
    Friend WithEvents TB_Beta As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents TrackBarMeasFreq As TrackBar
    Friend WithEvents Label27 As Label
    Friend WithEvents TB_MeasFreq As TextBox
    Friend WithEvents CB_SpeedTest As CheckBox
    Friend WithEvents CB_VGstatic As CheckBox
    Friend WithEvents TB_PulsWidth As TextBox
    Friend WithEvents TrackBar_PulsWidth As TrackBar
    Friend WithEvents Label28 As Label
    Friend WithEvents CB_VDstatic As CheckBox
    Friend WithEvents Label29 As Label
    Friend WithEvents TB_US As TextBox
    Friend WithEvents TB_Debug As TextBox
End Class
