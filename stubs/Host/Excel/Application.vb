' Stand-in for Microsoft Excel's automation object (Microsoft.Office.Interop.Excel.Application,
' ProgId "Excel.Application"), which the reports start with CreateObject or use typed. It keeps its
' workbooks in memory as EPPlus packages; Visible = True shows them in a plain window (ExcelWindow.vb).
Imports System.IO
Imports System.Runtime.InteropServices
Imports OfficeOpenXml

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
    End Enum

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
    End Enum

    Public Enum XlAxisType
        xlCategory = 1
        xlValue = 2
    End Enum

    Public Enum XlAxisGroup
        xlPrimary = 1
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Private Shared s_last As Application
        Private m_window As ExcelWindow
        Private m_state As XlWindowState

        Public Sub New()
            Workbooks = New Workbooks(Me)
            s_last = Me
        End Sub

        ''' <summary>The application created last, so that a test can read the workbook a report left open.</summary>
        Public Shared ReadOnly Property Last As Application
            Get
                Return s_last
            End Get
        End Property

        Public ReadOnly Property Workbooks As Workbooks

        ''' <summary>The sheets of the active workbook.</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Workbooks.Active.Worksheets
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return m_window IsNot Nothing AndAlso m_window.Visible
            End Get
            Set(value As Boolean)
                If value AndAlso m_window Is Nothing Then
                    m_window = New ExcelWindow(Me)
                    ApplyWindowState()
                End If
                If m_window IsNot Nothing Then m_window.Visible = value
            End Set
        End Property

        Public Property WindowState As XlWindowState
            Get
                Return m_state
            End Get
            Set(value As XlWindowState)
                m_state = value
                ApplyWindowState()
            End Set
        End Property

        Public Property Calculation As XlCalculation

        Public Sub Calculate()
            For Each book As Workbook In Workbooks.List
                book.Calculate()
            Next
        End Sub

        Public Sub Quit()
            If m_window IsNot Nothing Then m_window.Close()
            m_window = Nothing
            Workbooks.List.Clear()
        End Sub

        ''' <summary>Something in a workbook changed: the window shows it again when the user interface is idle.</summary>
        Friend Sub Changed()
            If m_window IsNot Nothing Then m_window.Stale = True
        End Sub

        Friend Sub WindowClosed()
            m_window = Nothing
        End Sub

        Private Sub ApplyWindowState()
            If m_window Is Nothing Then Return
            Select Case m_state
                Case XlWindowState.xlMinimized : m_window.WindowState = FormWindowState.Minimized
                Case XlWindowState.xlMaximized : m_window.WindowState = FormWindowState.Maximized
                Case Else : m_window.WindowState = FormWindowState.Normal
            End Select
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly m_app As Application
        Friend ReadOnly List As New List(Of Workbook)
        Friend Active As Workbook

        Friend Sub New(app As Application)
            m_app = app
        End Sub

        ''' <summary>A new workbook with one empty sheet, named as a German Excel names it.</summary>
        Public Function Add() As Workbook
            Dim package As New ExcelPackage()
            package.Workbook.Worksheets.Add("Tabelle1")
            Return Register(package)
        End Function

        ''' <summary>A new workbook with the sheets, values and formats of the file (an .xlt opens as a copy, never saved back).</summary>
        Public Function Open(Filename As String) As Workbook
            Return Register(New ExcelPackage(New MemoryStream(File.ReadAllBytes(Filename))))
        End Function

        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Private Function Register(package As ExcelPackage) As Workbook
            Active = New Workbook(m_app, package)
            List.Add(Active)
            m_app.Changed()
            Return Active
        End Function
    End Class

End Namespace
