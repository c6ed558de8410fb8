' Stand-in for the host's themed WinForms controls (TORTERIO_DataGridView, TORTERIO_TreeView,
' TORTERIO_LinkColumn, the *CellStyleDG cell styles) and the plug-in header (TORTERIO.PlugInLib.ucHeader):
' the WinForms base classes plus the Theme the designers assign.
Imports TORTERIO.TORTERIO_Theming.Themes

Namespace TORTERIO

    Public Class TORTERIO_DataGridView
        Inherits DataGridView
        Public Property Theme As DefaultTheme

        ' The plug-in puts icons (My.Resources.blank) into image cells; WinForms on Windows draws them,
        ' Mono's image cell draws images only, so an icon is handed on as its bitmap.
        Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If TypeOf e.Value Is Icon Then e.Value = DirectCast(e.Value, Icon).ToBitmap()
        End Sub

        ' The plug-in opens single cells of read-only columns for input (cell.ReadOnly = False). WinForms on
        ' Windows then opens the column and keeps its other cells read-only; Mono leaves the column closed,
        ' so text columns get cells that do as Windows does.
        Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
            If e.Column.CellTemplate IsNot Nothing AndAlso e.Column.CellTemplate.GetType() Is GetType(DataGridViewTextBoxCell) Then
                e.Column.CellTemplate = New TextBoxCell()
            End If
            MyBase.OnColumnAdded(e)
        End Sub

        Private Class TextBoxCell
            Inherits DataGridViewTextBoxCell

            Public Overrides Property [ReadOnly] As Boolean
                Get
                    Return MyBase.ReadOnly
                End Get
                Set(value As Boolean)
                    Dim column = OwningColumn
                    If Not value AndAlso column IsNot Nothing AndAlso column.ReadOnly AndAlso DataGridView IsNot Nothing Then
                        For Each row As DataGridViewRow In DataGridView.Rows
                            If row.Index <> RowIndex Then row.Cells(column.Index).ReadOnly = True
                        Next
                        column.ReadOnly = False
                    End If
                    MyBase.ReadOnly = value
                End Set
            End Property
        End Class
    End Class

    Public Class TORTERIO_TreeView
        Inherits TreeView
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_LinkColumn
        Inherits DataGridViewLinkColumn
    End Class

    Public Class TORTERIO_DefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_AlternatingRowsDefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_ColumnHeadersDefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

    Public Class TORTERIO_RowHeadersDefaultCellStyleDG
        Inherits DataGridViewCellStyle
        Public Property Theme As DefaultTheme
    End Class

End Namespace

Namespace TORTERIO.PlugInLib

    ''' <summary>The header strip of a plug-in: its title and a help button.</summary>
    Public Class ucHeader
        Inherits UserControl

        Private ReadOnly m_title As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft,
            .Font = New Font("Arial", 12, FontStyle.Bold), .ForeColor = Color.White}
        Private ReadOnly m_help As New Button With {.Text = "Hilfe", .Dock = DockStyle.Right, .Width = 70, .Visible = False,
            .BackColor = SystemColors.Control}

        Public Event HelpClicked As EventHandler

        Public Sub New()
            BackColor = TORTERIO_Theming.Theming.CurrentTheme.AccentColor
            Controls.Add(m_title)
            Controls.Add(m_help)
            AddHandler m_help.Click, Sub(s, e) RaiseEvent HelpClicked(Me, e)
        End Sub

        Public Property Title As String
            Get
                Return m_title.Text
            End Get
            Set(value As String)
                m_title.Text = value
            End Set
        End Property

        ''' <summary>The host's reports button; this header has none to show.</summary>
        Public Property ShowReports As Boolean

        Private m_showHelp As Boolean
        Public Property ShowHelp As Boolean
            Get
                Return m_showHelp
            End Get
            Set(value As Boolean)
                m_showHelp = value
                m_help.Visible = value
            End Set
        End Property
    End Class

End Namespace
