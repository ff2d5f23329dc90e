''' <summary>
''' Fills the list from the shared Scores when the window loads, in their order, which Add_score
''' keeps highest first.
''' </summary>
Public Class MRScore_Frm

    Private Sub MRScore_Frm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each score1 As Integer In Scores
            lstScores.Items.Add(score1)
        Next
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
