''' <summary>
''' Clicking the create button calls CreateVerbraeuche, which has an empty body, as does the cancel
''' button's handler.
''' </summary>
Public Class FGenerateVerbrauch

    Private Sub btnErstellen_Click(sender As System.Object, e As System.EventArgs) Handles btnErstellen.Click
        CreateVerbraeuche()


    End Sub

    Private Sub btnAbbrechen_Click(sender As System.Object, e As System.EventArgs) Handles btnAbbrechen.Click

    End Sub


    Private Function CreateVerbraeuche()

    End Function

End Class
