' Copies the yearly records of one HGT address in t_em_hgt to a new address name. The constructor
' keeps the data source and shows the source address in tbOrt. Button1 asks for confirmation and
' checks that the new name is filled in and not already used. It then selects the source rows in
' the chosen year range and inserts one copy per row. Any exception during the copy is caught and
' shown through LogHandler.
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL

Public Class FHgt_Copy
    ''' <summary>
    ''' Every query and insert in Button1_Click goes through this data source.
    ''' </summary>
    Dim m_ds As TORTERIODataSource

    Sub New(ByVal ds As TORTERIODataSource, ByVal HGTAdresse As String)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_ds = ds
        ' Button1_Click later reads the current text of tbOrt as the source address.
        tbOrt.Text = HGTAdresse
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Try
            Dim resp As MsgBoxResult = MsgBox("Wollen Sie die Daten wirklich kopieren?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If resp = MsgBoxResult.Yes Then
                ' An empty name or a name of only spaces is rejected.
                If tbNeuerOrt.Text.Trim = String.Empty Then
                    MsgBox("Bitte füllen Sie eine neue HGT-Adresse aus", MsgBoxStyle.Information)
                    Exit Sub
                End If

                ' Single quotes are doubled so that a name containing an apostrophe stays inside
                ' the SQL literal. The name is not trimmed here, so it is compared exactly as
                ' typed.
                Dim sql As String = String.Format("select * from t_em_hgt where adrhg='{0}'", tbNeuerOrt.Text.Replace("'", "''"))
                ' A row with this adrhg in any year blocks the copy, not only rows in the chosen
                ' year range.
                If m_ds.RunQuery(sql).Rows.Count <> 0 Then
                    MsgBox("Es gibt bereits eine Adresse mit dieser Bezeichnung (" & tbNeuerOrt.Text.ToString & ")")
                    Exit Sub
                End If

                ' Both year bounds are inclusive. If vonJahr exceeds bisJahr, nothing matches,
                ' nothing is inserted, and the user is told so.
                Dim sqlQuery As String = String.Format("select * from t_em_hgt where adrhg='{0}' and jahr >='{1}' and jahr <='{2}'", tbOrt.Text.Replace("'", "''"), CStr(vonJahr.Value), CStr(bisJahr.Value))
                Dim dt As DataTable = m_ds.RunQuery(sqlQuery)
                If dt.Rows.Count = 0 Then
                    MsgBox("Im gewählten Zeitraum wurden keine Daten gefunden. Es wurde nichts kopiert.", MsgBoxStyle.Information)
                    Exit Sub
                End If
                For Each dr As DataRow In dt.Rows
                    ' A fresh manager for each row means parameters from one row never mix with
                    ' the next.
                    Dim im As New InsertUpateManager(m_ds, "t_em_hgt")

                    ' ADRHG and ORT both get the new name, and the other columns are copied from
                    ' the source row.
                    im.AddDataParameter("ADRHG", tbNeuerOrt.Text.ToString)
                    im.AddDataParameter("SEEHÖHE", dr("seehöhe"))
                    im.AddDataParameter("ORT", tbNeuerOrt.Text.ToString)

                    im.AddDataParameter("HGT", dr("HGT"))
                    im.AddDataParameter("HTZ", dr("HTZ"))
                    im.AddDataParameter("JAHR", dr("Jahr"))
                    im.AddDataParameter("jan", dr("jan"))
                    im.AddDataParameter("feb", dr("feb"))
                    im.AddDataParameter("mar", dr("mar"))
                    im.AddDataParameter("apr", dr("apr"))
                    im.AddDataParameter("mai", dr("mai"))
                    im.AddDataParameter("jun", dr("jun"))
                    im.AddDataParameter("jul", dr("jul"))
                    im.AddDataParameter("aug", dr("aug"))
                    im.AddDataParameter("sep", dr("sep"))
                    im.AddDataParameter("okt", dr("okt"))
                    im.AddDataParameter("nov", dr("nov"))
                    im.AddDataParameter("dez", dr("dez"))
                    im.AddDataParameter("summe", dr("summe"))
                    im.AddDataParameter("Bundesland", dr("Bundesland"))
                    im.AddDataParameter("Bezirk", dr("Bezirk"))

                    ' This marks each inserted row as created by copying.
                    im.AddDataParameter("ExternalSource", "FromCopy")
                    ' If an insert throws, the loop stops and the exception goes to the Catch
                    ' below, so later rows are not inserted.
                    im.PerformInsert()
                Next
                MsgBox("Das Anlegen der neuen Adresse war erfolgreich.", vbInformation)

            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(FHgt_Copy), "Fehler beim Kopieren. " & vbNewLine & ex.Message, ex)
        End Try

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Closes the dialog without copying anything.
        Me.Close()
    End Sub


End Class
