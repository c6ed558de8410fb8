Public Class CalendarCell
    Inherits DataGridViewTextBoxCell
    Private m_EditControl As CalendarEditingControl

    Public Sub New()
        ' "d" is the short date pattern, matching the picker's Short format and the
        ' ToShortDateString text the editing control returns.
        Me.Style.Format = "d"
    End Sub

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Mono's text-box cell would put its own text box in place of the picker the grid made from EditType.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim control As CalendarEditingControl = DirectCast(Me.DataGridView.EditingControl, CalendarEditingControl)
        Try
            ' A null or unconvertible cell value shows the default new-row date instead of the
            ' previous cell's. An exception here (the picker's ValueChanged before the grid is
            ' set) is swallowed.
            control.Value = If(IsDate(Me.Value), CDate(Me.Value.ToString), CDate(Me.DefaultNewRowValue))
        Catch ex As Exception
        End Try
        RemoveHandler control.KeyDown, AddressOf CalendarEditingControl_KeyDown
        AddHandler control.KeyDown, AddressOf CalendarEditingControl_KeyDown
        m_EditControl = control
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(CalendarEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            Return GetType(Date)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            Return DateTime.Now
        End Get
    End Property

    Protected Overrides Sub OnLeave(ByVal rowIndex As Integer, ByVal throughMouseClick As Boolean)
        If Not (m_EditControl Is Nothing) Then
            ' Detaching on leave keeps the next edit from attaching a second handler to the same
            ' control.
            RemoveHandler m_EditControl.KeyDown, AddressOf CalendarEditingControl_KeyDown
        End If
        MyBase.OnLeave(rowIndex, throughMouseClick)
    End Sub

    Private Sub CalendarEditingControl_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back Then
                MyBase.Value = String.Empty
                MyBase.DetachEditingControl()
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
