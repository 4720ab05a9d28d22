<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Protokoll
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
        Me.TB_Protokoll = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TB_Protokoll
        '
        Me.TB_Protokoll.Location = New System.Drawing.Point(12, 12)
        Me.TB_Protokoll.Multiline = True
        Me.TB_Protokoll.Name = "TB_Protokoll"
        Me.TB_Protokoll.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TB_Protokoll.Size = New System.Drawing.Size(454, 940)
        Me.TB_Protokoll.TabIndex = 1
        '
        'FRM_Protokoll
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 964)
        Me.Controls.Add(Me.TB_Protokoll)
        Me.Name = "FRM_Protokoll"
        Me.Text = "Protokoll"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_Protokoll As TextBox
End Class
