' Stand-in for the host's load-profile statistics (TORTERIOStatistics): a configuration of connected
' elements (data source, metering point, series, filters, functions, diagrams) looked up in the "ADE"
' database (nodes: name, nodeid, sourceid), the WPF window that shows it (fStatistik; WPF does not run
' on Mono), and the load-profile import (ImportStatisticsData), whose import program is not rebuilt.
Imports TORTERIO.XMLStructure

Namespace TORTERIOStatistics

    ''' <summary>An element of a statistics configuration, linked to the elements it feeds.</summary>
    Public Class StatisticConfigElement
        Public Property Parent As StatisticConfigElement
        Public ReadOnly Property Children As New List(Of StatisticConfigElement)
        Public Overrides Function ToString() As String
            Return [GetType]().Name
        End Function
    End Class

    ''' <summary>The ADE database as a source of metering points.</summary>
    Public Class ADEDataSource
        Inherits StatisticConfigElement
        Public Sub New(name As String)
            Me.Name = name
        End Sub
        Public ReadOnly Property Name As String

        ''' <summary>The metering point with that source id, or Nothing when ADE has no series for it.</summary>
        Public Function GetSourceById(sourceId As Integer) As ADESource
            Dim ds = StatisticConfig.DatabaseADE
            Dim count = ds.RunQuery("select count(*) from nodes where sourceid = @id", {ds.GetNewParameter("@id", sourceId)}).Rows(0)(0)
            Return If(Convert.ToInt32(count) > 0, New ADESource(sourceId), Nothing)
        End Function
    End Class

    Public Class ADESource
        Inherits StatisticConfigElement
        Public Sub New(sourceId As Integer)
            Me.SourceId = sourceId
        End Sub
        Public ReadOnly Property SourceId As Integer

        ''' <summary>The series of this metering point with that name, or Nothing.</summary>
        Public Function GetNodeBySeriesName(name As String) As ADEDataSeries
            Dim ds = StatisticConfig.DatabaseADE
            Dim rows = ds.RunQuery("select nodeid from nodes where sourceid = @id and name = @name",
                                   {ds.GetNewParameter("@id", SourceId), ds.GetNewParameter("@name", name)}).Rows
            Return If(rows.Count > 0, New ADEDataSeries(Convert.ToInt32(rows(0)(0)), name), Nothing)
        End Function
    End Class

    Public Class ADEDataSeries
        Inherits StatisticConfigElement
        Public Sub New(nodeId As Integer, name As String)
            Me.NodeId = nodeId
            Me.Name = name
        End Sub
        Public ReadOnly Property NodeId As Integer
        Public ReadOnly Property Name As String
    End Class

    Public Class StatisticDiagram
        Inherits StatisticConfigElement
    End Class

    Public Class FilterDateExtended
        Inherits StatisticConfigElement
    End Class

    Public Class FunctionDLG
        Inherits StatisticConfigElement
    End Class

    Public Class FunctionCalendarWeek
        Inherits StatisticConfigElement
    End Class

    Public Class FilterWorkDay
        Inherits StatisticConfigElement
    End Class

    Public Class FilterHoliday
        Inherits StatisticConfigElement
    End Class

    Public Class FilterNight
        Inherits StatisticConfigElement
    End Class

    Public Class FilterAverageDate
        Inherits StatisticConfigElement
    End Class

    Public Class FilterTime
        Inherits StatisticConfigElement
    End Class

    Public Class FilterSequentialDays
        Inherits StatisticConfigElement
    End Class

    Public Class FilterDayComparison
        Inherits StatisticConfigElement
    End Class

    Public Class FilterWeekAnalysis
        Inherits StatisticConfigElement
    End Class

    ''' <summary>A named statistics configuration: its elements and how they are connected.</summary>
    Public Class StatisticConfig
        Public Shared Property DatabaseADE As TORTERIODataSource
        Public Shared Property DatabaseRKVView As TORTERIODataSource

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Elements As New List(Of StatisticConfigElement)
        Public Property ReportPath As String
        Private m_ade As TORTERIODataSource

        Public Sub InitADEDataSource(ds As Object)
            m_ade = DirectCast(ds, TORTERIODataSource)
        End Sub

        ''' <summary>The source id of the series of that name in ADE (0 when there is none).</summary>
        Public Function GetSourceIdBySeriesName(name As String) As Integer
            Dim rows = m_ade.RunQuery("select sourceid from nodes where name = @name", {m_ade.GetNewParameter("@name", name)}).Rows
            Return If(rows.Count > 0, Convert.ToInt32(rows(0)(0)), 0)
        End Function

        Public Sub AddElement(element As StatisticConfigElement)
            If Not Elements.Contains(element) Then Elements.Add(element)
        End Sub

        Public Sub ConnectElements(parent As StatisticConfigElement, child As StatisticConfigElement)
            AddElement(parent)
            AddElement(child)
            child.Parent = parent
            If Not parent.Children.Contains(child) Then parent.Children.Add(child)
        End Sub

        ''' <summary>Elements an element needs before it; none are prescribed here.</summary>
        Public Shared Function GetSuggestedParent(element As StatisticConfigElement) As List(Of StatisticConfigElement)
            Return New List(Of StatisticConfigElement)
        End Function

        ''' <summary>Elements an element needs after it; none are prescribed here.</summary>
        Public Shared Function GetSuggestedChild(element As StatisticConfigElement) As List(Of StatisticConfigElement)
            Return New List(Of StatisticConfigElement)
        End Function
    End Class

    ''' <summary>The statistics view of the window: one tab per diagram, listing the chain of elements that feeds it.</summary>
    Public Class StatisticView
        Private ReadOnly m_window As fStatistik
        Private ReadOnly m_tabs As New System.Windows.Controls.TabControl()

        Public Sub New(window As fStatistik)
            m_window = window
        End Sub

        Public Sub CreateConifg()
            m_tabs.Items.Clear()
            For Each diagram In m_window.StatisticConfig.Elements.OfType(Of StatisticDiagram)()
                Dim chain As New List(Of String)
                Dim element As StatisticConfigElement = diagram
                While element IsNot Nothing
                    chain.Insert(0, element.ToString())
                    element = element.Parent
                End While
                m_tabs.Items.Add(New System.Windows.Controls.TabItem With {.Header = diagram.Parent?.ToString(), .Tag = diagram,
                    .Content = New System.Windows.Controls.TextBlock With {.Text = String.Join(" → ", chain)}})
            Next
            m_window.Content = m_tabs
        End Sub

        Public Sub SelectTab(diagram As StatisticDiagram)
            m_tabs.SelectedItem = m_tabs.Items.Cast(Of System.Windows.Controls.TabItem)().FirstOrDefault(Function(t) t.Tag Is diagram)
        End Sub
    End Class

    Public Class fStatistik
        Inherits System.Windows.Window

        Public Sub New()
            Title = "Statistik"
            Width = 900
            Height = 600
            StatisticView = New StatisticView(Me)
        End Sub

        Private m_config As StatisticConfig
        Public Property StatisticConfig As StatisticConfig
            Get
                Return m_config
            End Get
            Set(value As StatisticConfig)
                m_config = value
                Title = value.Name
            End Set
        End Property

        Public ReadOnly Property StatisticView As StatisticView
    End Class

    ''' <summary>Imports load-profile data into the ADE database; the import program is not rebuilt, the call is logged.</summary>
    Public Class ImportStatisticsData
        Private m_ds As TORTERIODataSource

        Public Sub ConnectServer(ds As TORTERIODataSource)
            m_ds = ds
        End Sub

        Public Sub StartImport()
            TORTERIO.LogHandler.LogDebug(GetType(ImportStatisticsData), "Lastgangimport angefordert für Datenquelle " & m_ds.Name)
        End Sub
    End Class

End Namespace
