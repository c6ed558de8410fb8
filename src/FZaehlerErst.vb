''' <summary>
''' Lets the user enter an initial reading (menge) for each article of one meter id. The constructor
''' stores the data source and the id. Load builds the grid columns, queries the articles and binds
''' the resulting DataTable, which is also kept in m_dt for saving. cmdSave.Enabled serves as the
''' unsaved-changes flag: any cell edit sets it, and both load and a finished save clear it. Exit
''' refuses to close while the flag is set.
''' </summary>
Public Class FZaehlerErst
    Inherits UserControlEx
    Private m_ZaehlerId As Integer
    Private m_datasource As TORTERIO.XMLStructure.TORTERIODataSource
    Private m_dt As DataTable

    Public Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal ZaehlerId As Integer)

        ' Dieser Aufruf ist für die Designerunterstützung erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ZaehlerId = ZaehlerId
        m_datasource = ds
        ' Only the columns added in LoadStruktur are shown; otherwise every field returned by the
        ' query in LoadDaten would get its own column.
        dgErstzaehler.AutoGenerateColumns = False
    End Sub
    Private Sub FZaehlerErst_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadStruktur()
            LoadDaten()
            cmdSave.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
    Private Sub LoadStruktur()
        Try
            ucStammdaten.AddTextboxColumnToDG(dgErstzaehler, "colArtikelCode", "Artikelcode", "kurzname", 50, 150, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgErstzaehler, "colBezeichnung", "Artikelbezeichnung", "name", 10, 280, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgErstzaehler, "colMengeneinheit", "Mengeneinheit", "mengeneinheit", 50, 120, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ' Binds to the query alias zstand; DataTable column lookup ignores case, so zStand
            ' matches it. This is the one column whose eighth argument is False.
            ucStammdaten.AddTextboxColumnToDG(dgErstzaehler, "colZstand", "Erstzählerstand", "zStand", 50, 120, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgErstzaehler, "colArtikelID", "artikelid", "artikel_id", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub LoadDaten()
        Try
            Dim sql As String

            ' The left join keeps articles that have no stored reading yet; for those rows zstand
            ' is DBNull.
            sql = "select a.*,b.menge  as zstand from Q_ZD_ARTIKEL a left join T_EM_ZAEHLER_STAND b on a.zaehler_id = b.zaehler_id  and b.artikel_id = a.artikel_id " & vbCrLf
            sql &= " where a.zaehler_id = " & m_ZaehlerId
            Dim tmpDt As DataTable = m_datasource.RunQuery(sql)
            dgErstzaehler.DataSource = tmpDt
            m_dt = tmpDt
            ' The heading takes zaehler_name from the first row. An empty result throws here and
            ' ends in the error message below.
            lbUeberschrift.Text = "Zähler-Erststand-Zuweisen für " & tmpDt.Rows(0).Item("zaehler_name").ToString

        Catch ex As Exception
            MsgBox("Fehler beim Laden der Daten", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            dgErstzaehler.EndEdit()
            ' Pushes pending grid edits into the DataRows so that their RowState reads Modified;
            ' otherwise the last cell being edited would not be saved.
            dgErstzaehler.BindingContext(m_dt).EndCurrentEdit()
            ' Only rows in the Modified state are written; rows in any other state are skipped.
            For Each row As DataRow In m_dt.Rows
                Select Case row.RowState
                    Case DataRowState.Modified
                        ' Pads to two digits, so month 3 becomes 03. Year, month and day then form
                        ' an eight-digit yyyyMMdd string.
                        Dim month As String = New String("0"c, (2 - Now.Month.ToString.Length)) & Now.Month.ToString
                        Dim day As String = New String("0"c, (2 - Now.Day.ToString.Length)) & Now.Day.ToString
                        Dim today As String = Now.Year.ToString & month & day
                        ' Checks whether a stored reading exists for this meter and article, which
                        ' decides between update and insert.
                        Dim sql As String = "select zaehler_id from t_em_zaehler_stand where zaehler_id=" & m_ZaehlerId & " and artikel_id=" & row.Item("artikel_id")
                        Dim rows As Integer = m_datasource.RunQuery(sql).Rows.Count

                        If rows > 0 Then
                            sql = "update t_em_zaehler_stand set menge=@menge, datum='" & today & "' where zaehler_id=" & m_ZaehlerId & " and artikel_id=" & row.Item("artikel_id")
                        Else
                            sql = "insert into t_em_zaehler_stand(artikel_id,zaehler_id,menge,datum) values(" & row.Item("artikel_id") & "," & m_ZaehlerId & ",@menge," & today & ")"
                        End If

                        ' The reading goes in as a parameter, while artikel_id, the meter id and
                        ' the date are written into the SQL text.
                        Dim p As System.Data.Common.DbParameter = m_datasource.GetNewParameter("@menge", row.Item("Zstand"))
                        m_datasource.ExcecuteNonQuery(sql, {p})
                End Select
            Next

            cmdSave.Enabled = False
        Catch ex As Exception
            MsgBox("Fehler beim Speichern der Daten", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdExit_Click(sender As System.Object, e As System.EventArgs) Handles cmdExit.Click
        ' Closing is only allowed when no edits are pending since the last load or save.
        If cmdSave.Enabled = False Then
            Me.Close()
        Else
            MsgBox("Daten wurden noch nicht gespeichert.", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub dgErstzaehler_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgErstzaehler.CellValueChanged
        Try
            cmdSave.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
End Class
