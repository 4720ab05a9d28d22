<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_MatchInfo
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TB_Type = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_Count = New System.Windows.Forms.TextBox()
        Me.But_Select = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_WP_Vmin = New System.Windows.Forms.TextBox()
        Me.TB_WP_Vmax = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TB_WP_Imin = New System.Windows.Forms.TextBox()
        Me.TB_WP_Imax = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TB_SelectVbBeta = New System.Windows.Forms.TrackBar()
        Me.But_Match = New System.Windows.Forms.Button()
        Me.TB_MatchLIst = New System.Windows.Forms.TextBox()
        CType(Me.TB_SelectVbBeta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Type"
        '
        'TB_Type
        '
        Me.TB_Type.Location = New System.Drawing.Point(110, 12)
        Me.TB_Type.Name = "TB_Type"
        Me.TB_Type.Size = New System.Drawing.Size(120, 20)
        Me.TB_Type.TabIndex = 1
        Me.TB_Type.ReadOnly = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Count"
        '
        'TB_Count
        '
        Me.TB_Count.Location = New System.Drawing.Point(110, 38)
        Me.TB_Count.Name = "TB_Count"
        Me.TB_Count.Size = New System.Drawing.Size(120, 20)
        Me.TB_Count.TabIndex = 3
        Me.TB_Count.ReadOnly = True
        '
        'But_Select
        '
        Me.But_Select.Location = New System.Drawing.Point(250, 10)
        Me.But_Select.Name = "But_Select"
        Me.But_Select.Size = New System.Drawing.Size(120, 23)
        Me.But_Select.TabIndex = 4
        Me.But_Select.Text = "Select Files"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "WP Vds / Vce [V]"
        '
        'TB_WP_Vmin
        '
        Me.TB_WP_Vmin.Location = New System.Drawing.Point(110, 72)
        Me.TB_WP_Vmin.Name = "TB_WP_Vmin"
        Me.TB_WP_Vmin.Size = New System.Drawing.Size(55, 20)
        Me.TB_WP_Vmin.TabIndex = 6
        Me.TB_WP_Vmin.Text = "2"
        '
        'TB_WP_Vmax
        '
        Me.TB_WP_Vmax.Location = New System.Drawing.Point(175, 72)
        Me.TB_WP_Vmax.Name = "TB_WP_Vmax"
        Me.TB_WP_Vmax.Size = New System.Drawing.Size(55, 20)
        Me.TB_WP_Vmax.TabIndex = 7
        Me.TB_WP_Vmax.Text = "10"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 101)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "WP Id / Ic [mA]"
        '
        'TB_WP_Imin
        '
        Me.TB_WP_Imin.Location = New System.Drawing.Point(110, 98)
        Me.TB_WP_Imin.Name = "TB_WP_Imin"
        Me.TB_WP_Imin.Size = New System.Drawing.Size(55, 20)
        Me.TB_WP_Imin.TabIndex = 9
        Me.TB_WP_Imin.Text = "1"
        '
        'TB_WP_Imax
        '
        Me.TB_WP_Imax.Location = New System.Drawing.Point(175, 98)
        Me.TB_WP_Imax.Name = "TB_WP_Imax"
        Me.TB_WP_Imax.Size = New System.Drawing.Size(55, 20)
        Me.TB_WP_Imax.TabIndex = 10
        Me.TB_WP_Imax.Text = "10"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Vbe  <->  Beta"
        '
        'TB_SelectVbBeta
        '
        Me.TB_SelectVbBeta.Location = New System.Drawing.Point(110, 128)
        Me.TB_SelectVbBeta.Name = "TB_SelectVbBeta"
        Me.TB_SelectVbBeta.Size = New System.Drawing.Size(120, 45)
        Me.TB_SelectVbBeta.TabIndex = 12
        Me.TB_SelectVbBeta.Maximum = 4
        Me.TB_SelectVbBeta.LargeChange = 1
        Me.TB_SelectVbBeta.Value = 1
        '
        'But_Match
        '
        Me.But_Match.Location = New System.Drawing.Point(250, 70)
        Me.But_Match.Name = "But_Match"
        Me.But_Match.Size = New System.Drawing.Size(120, 23)
        Me.But_Match.TabIndex = 13
        Me.But_Match.Text = "Match"
        '
        'TB_MatchLIst
        '
        Me.TB_MatchLIst.Location = New System.Drawing.Point(12, 180)
        Me.TB_MatchLIst.Name = "TB_MatchLIst"
        Me.TB_MatchLIst.Size = New System.Drawing.Size(460, 260)
        Me.TB_MatchLIst.TabIndex = 14
        Me.TB_MatchLIst.Multiline = True
        Me.TB_MatchLIst.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TB_MatchLIst.WordWrap = False
        Me.TB_MatchLIst.Font = New System.Drawing.Font("Courier New", 8.25!)
        '
        'Form_MatchInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 452)
        Me.Controls.Add(Me.TB_MatchLIst)
        Me.Controls.Add(Me.But_Match)
        Me.Controls.Add(Me.TB_SelectVbBeta)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TB_WP_Imax)
        Me.Controls.Add(Me.TB_WP_Imin)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TB_WP_Vmax)
        Me.Controls.Add(Me.TB_WP_Vmin)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.But_Select)
        Me.Controls.Add(Me.TB_Count)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TB_Type)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Form_MatchInfo"
        Me.Text = "Match Info"
        CType(Me.TB_SelectVbBeta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB_Type As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_Count As System.Windows.Forms.TextBox
    Friend WithEvents But_Select As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TB_WP_Vmin As System.Windows.Forms.TextBox
    Friend WithEvents TB_WP_Vmax As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TB_WP_Imin As System.Windows.Forms.TextBox
    Friend WithEvents TB_WP_Imax As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TB_SelectVbBeta As System.Windows.Forms.TrackBar
    Friend WithEvents But_Match As System.Windows.Forms.Button
    Friend WithEvents TB_MatchLIst As System.Windows.Forms.TextBox
End Class
