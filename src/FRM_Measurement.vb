''' <summary>
''' Shows the live values of a running measurement; its controls and layout live in the designer
''' part.
''' </summary>
Public Class FRM_Measurement

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label5.Click, Label3.Click

    End Sub
End Class
