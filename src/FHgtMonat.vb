''' <summary>
''' Shows and edits twelve monthly values stored in t_em_hgt for one address and one year, both
''' passed to the constructor. The load handler reads the matching row into the month text boxes.
''' Any later edit enables the save buttons, but only if the security policy allows writing. Saving
''' writes all twelve values back with one UPDATE keyed on the same address and year. Both the load
''' and the save disable the save buttons again, and closing after a save depends on that state.
''' </summary>
Public Class FHgtMonat
    Private m_ID As Integer
    Private m_datasource As TORTERIO.XMLStructure.TORTERIODataSource

    Private m_secPolicy As DRARALIOSecurityPolicy

    Private m_jahr As Integer
    Private m_adresse As String
    Public Sub New(ds As TORTERIO.XMLStructure.TORTERIODataSource, id As Integer, Adresse As String, jahr As Integer)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_datasource = ds
        m_jahr = jahr
        m_ID = id
        m_adresse = Adresse
        ' The policy is read once here. Its AllowWrite flag later decides whether edits can enable
        ' saving.
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")

    End Sub

    Private Sub FHgtMonat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            lbOrt.Text = m_adresse
            lbJahr.Text = m_jahr
            Dim strSQL As String

            ' Single quotes in the address are doubled so the string literal stays valid, so a'b
            ' becomes a''b. Only the first matching row is used.
            strSQL = "select * from t_em_hgt where ADRHG='" & Replace(m_adresse, "'", "''") & "' and jahr='" & m_jahr & "'"

            Dim dt As DataTable
            dt = m_datasource.RunQuery(strSQL)
            If dt.Rows.Count > 0 Then
                Dim drow As DataRow
                drow = dt.Rows(0)

                ' The row is copied into the form only when jan is not null. For the other months,
                ' a null value becomes an empty text box through ToString.
                If Not IsDBNull(drow("jan")) Then
                    tbJan.Text = drow("jan")
                    tbFeb.Text = drow("feb").ToString()
                    tbMar.Text = drow("mar").ToString()
                    tbApril.Text = drow("apr").ToString()
                    tbMai.Text = drow("mai").ToString()
                    tbJuni.Text = drow("jun").ToString()
                    tbJuli.Text = drow("jul").ToString()
                    tbAugust.Text = drow("aug").ToString()
                    tbSeptember.Text = drow("sep").ToString()
                    tbOktober.Text = drow("okt").ToString()
                    tbNovember.Text = drow("nov").ToString()
                    tbDezember.Text = drow("dez").ToString()
                End If
            End If

            ' Filling the text boxes above fires their TextChanged handler, which enables saving.
            ' Disabling the buttons here makes an unchanged form start with saving off.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False

        Catch ex As Exception
            MsgBox("Fehler beim Laden." & ex.Message)
        End Try
    End Sub
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        speichern()
    End Sub

    Private Sub cmdAbschliessen_Click(sender As Object, e As EventArgs) Handles cmdAbschliessen.Click
        ' Saves, then closes the dialog if saving succeeded.
        speichern()
        ' speichern disables this button only after the update has run. If saving fails, the
        ' button stays enabled and the form stays open.
        If Not cmdAbschliessen.Enabled Then
            Me.Close()
        End If
    End Sub
    Private Sub speichern()
        Try
            Dim Jan As Double = 0.0
            Dim Feb As Double = 0.0
            Dim Mar As Double = 0.0
            Dim Apr As Double = 0.0
            Dim Mai As Double = 0.0
            Dim Jun As Double = 0.0
            Dim Jul As Double = 0.0
            Dim Aug As Double = 0.0
            Dim Sep As Double = 0.0
            Dim okt As Double = 0.0
            Dim nov As Double = 0.0
            Dim dez As Double = 0.0

            ' An empty box is saved as 0. Text that CDbl cannot convert with the current culture
            ' throws, which skips the update and leaves the buttons enabled.
            If tbJan.Text <> String.Empty Then
                Jan = CDbl(tbJan.Text)
            End If
            If tbFeb.Text <> String.Empty Then
                Feb = CDbl(tbFeb.Text)
            End If
            If tbMar.Text <> String.Empty Then
                Mar = CDbl(tbMar.Text)
            End If
            If tbApril.Text <> String.Empty Then
                Apr = CDbl(tbApril.Text)
            End If
            If tbMai.Text <> String.Empty Then
                Mai = CDbl(tbMai.Text)
            End If
            If tbJuni.Text <> String.Empty Then
                Jun = CDbl(tbJuni.Text)
            End If
            If tbJuli.Text <> String.Empty Then
                Jul = CDbl(tbJuli.Text)
            End If
            If tbAugust.Text <> String.Empty Then
                Aug = CDbl(tbAugust.Text)
            End If
            If tbSeptember.Text <> String.Empty Then
                Sep = CDbl(tbSeptember.Text)
            End If
            If tbOktober.Text <> String.Empty Then
                okt = CDbl(tbOktober.Text)
            End If
            If tbNovember.Text <> String.Empty Then
                nov = CDbl(tbNovember.Text)
            End If
            If tbDezember.Text <> String.Empty Then
                dez = CDbl(tbDezember.Text)
            End If

            Dim strSQL As String
            ' ToString follows the current culture, so a German setting gives 3,5. Replacing the
            ' comma gives 3.5, which is the decimal form the SQL text needs.
            strSQL = "update t_em_hgt set jan=" & Jan.ToString.Replace(",", ".") & ", feb=" & Feb.ToString.Replace(",", ".") & ",mar=" & Mar.ToString.Replace(",", ".") & ",apr=" & Apr.ToString.Replace(",", ".") & vbCrLf
            strSQL = strSQL & ",mai=" & Mai.ToString.Replace(",", ".") & ",jun=" & Jun.ToString.Replace(",", ".") & ",jul=" & Jul.ToString.Replace(",", ".") & vbCrLf
            strSQL = strSQL & ",aug=" & Aug.ToString.Replace(",", ".") & ",sep=" & Sep.ToString.Replace(",", ".") & ",okt=" & okt.ToString.Replace(",", ".") & vbCrLf
            strSQL = strSQL & ",Nov=" & nov.ToString.Replace(",", ".") & ",dez=" & dez.ToString.Replace(",", ".") & " where ADRHG='" & Replace(m_adresse, "'", "''") & "' and jahr=" & m_jahr
            m_datasource.ExcecuteNonQuery(strSQL)
            ' Turning the buttons off marks the form as saved. The close in cmdAbschliessen_Click
            ' checks exactly this state.
            cmdSave.Enabled = False
            cmdAbschliessen.Enabled = False


        Catch ex As Exception
            MsgBox("Fehler beim Speichern." & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves all twelve month boxes, so any edit to any month runs the same enabling
    ''' logic.
    ''' </summary>
    Private Sub tbJuni_TextChanged(sender As Object, e As EventArgs) Handles tbApril.TextChanged, tbAugust.TextChanged, tbDezember.TextChanged, tbFeb.TextChanged, tbJan.TextChanged, tbJuli.TextChanged, tbJuni.TextChanged, tbMai.TextChanged, tbMar.TextChanged, tbNovember.TextChanged, tbOktober.TextChanged, tbSeptember.TextChanged
        cmdCopyHGT.Enabled = True
        ' Without write permission the save buttons stay disabled, and the edited values can only
        ' be discarded.
        If m_secPolicy.AllowWrite Then
            cmdSave.Enabled = True
            cmdAbschliessen.Enabled = True

            If m_secPolicy.GroupLevel = 100 Then
                cmdCopyHGT.Enabled = True
            End If
        End If

    End Sub

    Private Sub cmdCopyHGT_Click(sender As Object, e As EventArgs) Handles cmdCopyHGT.Click
        ' The copy dialog gets the same data source and address but not the year.
        Dim frmMonatHGT = New FHgt_Copy(m_datasource, m_adresse)

        frmMonatHGT.Text = "HGT kopieren"

        ' Mittig auf dem Parent
        frmMonatHGT.StartPosition = FormStartPosition.CenterParent

        ' Fenster aufrufen
        frmMonatHGT.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' explicitly.
        frmMonatHGT.Dispose()
    End Sub
End Class
