''' <summary>
''' Appends each line to TB_Protokoll with a CR+LF ending, and forces a repaint once every eleven
''' appends.
''' </summary>
Public Class FRM_Protokoll

    Private Sub FRM_Protokoll_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private k As Int16
    Public Sub AddLine(ByVal Text As String)
        TB_Protokoll.AppendText(Text + Chr(13) + Chr(10))
        k += 1
        ' k reaches 11 on the eleventh call since the last reset, so the refresh runs then and
        ' counting restarts.
        If k > 10 Then
            TB_Protokoll.Refresh()
            k = 0
        End If
    End Sub
End Class
