' Edits one contract row of t_em_vertrag, picked by the id given to the constructor. On load the
' row fills the text boxes, its three dates are reformatted to dd-MM-yyyy, and the supplier
' combobox is filled from T_EM_VERSORGER with the row's supplier selected. The date pickers write
' formatted text into the date boxes, and Delete or Backspace empties them. Saving writes every
' field back with one update and sets DialogResult to OK only if that succeeds.
Imports TORTERIO.XMLStructure

Public Class FVertrag
    ''' <summary>
    ''' Key of the edited row, concatenated into the where clause of both the select and the update.
    ''' </summary>
    Private m_ID As Integer
    Private m_datasource As TORTERIODataSource
    Private m_dt As DataTable

    Public Sub New(ByVal ds As TORTERIODataSource, ByVal id As Integer)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_datasource = ds
        m_ID = id

    End Sub

    ''' <summary>
    ''' Exceptions are swallowed here; loadDaten already reports its own errors.
    ''' </summary>
    Private Sub FVertrag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            loadDaten()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub loadDaten()
        Try
            Dim sqlStr As String = "select * from t_em_vertrag where vertrags_id =" & m_ID
            ' Rows(0) throws when no row matches the id; the catch below then shows the message
            ' and the boxes stay empty.
            Dim dr As DataRow = m_datasource.RunQuery(sqlStr).Rows(0)
            tbVNr.Text = dr("vertrags_nr").ToString
            tbVBez.Text = dr("vert_name").ToString
            tbVText.Text = dr("vert_text").ToString
            ' Each date passes through DateFromDB, so an empty or unparseable database value shows
            ' as an empty box rather than failing the load.
            tbVBeginn.Text = DateFromDB(dr("vert_beginn").ToString, FVertrag.DateTimeFormatStr)
            tbVEnde.Text = DateFromDB(dr("vert_ende").ToString, FVertrag.DateTimeFormatStr)
            tbVAbschluss.Text = DateFromDB(dr("vert_datum").ToString, FVertrag.DateTimeFormatStr)

            ' The combobox is bound before SelectedValue is assigned, so the supplier id can be
            ' matched against the bound items.
            loadVersorger()
            ' A DBNull supplier converts to an empty string, so the combobox keeps its default
            ' selection.
            If dr("versorger_id").ToString <> String.Empty Then
                cbVersorger.SelectedValue = dr("versorger_id")
            End If

        Catch ex As Exception
            MsgBox("Fehler beim laden der Daten", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub loadVersorger()
        Try
            Dim sqlStr As String = " SELECT versorger_id,name  FROM T_EM_VERSORGER order by name"
            ' ValueMember and DisplayMember are set before DataSource so the binding uses these
            ' columns from the start.
            cbVersorger.ValueMember = "versorger_id"
            cbVersorger.DisplayMember = "name"
            cbVersorger.DataSource = m_datasource.RunQuery(sqlStr)
        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Combobox", MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Try
            ' If the connection cannot be opened, nothing is saved and the dialog stays open
            ' without a message.
            If m_datasource.OpenConnection() Then
                Dim command As Common.DbCommand = Nothing
                Try
                    command = m_datasource.Connection.CreateCommand
                    Dim sql As String = "update t_em_vertrag set vertrags_nr=@vertNr,vert_name=@vertName" & _
                        ",vert_text=@vertText,versorger_id=@versorgerId" & _
                        ", vert_beginn=@vertBeginn,vert_ende=@vertEnde,vert_datum=@vertDatum where vertrags_id =" & m_ID
                    command.CommandText = sql
                    command.Parameters.Add(m_datasource.GetNewParameter("vertNr", tbVNr.Text))
                    command.Parameters.Add(m_datasource.GetNewParameter("vertName", tbVBez.Text))
                    command.Parameters.Add(m_datasource.GetNewParameter("vertText", tbVText.Text))
                    command.Parameters.Add(m_datasource.GetNewParameter("versorgerId", cbVersorger.SelectedValue))
                    ' Dates are passed as the box text, in the dd-MM-yyyy form the pickers and
                    ' DateFromDB produce.
                    command.Parameters.Add(m_datasource.GetNewParameter("vertBeginn", tbVBeginn.Text))
                    command.Parameters.Add(m_datasource.GetNewParameter("vertEnde", tbVEnde.Text))
                    command.Parameters.Add(m_datasource.GetNewParameter("vertDatum", tbVAbschluss.Text))
                    command.ExecuteNonQuery()
                Finally
                    If command IsNot Nothing Then command.Dispose()
                    m_datasource.CloseConnection()
                End Try
                ' For a form shown with ShowDialog, setting DialogResult closes it and returns OK
                ' to the caller.
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Speichern des Datensatzes", MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shared by loading, the date pickers and saving, so all date text on this form uses the same
    ''' day-month-year layout.
    ''' </summary>
    Public Const DateTimeFormatStr As String = "dd-MM-yyyy"

    Private Sub dtp1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp1.ValueChanged
        tbVBeginn.Text = dtp1.Value.ToString(FVertrag.DateTimeFormatStr)
    End Sub

    Private Sub dtp2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp2.ValueChanged
        tbVEnde.Text = dtp2.Value.ToString(FVertrag.DateTimeFormatStr)
    End Sub

    Private Sub dtp3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp3.ValueChanged
        tbVAbschluss.Text = dtp3.Value.ToString(FVertrag.DateTimeFormatStr)
    End Sub

    Private Sub tbVBeginn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbVBeginn.KeyDown

        ' KeyData includes modifiers, so only the plain keys match; Shift+Delete, for example,
        ' leaves the box unchanged.
        If e.KeyData = Keys.Delete OrElse e.KeyData = Keys.Back Then
            Try
                tbVBeginn.Text = String.Empty
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub tbVEnde_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbVEnde.KeyDown

        If e.KeyData = Keys.Delete OrElse e.KeyData = Keys.Back Then
            Try
                tbVEnde.Text = String.Empty
            Catch ex As Exception

            End Try

        End If
    End Sub

    Private Sub tbVAbschluss_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbVAbschluss.KeyDown
        If e.KeyData = Keys.Delete OrElse e.KeyData = Keys.Back Then
            Try
                tbVAbschluss.Text = String.Empty
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Line breaks are removed, the text is parsed with the current culture's date rules and
    ''' reformatted with NFormat. For example, with the format dd-MM-yyyy, a value the current
    ''' culture reads as 31 December 2020 becomes "31-12-2020". Empty or unparseable input returns
    ''' an empty string instead of throwing.
    ''' </summary>
    Public Function DateFromDB(ByVal ndate As String, ByVal NFormat As String) As String

        ndate = ndate.Replace(vbCrLf, "")
        If ndate <> String.Empty Then
            Try
                Dim dtinfo As Globalization.DateTimeFormatInfo = Globalization.DateTimeFormatInfo.CurrentInfo
                Return Convert.ToDateTime(ndate, dtinfo).ToString(NFormat)
            Catch ex As Exception
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function


End Class
