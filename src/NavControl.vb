''' <summary>
''' Base view for the navigation panel: it holds an ID fixed once per instance, a display text and
''' an icon, which the panel reads to name, label and illustrate the view's toolstrip button.
''' </summary>
Public Class NavControl
    Inherits UserControl

    ''' <summary>
    ''' The GUID string becomes the button's key, so it must stay unique and unchanged.
    ''' </summary>
    Private m_ID As String = Guid.NewGuid.ToString
    Private m_Text As String = ""
    Private m_icon As Image
    Private m_NavPanel As NavPanel

    Public Sub New(ByVal Panel As NavPanel)
        m_NavPanel = Panel
    End Sub

    Public Sub New()
    End Sub

    Public ReadOnly Property ID() As String
        Get
            Return m_ID
        End Get
    End Property

    Public Overrides Property Text() As String
        Get
            Return m_Text
        End Get
        Set(ByVal value As String)
            m_Text = value
        End Set
    End Property

    Public Property Icon() As Image
        Get
            Return m_icon
        End Get
        Set(ByVal value As Image)
            m_icon = value
        End Set
    End Property

End Class
