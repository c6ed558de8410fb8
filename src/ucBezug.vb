' A user control that shows every row of T_EM_BEZGR in dgBezug, together with how many
' T_EM_ZUW_BEZGR_EBB rows reference each one. On Load, the control queries the data source passed
' to the constructor, then sets its buttons from a security policy. Errors are shown in a message
' box rather than thrown.
Imports TORTERIO.XMLStructure

Public Class ucBezug
    Dim m_ID As Integer
    Private m_datasource As TORTERIODataSource
    Dim m_dt As DataTable
    Private m_secPolicy As DRARALIOSecurityPolicy


    Sub New(ds As TORTERIODataSource, ID As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' The policy must be set here, before Load, because Berechtigung reads it.
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_datasource = ds
        m_ID = ID
    End Sub

    Private Sub ucBezug_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            dgBezug.AutoGenerateColumns = False
            loaddg()
            Berechtigung()
            ' This runs after Berechtigung, so Save always starts disabled, even with write
            ' permission; only cmdAdd reflects the policy.
            cmdSave.Enabled = False

        Catch ex As Exception
            MsgBox("Fehler beim Laden." & ex.Message)
        End Try
    End Sub
    Private Sub Berechtigung()
        Try
            cmdSave.Enabled = m_secPolicy.AllowWrite
            cmdAdd.Enabled = m_secPolicy.AllowWrite
        Catch ex As Exception
            MsgBox("Fehler bei Berechtigung." & ex.Message)
        End Try
    End Sub
    Private Sub loaddg()
        Try
            Dim StrErstelleView As String = "SELECT distinct T_EM_BEZGR.bezgr_id,T_EM_BEZGR.bezgr, bezgrname, " _
                                  & "(SELECT count(bezgr_id) FROM T_EM_ZUW_BEZGR_EBB where T_EM_BEZGR.bezgr_id = T_EM_ZUW_BEZGR_EBB.bezgr_id) as cnt "
            StrErstelleView = StrErstelleView & " FROM T_EM_BEZGR ORDER BY T_EM_BEZGR.BEZGR "


            m_datasource.OpenConnection()
            m_dt = m_datasource.RunQuery(StrErstelleView)
            dgBezug.DataSource = m_dt
        Catch ex As Exception
            MsgBox("Fehler beim Laden." & ex.Message)
        Finally
            ' Runs on both success and failure, so a connection opened before a failing query is
            ' still closed.
            m_datasource.CloseConnection()
        End Try
    End Sub


End Class
