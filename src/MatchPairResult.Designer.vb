<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MatchPairResult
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
        Me.TB_IDss1 = New System.Windows.Forms.TextBox()
        Me.TB_Idss2 = New System.Windows.Forms.TextBox()
        Me.L1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TB_DUT1nr = New System.Windows.Forms.TextBox()
        Me.TB_DUT2nr = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TB_IDss1
        '
        Me.TB_IDss1.Location = New System.Drawing.Point(132, 60)
        Me.TB_IDss1.Name = "TB_IDss1"
        Me.TB_IDss1.Size = New System.Drawing.Size(71, 20)
        Me.TB_IDss1.TabIndex = 0
        Me.TB_IDss1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_Idss2
        '
        Me.TB_Idss2.Location = New System.Drawing.Point(221, 60)
        Me.TB_Idss2.Name = "TB_Idss2"
        Me.TB_Idss2.Size = New System.Drawing.Size(71, 20)
        Me.TB_Idss2.TabIndex = 0
        Me.TB_Idss2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'L1
        '
        Me.L1.AutoSize = True
        Me.L1.Location = New System.Drawing.Point(21, 63)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(86, 13)
        Me.L1.TabIndex = 1
        Me.L1.Text = "IDss [Vds = 10V]"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(310, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "mA"
        '
        'TB_DUT1nr
        '
        Me.TB_DUT1nr.Location = New System.Drawing.Point(132, 25)
        Me.TB_DUT1nr.Name = "TB_DUT1nr"
        Me.TB_DUT1nr.Size = New System.Drawing.Size(71, 20)
        Me.TB_DUT1nr.TabIndex = 0
        Me.TB_DUT1nr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TB_DUT2nr
        '
        Me.TB_DUT2nr.Location = New System.Drawing.Point(221, 25)
        Me.TB_DUT2nr.Name = "TB_DUT2nr"
        Me.TB_DUT2nr.Size = New System.Drawing.Size(71, 20)
        Me.TB_DUT2nr.TabIndex = 0
        Me.TB_DUT2nr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(49, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "DUT"
        '
        'MatchPairResult
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 335)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.L1)
        Me.Controls.Add(Me.TB_DUT2nr)
        Me.Controls.Add(Me.TB_Idss2)
        Me.Controls.Add(Me.TB_DUT1nr)
        Me.Controls.Add(Me.TB_IDss1)
        Me.Name = "MatchPairResult"
        Me.Text = "MatchPairResult"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_IDss1 As System.Windows.Forms.TextBox
    Friend WithEvents TB_Idss2 As System.Windows.Forms.TextBox
    Friend WithEvents L1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TB_DUT1nr As System.Windows.Forms.TextBox
    Friend WithEvents TB_DUT2nr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
