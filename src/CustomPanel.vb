''' <summary>
''' Panel that ignores size changes until IsLoaded is set, and afterwards runs the base size-change
''' handling later through the message queue.
''' </summary>
Public Class CustomPanel
    Inherits Panel

    Private _IsLoaded As Boolean

    Public Sub New()
        IsLoaded = False
    End Sub

    Public Property IsLoaded() As Boolean
        Get
            Return _IsLoaded
        End Get
        Set(ByVal value As Boolean)
            _IsLoaded = value
        End Set
    End Property

    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        If (IsLoaded AndAlso Me.Handle <> IntPtr.Zero) Then
            ' BeginInvoke defers the base handling until the current resize message has finished.
            Me.BeginInvoke(New MethodInvoker(Sub() MyBase.OnSizeChanged(e)))
        End If
    End Sub

End Class
