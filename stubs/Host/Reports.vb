' Stand-in for the host's report runner (TORTERIO.BLL.DRARALIO.FReports) and the report parameter of
' the report viewer (Microsoft.Reporting.WinForms.ReportParameter). A report definition is the file
' <ReportsPath>\<folder>\<report>.sql: one query whose @parameters are taken from SQLParameters. The
' rows are handed to UpdateReportDataSetEvent, then shown in the window; for EnumReportAusgabe.Excel
' they are also written to a workbook, linked in the window.
Imports System.Data.Common
Imports System.IO
Imports Microsoft.Reporting.WinForms

Namespace TORTERIO.BLL.DRARALIO

    Public Enum ReportWindowStyle
        AufInterneDLLMitMenuUndToolbar
        REPORTVIEWER
        Standalone
        Vorschau
    End Enum

    Public Enum EnumReportAusgabe
        Bildschirm
        Dialog
        Excel
    End Enum

    Public Class UpdateReportDataSetEventArgs
        Inherits EventArgs
        Public Sub New(reportName As String, data As DataTable)
            Me.ReportName = reportName
            Me.Data = data
        End Sub
        ''' <summary>The file of the report definition.</summary>
        Public ReadOnly Property ReportName As String
        Public ReadOnly Property Data As DataTable
        ''' <summary>Set by the handler to replace Data.</summary>
        Public Property UpdatedData As DataTable
    End Class

    Public Class FReports
        Inherits Form

        Public Enum FilterScope
            Einzelpunkt
            EBB
            gefiltert
            Singleobject
        End Enum

        Private ReadOnly m_folder As String
        Private ReadOnly m_connection As DbConnection
        Private ReadOnly m_ausgabe As EnumReportAusgabe
        Private ReadOnly m_reports As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
        Private ReadOnly m_info As New Label With {.Dock = DockStyle.Top, .AutoSize = False, .Height = 40}
        Private ReadOnly m_grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersVisible = False}
        Private ReadOnly m_workbook As New LinkLabel With {.Dock = DockStyle.Bottom, .Visible = False}

        Public Event UpdateReportDataSetEvent As EventHandler(Of UpdateReportDataSetEventArgs)

        Public Sub New(reportsPath As String, folder As String, objectIds As String(), connection As DbConnection, sqlFilter As String,
                       userName As String, windowStyle As ReportWindowStyle, ausgabe As EnumReportAusgabe)
            m_folder = Path.Combine(reportsPath, folder)
            m_connection = connection
            m_ausgabe = ausgabe
            Text = "Berichte " & folder
            Size = New Size(900, 600)
            If Directory.Exists(m_folder) Then
                m_reports.Items.AddRange(Directory.GetFiles(m_folder, "*.sql").Select(Function(f) Path.GetFileNameWithoutExtension(f)).OrderBy(Function(n) n).ToArray())
            End If
            Controls.AddRange({m_grid, m_info, m_reports, m_workbook})
            AddHandler m_reports.SelectionChangeCommitted, Sub()
                                                               SelectedReport = CStr(m_reports.SelectedItem)
                                                               RunReport()
                                                           End Sub
            AddHandler m_workbook.LinkClicked, Sub()
                                                   Try
                                                       Process.Start(m_workbook.Text)
                                                   Catch ex As Exception
                                                       LogHandler.ShowError(GetType(FReports), "Die Arbeitsmappe kann nicht geöffnet werden: " & m_workbook.Text, ex)
                                                   End Try
                                               End Sub
        End Sub

        Public Property Filter As FilterScope
        Public ReadOnly Property SQLParameters As New Dictionary(Of String, Object)
        Public ReadOnly Property ReportParameters As New List(Of ReportParameter)

        Public Property SelectedReport As String
            Get
                Return CStr(m_reports.SelectedItem)
            End Get
            Set(value As String)
                If Not m_reports.Items.Contains(value) Then m_reports.Items.Add(value)
                m_reports.SelectedItem = value
            End Set
        End Property

        Public Property SelectReportEnabled As Boolean
            Get
                Return m_reports.Enabled
            End Get
            Set(value As Boolean)
                m_reports.Enabled = value
            End Set
        End Property

        ''' <summary>Runs the selected report definition and shows its rows.</summary>
        Public Sub RunReport()
            Dim file = Path.Combine(m_folder, SelectedReport & ".sql")
            Dim sql = IO.File.ReadAllText(file)
            Dim table As New DataTable(SelectedReport)
            Dim opened = m_connection.State <> ConnectionState.Open
            If opened Then m_connection.Open()
            Try
                Using cmd = m_connection.CreateCommand()
                    cmd.CommandText = sql
                    For Each p In SQLParameters.Where(Function(x) sql.IndexOf(x.Key, StringComparison.OrdinalIgnoreCase) >= 0)
                        Dim parameter = cmd.CreateParameter()
                        parameter.ParameterName = p.Key
                        parameter.Value = If(p.Value, DBNull.Value)
                        cmd.Parameters.Add(parameter)
                    Next
                    Using reader = cmd.ExecuteReader()
                        table.Load(reader)
                    End Using
                End Using
            Finally
                If opened Then m_connection.Close()
            End Try
            Dim e As New UpdateReportDataSetEventArgs(file, table)
            RaiseEvent UpdateReportDataSetEvent(Me, e)
            Dim data = If(e.UpdatedData, table)
            m_info.Text = SelectedReport & " – " & data.Rows.Count & " Zeilen" & vbCrLf &
                String.Join("   ", ReportParameters.Select(Function(p) p.Name & ": " & p.Value))
            m_grid.DataSource = data
            If m_ausgabe = EnumReportAusgabe.Excel Then
                Dim config As New Report.ExcelReportConfig(SelectedReport)
                Dim set1 As New DataSet()
                set1.Tables.Add(data.Copy())
                Report.Excel.WriteExcel(Nothing, set1, config, False)
                m_workbook.Text = config.OutPutPath
                m_workbook.Visible = True
            End If
        End Sub
    End Class

End Namespace

Namespace Microsoft.Reporting.WinForms

    Public Class ReportParameter
        Public Sub New(name As String, value As String)
            Me.Name = name
            Me.Value = value
        End Sub
        Public ReadOnly Property Name As String
        ''' <summary>
        ''' This stub keeps one string in Value; the report viewer's own ReportParameter has no
        ''' Value property and instead keeps its values in the Values string collection.
        ''' </summary>
        Public ReadOnly Property Value As String
    End Class

End Namespace
