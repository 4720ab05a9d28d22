<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Measurement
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
        Me.TB_Wait = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TB_Uds = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_Ugs = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TB_Id = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TB_Ig = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TB_RG = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_RS = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TB_Wait
        '
        Me.TB_Wait.Location = New System.Drawing.Point(85, 80)
        Me.TB_Wait.Name = "TB_Wait"
        Me.TB_Wait.Size = New System.Drawing.Size(74, 20)
        Me.TB_Wait.TabIndex = 0
        Me.TB_Wait.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 83)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "WaitCycles"
        '
        'TB_Uds
        '
        Me.TB_Uds.Location = New System.Drawing.Point(85, 24)
        Me.TB_Uds.Name = "TB_Uds"
        Me.TB_Uds.Size = New System.Drawing.Size(74, 20)
        Me.TB_Uds.TabIndex = 3
        Me.TB_Uds.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(44, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Vds"
        '
        'TB_Ugs
        '
        Me.TB_Ugs.Location = New System.Drawing.Point(85, 50)
        Me.TB_Ugs.Name = "TB_Ugs"
        Me.TB_Ugs.Size = New System.Drawing.Size(74, 20)
        Me.TB_Ugs.TabIndex = 5
        Me.TB_Ugs.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(44, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(25, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Vgs"
        '
        'TB_Id
        '
        Me.TB_Id.Location = New System.Drawing.Point(199, 24)
        Me.TB_Id.Name = "TB_Id"
        Me.TB_Id.Size = New System.Drawing.Size(74, 20)
        Me.TB_Id.TabIndex = 3
        Me.TB_Id.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(177, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Id"
        '
        'TB_Ig
        '
        Me.TB_Ig.BackColor = System.Drawing.SystemColors.Window
        Me.TB_Ig.Location = New System.Drawing.Point(199, 50)
        Me.TB_Ig.Name = "TB_Ig"
        Me.TB_Ig.Size = New System.Drawing.Size(74, 20)
        Me.TB_Ig.TabIndex = 5
        Me.TB_Ig.TabStop = False
        Me.TB_Ig.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(177, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Ib"
        '
        'TB_RG
        '
        Me.TB_RG.Location = New System.Drawing.Point(85, 116)
        Me.TB_RG.Name = "TB_RG"
        Me.TB_RG.Size = New System.Drawing.Size(74, 20)
        Me.TB_RG.TabIndex = 7
        Me.TB_RG.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(44, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "RG"
        '
        'TB_RS
        '
        Me.TB_RS.Location = New System.Drawing.Point(85, 142)
        Me.TB_RS.Name = "TB_RS"
        Me.TB_RS.Size = New System.Drawing.Size(74, 20)
        Me.TB_RS.TabIndex = 9
        Me.TB_RS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(47, 145)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(22, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "RS"
        '
        'FRM_Measurement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 202)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TB_RS)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TB_RG)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TB_Ig)
        Me.Controls.Add(Me.TB_Ugs)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TB_Id)
        Me.Controls.Add(Me.TB_Uds)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TB_Wait)
        Me.Name = "FRM_Measurement"
        Me.Text = "Messung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_Wait As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TB_Uds As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TB_Ugs As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TB_Id As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TB_Ig As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TB_RG As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TB_RS As TextBox
    Friend WithEvents Label7 As Label
End Class
