''' <summary>
''' Tree node of a building type in ucEBBMain. Text and Name are the row's name (typbezeichnung),
''' which drag and drop writes to typgruppe; the row's classid is the image index.
''' </summary>
Public Class EbbTypNode
    Inherits TreeNode

    Private m_ID As Integer
    Private m_PID As Integer

    Public Sub New(ByVal ID As Integer, ByVal PID As Integer, ByVal row As DataRow)
        m_ID = ID
        m_PID = PID
        Me.Text = row("name").ToString
        Me.Name = Me.Text
        If row.Table.Columns.Contains("classid") AndAlso IsNumeric(row("classid")) Then
            Me.ImageIndex = CInt(row("classid"))
            Me.SelectedImageIndex = Me.ImageIndex
        End If
    End Sub

    Public ReadOnly Property ID() As Integer
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property PID() As Integer
        Get
            Return m_PID
        End Get
    End Property

End Class
