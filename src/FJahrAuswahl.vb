' Fills the year combo box when the dialog loads and closes it with OK when the button is clicked;
' the choice is left in cmbJahr.
Imports System.Windows.Forms

Public Class FJahrAuswahl
  Private Sub FJahrAuswahl_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
    Try
      Dim listeJahre As New List(Of String)

      ' With today in 2024 this adds 2014 through 2034, i.e. 21 entries.
      For jahr As Integer = Today.Year - 10 To Today.Year + 10
        'Die Jahre der Liste hinzufügen
        listeJahre.Add(jahr.ToString)
      Next

      cmbJahr.Items.AddRange(listeJahre.ToArray)
    Catch ex As Exception
      ' On a failure the error is only logged and the dialog still opens.
      TORTERIO.LogHandler.LogError(Me.GetType(), "Fehler beim öffnen des Fensters", ex)
    End Try

  End Sub

  Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
    Me.DialogResult = DialogResult.OK
    Me.Close()
  End Sub
End Class
