' Shows the energy carriers from t_em_energie in a grid with a checkbox column and hands back the
' ticked IDs. On load, the columns are built first and the query result is bound to them. Save
' joins the ticked IDs into m_entid and closes with OK, which is the value callers read
' afterwards.
Imports TORTERIO.XMLStructure

Public Class FEnergietraegerAuflistung
    Dim m_ds As TORTERIODataSource
    Public m_entid As String

    Public Sub New(ds As TORTERIODataSource)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        ' Only the columns added in LoadStruktur appear, and each is mapped to a query field
        ' through its DataPropertyName.
        dgEnergietraeger.AutoGenerateColumns = False
    End Sub

    Private Sub FEnergietraegerAuflistung_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' The columns must exist before the DataSource is set in LoadDaten, or the name and
            ' ent_id fields would have no matching columns.
            LoadStruktur()
            LoadDaten()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadStruktur()
        Try

            ucStammdaten.AddTextboxColumnToDG(dgEnergietraeger, "colBezeichnung", "Energietraeger", "name", 50, 250, System.Windows.Forms.DataGridViewAutoSizeColumnsMode.None, False, True, "", System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgEnergietraeger, "colID", "ID", "ent_id", 10, 10, System.Windows.Forms.DataGridViewAutoSizeColumnsMode.None, True, False, "", System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft)
            Dim colChk As New DataGridViewCheckBoxColumn()
            colChk.Name = "colChk"
            colChk.HeaderText = ""
            ' With an empty DataPropertyName the checkbox stays unbound, so ticks live only in the
            ' grid cells and never reach the DataTable.
            colChk.DataPropertyName = ""
            dgEnergietraeger.Columns.Add(colChk)

            ucStammdaten.AddTextboxColumnToDG(dgEnergietraeger, "ColFill", "", "", 10, 10, System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill, True, True, "", System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadDaten()
        Try
            Dim sql As String = "select ent_id,name from t_em_energie order by name"
            Dim dt_Energie As DataTable = m_ds.RunQuery(sql)

            dgEnergietraeger.DataSource = dt_Energie
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Disabling Save stops a selection from being confirmed when no data was loaded.
            cmdSave.Enabled = False
        End Try
    End Sub

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            Dim entid As String = ""
            Dim dt_Energie As DataTable = CType(dgEnergietraeger.DataSource, DataTable)
            For Each dr As DataGridViewRow In dgEnergietraeger.Rows
                If dr.Cells("colChk").Value = True Then
                    entid = CStr(entid & (dr.Cells("colID").Value & ","))
                End If
            Next
            ' If IDs 3 and 7 are ticked, the loop builds "3,7,", which becomes "3,7"; with no
            ' ticks the result is an empty string.
            m_entid = entid.TrimEnd(","c)
            DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

End Class
