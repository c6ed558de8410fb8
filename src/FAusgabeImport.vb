Imports System.Windows.Forms
Imports TORTERIO.XMLStructure
Imports DRARALIOSecure

Public Class FAusgabeImport
    Private m_datasource As TORTERIODataSource
    Private m_dt As DataTable
    Private m_secPolicy As DRARALIOSecurityPolicy
    Private m_msg As String = ""

    ''' <summary>
    ''' The form only displays msg in the read-only text box. The data source is stored but not
    ''' queried here.
    ''' </summary>
    Sub New(ds As TORTERIODataSource, msg As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_datasource = ds
        m_msg = msg
        Me.tbAusgabe.Text = m_msg
    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()

    End Sub


End Class
