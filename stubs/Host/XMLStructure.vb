' Stand-in for the host's project and data-source classes (TORTERIO.XMLStructure). The active
' project holds the data sources the start program builds from its settings.
Imports System.Data.Common

Namespace TORTERIO.XMLStructure

    Public Class XMLProject
        Public Shared Property ActiveProject As XMLProject

        Public ReadOnly Property DataSources As New List(Of TORTERIODataSource)

        Public ReadOnly Property DefaultDataSource As TORTERIODataSource
            Get
                Return DataSources.FirstOrDefault()
            End Get
        End Property

        ''' <summary>The data source of that name, or Nothing.</summary>
        Public Function GetDataSource(name As String) As TORTERIODataSource
            Return DataSources.FirstOrDefault(Function(d) String.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

End Namespace
