' Filters the master data grid by text typed into a placeholder-style box, checks field entries
' for forbidden characters, and opens the price model copy dialog and the document window.
' FillList rebuilds the grid from the shared table m_dt through a DataView whose row filter comes
' from the filter text. txtFilter_Enter and txtFilter_Leave swap the placeholder in and out, so
' FillList can treat the placeholder like an empty filter. The Save button's enabled state is
' mirrored into the flag DarfgewechseltWerden.
Imports TORTERIO.RKVView.CommonUIControls.Tools
Imports TORTERIO.XMLStructure
Imports DRARALIOSecure
Imports TORTERIO.BLL.DRARALIO
Imports DOX
Imports TORTERIO.RKVView
Imports TORTERIO.RKVView.PlugIn
Imports TORTERIO.XMLStructure.objects
Imports TORTERIO.XMLStructure.objects._object

Partial Public Class ucStammdaten
    Inherits System.Windows.Forms.UserControl

#Region "Methoden"
    ''' <summary>
    ''' On focus, the placeholder text is removed. Otherwise the text turns black when there is text
    ''' and gray when the box is empty.
    ''' </summary>
    Private Sub txtFilter_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.Enter
        If Me.txtFilter.Text = My.Resources.strFilterBox Then
            Me.txtFilter.ForeColor = System.Drawing.Color.Gray
            Me.txtFilter.SelectionStart = 1
            Me.txtFilter.SelectionLength = 0
            Me.txtFilter.Text = ""
        Else
            Me.txtFilter.ForeColor = IIf(Me.txtFilter.Text.Length > 0, System.Drawing.Color.Black, System.Drawing.Color.Gray)
        End If
    End Sub

    ''' <summary>
    ''' Restoring the placeholder when the box is empty lets the Enter handler recognise it the next
    ''' time the box gets focus.
    ''' </summary>
    Private Sub txtFilter_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.Leave
        Me.txtFilter.ForeColor = System.Drawing.Color.Gray
        Me.txtFilter.BackColor = System.Drawing.Color.White
        If (Me.txtFilter.Text.Length = 0) Then Me.txtFilter.Text = My.Resources.strFilterBox
    End Sub

    ''' <summary>
    ''' Builds a row filter that joins one condition per column with OR. String columns get a Like
    ''' '*text*' match with single quotes doubled. DateTime columns are skipped. Other columns get
    ''' an equality test only when the filter is numeric, with the comma turned into a dot. Example:
    ''' with columns Name (String) and Nr (Int32), filter "12" gives "Name Like '*12*' OR Nr =12 ".
    ''' </summary>
    Private Sub FillList(Optional ByVal Filter As String = "")
        Try
            If (Filter <> String.Empty AndAlso Filter <> "Suchtext hier eingeben...") Then
                Dim m_filter As String = ""
                Dim col As System.Data.DataColumn
                If (Me.m_dt IsNot Nothing) Then
                    For Each col In Me.m_dt.Columns
                        If (col.DataType.FullName = GetType(String).FullName) Then
                            m_filter = m_filter & col.ColumnName & " Like '*" & Filter.Replace("'", "''") & "*' OR "
                        ElseIf (col.DataType.FullName = GetType(DateTime).FullName) Then

                        Else
                            If (IsNumeric(Filter)) Then
                                m_filter = m_filter & col.ColumnName & " =" & Filter.Replace(",", ".") & " OR "
                            End If
                        End If
                    Next col
                    If (m_filter <> String.Empty AndAlso Me.m_dt IsNot Nothing) Then
                        ' Cuts off the trailing "OR " and keeps the space before it, which the
                        ' filter expression accepts.
                        m_filter = m_filter.Substring(0, m_filter.Length - 3)
                        Dim dv As New DataView(Me.m_dt, m_filter, "", DataViewRowState.CurrentRows)
                        DataGridViewServiceProvider.Fill(Me.dgStamm, dv)
                        Me.lbFilter.Text = "Anzahl: " & dv.Count
                    Else
                        ' No column produced a condition, for example non-numeric text with no
                        ' string columns. An empty clone keeps the grid's columns but shows no
                        ' rows.
                        DataGridViewServiceProvider.Fill(Me.dgStamm, New DataView(Me.m_dt.Clone(), "", "", DataViewRowState.CurrentRows))
                        Me.lbFilter.Text = "keine Daten gefunden!"
                    End If
                End If
            Else
                ' An empty filter or the placeholder text shows every current row together with
                ' the total count.
                DataGridViewServiceProvider.Fill(Me.dgStamm, New DataView(Me.m_dt, "", "", DataViewRowState.CurrentRows))
                Me.lbFilter.Text = "Anzahl: " & Me.m_dt.Rows.Count

            End If
            Dim m_dv As DataView = Me.dgStamm.DataSource
        Catch ex As Exception
            MsgBox("Fehler beim befüllen. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False and warns, naming tbFeld in the message, when el contains an apostrophe or a
    ''' hash. Both tests are always evaluated because Or does not short-circuit.
    ''' </summary>
    Public Shared Function TextboxEintrag(ByVal el As String, ByVal tbFeld As String) As Boolean   ' Für Stammdätenänderung
        If el.Contains("'") Or el.Contains("#") = True Then
            MsgBox(tbFeld & " darf keine Sonderzeichen beinhalten!", MsgBoxStyle.Exclamation)
            TextboxEintrag = False
            Exit Function
        End If
        TextboxEintrag = True
    End Function
#End Region

    ''' <summary>
    ''' While Save is enabled the flag is False, and when Save is disabled it is True.
    ''' </summary>
    Private Sub cmdSave_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.EnabledChanged
        If Me.cmdSave.Enabled Then
            DarfgewechseltWerden = False
        Else
            DarfgewechseltWerden = True
        End If
    End Sub

    ''' <summary>
    ''' The copy dialog gets the current data source and group id. The grid is reloaded after the
    ''' dialog closes, whatever its result.
    ''' </summary>
    Private Sub cmdPreisModellkopieren_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPreisModellkopieren.Click
        Using fpk As New FPreismodellKopieren(Me.m_datasource, Me.m_grpid) With {.StartPosition = FormStartPosition.CenterParent}
            fpk.ShowDialog()
        End Using
        LoadDG()
    End Sub

    ''' <summary>
    ''' Copies the four document server settings onto the form before showing it modally and
    ''' disposes it afterwards. Errors are logged, not rethrown. Clearing tFdoc affects only the
    ''' local ByVal parameter.
    ''' </summary>
    Private Sub LoadDokumentenfenster(tFdoc As FDoc)
        Try
            With tFdoc
                .DocServerPath = DocServerLib.DocServer.SettingDocServerPath
                .DocServerVerifyPath = DocServerLib.DocServer.SettingDocServerVerifyPath
                .DocServerTimeOut = DocServerLib.DocServer.SettingDocServerTimeOut
                .DocServerUse = DocServerLib.DocServer.SettingUseDocServer
                .ShowDialog()
                .Dispose()
            End With
            tFdoc = Nothing
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucStammdaten), "Fehler beim Laden " & ex.Message, ex)
        End Try
    End Sub

    Public Delegate Sub DataModifiedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

End Class
