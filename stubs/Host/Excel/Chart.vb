' Stand-in for Excel's charts (Microsoft.Office.Interop.Excel.ChartObject, Chart, SeriesCollection,
' Series, ChartTitle, Axis, AxisTitle): the chart objects a template sheet holds, by name, with what
' the reports put into them (series with their values, title, axis titles, position) kept in memory.
Namespace Microsoft.Office.Interop.Excel

    Public Class ChartObject
        Private ReadOnly m_book As Workbook
        Friend ReadOnly Chart As Chart

        Friend Sub New(book As Workbook)
            m_book = book
            Chart = New Chart(Me)
        End Sub

        Public Property Top As Double
        Public Property Left As Double

        ''' <summary>Makes the chart the workbook's ActiveChart.</summary>
        Public Function Activate() As Object
            m_book.ActiveChart = Chart
            Return True
        End Function
    End Class

    Public Class Chart
        Private ReadOnly m_series As New SeriesCollection()
        Private ReadOnly m_axes As New Dictionary(Of Integer, Axis)

        Friend Sub New(parent As ChartObject)
            Me.Parent = parent
        End Sub

        ''' <summary>The chart object that holds the chart on the sheet.</summary>
        Public ReadOnly Property Parent As ChartObject

        Public ReadOnly Property ChartTitle As New ChartTitle()

        ''' <summary>All series, or the one at Index (from 1).</summary>
        Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
            If Index Is Nothing Then Return m_series
            Return m_series(Index)
        End Function

        Public Function Axes(Type As Object, Optional AxisGroup As Object = Nothing) As Axis
            Dim key As Integer = CInt(Type) * 10 + If(AxisGroup Is Nothing, 1, CInt(AxisGroup))
            If Not m_axes.ContainsKey(key) Then m_axes.Add(key, New Axis())
            Return m_axes(key)
        End Function
    End Class

    Public Class SeriesCollection
        Private ReadOnly m_list As New List(Of Series)

        Public Function NewSeries() As Series
            Dim added As New Series()
            m_list.Add(added)
            Return added
        End Function

        Default Public ReadOnly Property Item(Index As Object) As Series
            Get
                Return m_list(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Series
        Public Property Name As String
        ''' <summary>The values as the report sets them (an array).</summary>
        Public Property Values As Object
        Public Property XValues As Object
    End Class

    Public Class ChartTitle
        Public Property Text As String
        Public ReadOnly Property Font As New Font(Nothing)
    End Class

    Public Class Axis
        Public ReadOnly Property AxisTitle As New AxisTitle()
    End Class

    Public Class AxisTitle
        Public Property Text As String
    End Class

End Namespace
