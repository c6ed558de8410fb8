''' <summary>
''' A user control that holds a dialog result and an icon, as a form would, and asks its host to
''' close it by raising CloseControl.
''' </summary>
Public Class UserControlEx
    Inherits System.Windows.Forms.UserControl
    Public Event CloseControl As System.EventHandler
    Protected m_DialogResult As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.None
    Property DialogResult() As System.Windows.Forms.DialogResult
        Get
            Return m_DialogResult
        End Get
        Set(value As Windows.Forms.DialogResult)
            m_DialogResult = value
        End Set
    End Property
    ''' <summary>
    ''' Raises CloseControl and does nothing else, so a handler must remove or hide the control;
    ''' with no handler attached, the call has no effect.
    ''' </summary>
    Protected Overloads Sub Close()
        RaiseEvent CloseControl(Me, EventArgs.Empty)
    End Sub

    Protected m_icon As System.Drawing.Icon
    Public Property Icon() As System.Drawing.Icon
        Get
            Return m_icon
        End Get
        Set(ByVal value As System.Drawing.Icon)
            m_icon = value
        End Set
    End Property

End Class
