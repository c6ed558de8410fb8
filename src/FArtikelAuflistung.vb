' Shows every article with its tariff group in a grid and lets the user tick rows; on save the
' ticked article IDs are returned as a comma-separated string. Load builds the grid columns first
' and then binds the query result to them. cmdSave_Click fills m_artikelId and closes with OK,
' while cmdExit_Click closes with Cancel, so callers should read m_artikelId only after an OK
' result.
Imports TORTERIO.XMLStructure

Public Class FArtikelAuflistung

    Private m_ds As TORTERIODataSource

    Public m_artikelId As String


    Public Sub New(ds As TORTERIODataSource)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        ' With this off, binding the DataTable adds no columns of its own, so only the columns
        ' defined in LoadStruktur appear.
        Me.dgArtikel.AutoGenerateColumns = False

    End Sub

    Private Sub FArtikelAuflistung_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The columns must exist before LoadDaten binds data, because their DataPropertyName
            ' values pick the query fields they show.
            LoadStruktur()
            LoadDaten()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub LoadStruktur()


        Try

            ucStammdaten.AddTextboxColumnToDG(dgArtikel, "colArtikelgruppe", "Gruppe", "tarifgruppe", 50, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgArtikel, "colArtikel", "Artikel", "name", 50, 250, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgArtikel, "colArtikelkurz", "Kurzbez.", "kurzname", 50, 150, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ' cmdSave_Click reads this ID column for each ticked row to build the result.
            ucStammdaten.AddTextboxColumnToDG(dgArtikel, "colAutoID", "ID", "Artikel_id", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)

            Dim ChkColumn As New DataGridViewCheckBoxColumn()
            ChkColumn.Name = "colChk"
            ChkColumn.HeaderText = ""
            ' An empty DataPropertyName leaves the checkbox unbound, so ticks live only in the
            ' grid.
            ChkColumn.DataPropertyName = ""

            dgArtikel.Columns.Add(ChkColumn)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub LoadDaten()

        Try
            ' The left join keeps articles that have no matching tariff group, and their group
            ' cell stays empty.
            Dim strSQL As String = "select artikel_id,name,kurzname,tarifgruppe from t_em_artikel left join t_em_tarif_gruppe on t_em_tarif_gruppe.tgru_id=t_em_artikel.gruppe order by tarifgruppe,name"

            Dim dt As DataTable = m_ds.RunQuery(strSQL)
            dgArtikel.DataSource = dt

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Try

            Dim strArtikelId As String = ""

            Dim dt As DataTable = dgArtikel.DataSource

            For Each Riw As DataGridViewRow In dgArtikel.Rows


                ' An untouched checkbox cell holds Nothing, which is not equal to True, so that
                ' row is skipped.
                If Riw.Cells("colChk").Value = True Then
                    strArtikelId = strArtikelId & Riw.Cells("colautoID").Value & ","
                End If

            Next

            ' Ticked IDs 3 and 7 give "3,7,", which trims to "3,7". With nothing ticked the result
            ' is "".
            m_artikelId = strArtikelId.TrimEnd(",")

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception

        End Try
    End Sub
End Class
