''' <summary>
''' Form that closes itself when its close button is clicked.
''' </summary>
Public Class FProgress

    Public Sub New()
        InitializeComponent()

    End Sub

    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
