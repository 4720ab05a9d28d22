''' <summary>
''' Group match: Match.vb reads the working point and weighting from this form and fills its
''' type, count and result list.
''' </summary>
Public Class Form_MatchInfo

    Private Sub But_Select_Click(sender As Object, e As EventArgs) Handles But_Select.Click
        Match.SelsectFilesToMatch()
    End Sub

    Private Sub But_Match_Click(sender As Object, e As EventArgs) Handles But_Match.Click
        Match.MatchAllInFolder()
    End Sub
End Class
