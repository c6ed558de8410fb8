' Shared helpers and button handlers for the report form. The year helpers turn a year into a
' worksheet column number or letter. The progress helpers write status text and lists of ids into
' an FProgress window. The lookup buttons query the form's m_datasource and show the result in
' labels, and the import buttons pass that same data source to Importfunktionen. Abgleich first
' calls RueckschreibenDerEbbIDS and then copies Wirtschaftskoerper names from t_liegenschaft into
' EBB rows and EBB types, in two passes that run one after the other.
Imports TORTERIO.XMLStructure

Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region "Prozeduren und Methoden"

    ''' <summary>
    ''' Doubles each single quote so the value stays inside a quoted SQL literal, e.g. Haus 'A'
    ''' becomes Haus ''A''. Convert.ToString turns Nothing or DBNull into an empty string, so the
    ''' result is never Nothing.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Column equals year minus 1992, e.g. 2010 gives 18 and 1994 gives 2. Each branch parses the
    ''' text again with CDbl, so "2010,0" and "2010" both match under a culture that uses a comma
    ''' for decimals.
    ''' </summary>
    Public Shared Function GetColumnNumber(ByVal tjahr As String) As Integer
        Try
            If CDbl(tjahr) = 1994 Then
                Return 2
            ElseIf CDbl(tjahr) = 1995 Then
                Return 3
            ElseIf CDbl(tjahr) = 1996 Then
                Return 4
            ElseIf CDbl(tjahr) = 1997 Then
                Return 5
            ElseIf CDbl(tjahr) = 1998 Then
                Return 6
            ElseIf CDbl(tjahr) = 1999 Then
                Return 7
            ElseIf CDbl(tjahr) = 2000 Then
                Return 8
            ElseIf CDbl(tjahr) = 2001 Then
                Return 9
            ElseIf CDbl(tjahr) = 2002 Then
                Return 10
            ElseIf CDbl(tjahr) = 2003 Then
                Return 11
            ElseIf CDbl(tjahr) = 2004 Then
                Return 12
            ElseIf CDbl(tjahr) = 2005 Then
                Return 13
            ElseIf CDbl(tjahr) = 2006 Then
                Return 14
            ElseIf CDbl(tjahr) = 2007 Then
                Return 15
            ElseIf CDbl(tjahr) = 2008 Then
                Return 16
            ElseIf CDbl(tjahr) = 2009 Then
                Return 17
            ElseIf CDbl(tjahr) = 2010 Then
                Return 18
            ElseIf CDbl(tjahr) = 2011 Then
                Return 19
            ElseIf CDbl(tjahr) = 2012 Then
                Return 20
            ElseIf CDbl(tjahr) = 2013 Then
                Return 21
            ElseIf CDbl(tjahr) = 2014 Then
                Return 22
            ElseIf CDbl(tjahr) = 2015 Then
                Return 23
            ElseIf CDbl(tjahr) = 2016 Then
                Return 24
            ElseIf CDbl(tjahr) = 2017 Then
                Return 25
            ElseIf CDbl(tjahr) = 2018 Then
                Return 26
            ElseIf CDbl(tjahr) = 2019 Then
                Return 27
            ElseIf CDbl(tjahr) = 2020 Then
                Return 28
            ElseIf CDbl(tjahr) = 2021 Then
                Return 29
            ElseIf CDbl(tjahr) = 2022 Then
                Return 30
            ElseIf CDbl(tjahr) = 2023 Then
                Return 31
            ElseIf CDbl(tjahr) = 2024 Then
                Return 32
            End If
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
        End Try
        ' Return Nothing from an Integer function yields 0, so years outside 1994 to 2024 and
        ' unreadable input both give column 0.
        Return Nothing
    End Function

    ''' <summary>
    ''' Letters follow the same layout as GetColumnNumber, column 2 being "B". For example 2019
    ''' gives "AA", column 27. The list ends at 2024, so every other year gives an empty
    ''' string.
    ''' </summary>
    Public Shared Function GetColumnName(ByVal tjahr As String) As String
        Try
            If CDbl(tjahr) = 1994 Then
                Return "B"
            ElseIf CDbl(tjahr) = 1995 Then
                Return "C"
            ElseIf CDbl(tjahr) = 1996 Then
                Return "D"
            ElseIf CDbl(tjahr) = 1997 Then
                Return "E"
            ElseIf CDbl(tjahr) = 1998 Then
                Return "F"
            ElseIf CDbl(tjahr) = 1999 Then
                Return "G"
            ElseIf CDbl(tjahr) = 2000 Then
                Return "H"
            ElseIf CDbl(tjahr) = 2001 Then
                Return "I"
            ElseIf CDbl(tjahr) = 2002 Then
                Return "J"
            ElseIf CDbl(tjahr) = 2003 Then
                Return "K"
            ElseIf CDbl(tjahr) = 2004 Then
                Return "L"
            ElseIf CDbl(tjahr) = 2005 Then
                Return "M"
            ElseIf CDbl(tjahr) = 2006 Then
                Return "N"
            ElseIf CDbl(tjahr) = 2007 Then
                Return "O"
            ElseIf CDbl(tjahr) = 2008 Then
                Return "P"
            ElseIf CDbl(tjahr) = 2009 Then
                Return "Q"
            ElseIf CDbl(tjahr) = 2010 Then
                Return "R"
            ElseIf CDbl(tjahr) = 2011 Then
                Return "S"
            ElseIf CDbl(tjahr) = 2012 Then
                Return "T"
            ElseIf CDbl(tjahr) = 2013 Then
                Return "U"
            ElseIf CDbl(tjahr) = 2014 Then
                Return "V"
            ElseIf CDbl(tjahr) = 2015 Then
                Return "W"
            ElseIf CDbl(tjahr) = 2016 Then
                Return "X"
            ElseIf CDbl(tjahr) = 2017 Then
                Return "Y"
            ElseIf CDbl(tjahr) = 2018 Then
                Return "Z"
            ElseIf CDbl(tjahr) = 2019 Then
                Return "AA"
            ElseIf CDbl(tjahr) = 2020 Then
                Return "AB"
            ElseIf CDbl(tjahr) = 2021 Then
                Return "AC"
            ElseIf CDbl(tjahr) = 2022 Then
                Return "AD"
            ElseIf CDbl(tjahr) = 2023 Then
                Return "AE"
            ElseIf CDbl(tjahr) = 2024 Then
                Return "AF"
            Else
                Return ""
            End If
        Catch ex As Exception
            ' Non-numeric text makes CDbl throw, so the user sees the message and the caller gets
            ' the same empty string as for an unlisted year.
            MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Either text may be empty to leave that part unchanged, so callers can update only the year
    ''' label or only the log.
    ''' </summary>
    Public Shared Sub WriteToProgressbar(ByVal tformProgress As FProgress, ByVal lbText As String, ByVal tbText As String)
        Try
            If lbText <> String.Empty Then
                tformProgress.lbJahresausgabe.Text = lbText
            End If
            ' New log text is appended on its own line, and the first entry goes in without a
            ' leading newline.
            If tbText <> String.Empty Then
                If tformProgress.tbAusgabe.Text = String.Empty Then
                    tformProgress.tbAusgabe.Text = tbText
                Else
                    tformProgress.tbAusgabe.Text = tformProgress.tbAusgabe.Text & ControlChars.NewLine & tbText
                End If
            End If
            ' Moving the caret to the end and scrolling keeps the newest line visible in the log
            ' box.
            tformProgress.tbAusgabe.SelectionStart = tformProgress.tbAusgabe.Text.Length
            tformProgress.tbAusgabe.ScrollToCaret()
            ' Repaints at once so the new text shows even while the caller keeps working on the
            ' same thread.
            tformProgress.Refresh()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each list is written as one block under its own heading, and a block is written only when
    ''' its list has entries.
    ''' </summary>
    Public Shared Sub AusgabeFehlermeldungen(ByVal m_ListEbbID As List(Of Integer), ByVal m_listTM2 As List(Of Integer), ByVal tformProgress As FProgress)
        Try
            Dim str As String = ""
            Dim t As Integer = 1
            ' Each Integer is converted to String by the loop variable, and every id gets a
            ' trailing comma.
            For Each id As String In m_ListEbbID
                str = str & id & ","
                ' The counter reaches 5 on the fifth id, so the first line feed comes after the
                ' fifth id. The counter then restarts at 1 and is raised straight away.
                If t = 5 Then
                    str = str & vbLf
                    t = 1
                End If
                t = t + 1
            Next
            If str.Length > 0 Then
                WriteToProgressbar(tformProgress, "", "Ebb-Ids die keine M2 für das Basisjahr besitzen" & ControlChars.NewLine & str)
            End If
            Dim str2 As String = ""
            ' The counter t is not reset before this loop, so it keeps the value left by the first
            ' list.
            For Each id As String In m_listTM2
                str2 = str2 & id & ","
                If t = 5 Then
                    str2 = str2 & vbLf
                    t = 1
                End If
                t = t + 1
            Next
            If str2.Length > 0 Then
                WriteToProgressbar(tformProgress, "", "Ebb-Ids die keine M2 für ein Jahr besitzen" & ControlChars.NewLine & str2)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' An empty box clears the label. A single hit is spread over three lines, several hits get one
    ''' line each. On error the label shows the error text.
    ''' </summary>
    Private Sub cmdZaehler_Click(sender As Object, e As EventArgs) Handles cmdZaehler.Click
        Try
            If tbZaehler.Text <> String.Empty Then
                ' Joins the meter to its EBB and then to the EBB type, and selects by exact meter
                ' number.
                Dim sqlStr As String = "select zae.ebb_id,typgruppe,typbezeichnung,bezeichnung from t_em_zaehler zae inner join t_em_ebb on zae.ebb_id = t_em_ebb.ebb_id "
                ' The box text goes through SqlText because it is placed inside a quoted literal.
                sqlStr = sqlStr & " inner join t_em_ebbtyp on t_em_ebb.typ_id = t_em_ebbtyp.typ_id where zaehler_nr ='" & SqlText(tbZaehler.Text) & "'"
                Dim dt As DataTable = m_datasource.RunQuery(sqlStr)
                If dt.Rows.Count = 0 Then
                    lbZaehler.Text = "kein Zähler mit dieser Nr. Vorhanden"
                ElseIf dt.Rows.Count = 1 Then
                    Dim dr As DataRow = dt.Rows(0)
                    ' The empty strings do not change the text; vbLf breaks the single hit into id
                    ' with group, type name and designation.
                    lbZaehler.Text = dr("ebb_id") & " " & dr("typgruppe") & "" & vbLf & dr("typbezeichnung") & "" & vbLf & dr("bezeichnung")
                ElseIf dt.Rows.Count > 1 Then
                    Dim out As String = ""
                    For Each dr As DataRow In dt.Rows
                        ' With several hits each meter row is one line, with its fields separated
                        ' by spaces.
                        out = out & dr("ebb_id") & " " & dr("typgruppe") & " " & dr("typbezeichnung") & " " & dr("bezeichnung") & vbNewLine
                    Next
                    lbZaehler.Text = out
                End If
            Else
                lbZaehler.Text = ""
            End If
        Catch ex As Exception
            lbZaehler.Text = "Fehler: " & ex.Message
        End Try
    End Sub

    Private Sub cmdEBBID_Click(sender As Object, e As EventArgs) Handles cmdEBBID.Click
        Try
            Dim ebbId As Integer
            ' Text that is not a whole number returns at once and leaves the previous label text
            ' in place.
            If Not Integer.TryParse(tbEBBID.Text, ebbId) Then Return
            ' The id is used as a parsed Integer, so it goes into the SQL unquoted.
            Dim str As String = "select bezeichnung,typbezeichnung from t_em_ebb inner join t_em_ebbtyp on t_em_ebbtyp.typ_id = t_em_ebb.typ_id where ebb_id =" & ebbId & " "
            Dim dt As DataTable = m_datasource.RunQuery(str)
            If dt.Rows.Count = 0 Then
                lbEbbID.Text = "Kein EBB-Bereich mit dieser ID gefunden"
            Else
                ' Only the first row is shown if the join returns more than one.
                Dim dr As DataRow = dt.Rows(0)
                lbEbbID.Text = dr("typBezeichnung") & vbLf & dr("bezeichnung")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdKnotenReport_Click(sender As Object, e As EventArgs)
        ' CInt throws on empty or non-numeric box text. The Boolean result is not used here, so
        ' the only visible effect is the warning for a reversed range.
        checkStartEnddatum(CInt(tbStartjahr.Text), CInt(tbendjahr.Text))
    End Sub

    ''' <summary>
    ''' Equal years pass, e.g. 2010 to 2010 returns True, while 2012 to 2010 warns and returns
    ''' False.
    ''' </summary>
    Public Shared Function checkStartEnddatum(ByVal startjahr As Integer, ByVal endjahr As Integer) As Boolean
        Try
            If startjahr <= endjahr Then
                Return True
            End If
            MsgBox("Startjahr muss kleinergleich dem Endjahr sein.", MsgBoxStyle.Exclamation)
            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub cmdImportEnergietraeger_Click(sender As Object, e As EventArgs) Handles cmdImportEnergietraeger.Click
        Dim cImport As New Importfunktionen(m_datasource)
        cImport.cmdImportEnergietraeger_Click()
        ' The form is made topmost while the message shows, so the success message does not end up
        ' behind other windows, and then it returns to normal.
        Me.TopMost = True
        MsgBox("Import erfolgreich.")
        Me.TopMost = False
    End Sub

    ''' <summary>
    ''' Runs the removal through Importfunktionen with no confirmation and no success message here.
    ''' </summary>
    Private Sub cmdDeleteAltdatenEnergietraeger_Click(sender As Object, e As EventArgs) Handles cmdDeleteAltdatenEnergietraeger.Click
        Dim cImport As New Importfunktionen(m_datasource)
        cImport.cmdDeleteAltdatenEnergietraeger_Click()
    End Sub


    Private Sub cmdImportHgtMonat_Click(sender As Object, e As EventArgs) Handles cmdImportHgtMonat.Click
        Try
            Dim cImport As New Importfunktionen(m_datasource)
            ' Errors from the monthly import are shown, and no success message is shown.
            cImport.cmdImportHgtMonat_Click()
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The success message appears only when the import returns without an exception.
    ''' </summary>
    Private Sub cmdImportHGTJahreswerte_Click(sender As Object, e As EventArgs) Handles cmdImportHGTJahreswerte.Click
        Try
            Dim cImport As New Importfunktionen(m_datasource)
            cImport.cmdImportHGTJahreswerte_Click()
            Me.TopMost = True
            MsgBox("Import erfolgreich.")
            Me.TopMost = False
        Catch ex As Exception
            ' TopMost is reset in the handler too, so the form does not stay on top after a
            ' failure.
            Me.TopMost = False
            MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub cmdAbgleich_Click(sender As Object, e As EventArgs) Handles cmdAbgleich.Click
        ' Answering No does nothing. Yes runs the full reconciliation with messages turned on.
        If MsgBox("Wollen Sie einen Abgleich durchführen?" & vbNewLine & "Wenn es zu einem EBB nur eine RKV-ID gibt werden die DAten vom Wirtschaftskörper übernommen", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Abgleich(m_datasource, True)
        End If
    End Sub

    ''' <summary>
    ''' All work sits under Meldung = True, so a call with False changes nothing and shows no
    ''' message. An exception ends the run with an error message, and updates already sent before
    ''' it are not undone here.
    ''' </summary>
    Public Shared Sub Abgleich(ByVal ds As TORTERIODataSource, ByVal Meldung As Boolean)
        Try
            If Meldung = True Then
                ' Runs before both passes, so they read the data as it is after that call.
                RueckschreibenDerEbbIDS(ds)
                ' Pass one covers the main types, whose designation equals their group name.
                Dim str As String = "select typ_id from t_em_ebbtyp where typbezeichnung = typgruppe"
                Dim dt As DataTable = ds.RunQuery(str)
                For Each d As DataRow In dt.Rows
                    str = "select ebb_id from t_em_ebb where typ_id =" & d("typ_id")
                    Dim dt2 As DataTable = ds.RunQuery(str)
                    For Each d2 As DataRow In dt2.Rows
                        Dim str3 As String = "select * from t_em_ebb_rkv where ebb_id=" & d2("ebb_id")
                        Dim dt3 As DataTable = ds.RunQuery(str3)
                        ' An EBB is only updated when it has exactly one RKV row, and EBBs with
                        ' none or several are skipped.
                        If dt3.Rows.Count = 1 Then
                            Dim str4 As String = "select * from t_liegenschaft where liegid ='" & SqlText(dt3.Rows(0).Item("lieg_id")) & "'"
                            Dim dt4 As DataTable = ds.RunQuery(str4)
                            If dt4.Rows.Count > 0 Then
                                ' Also requires that this lieg_id appears in only one RKV row
                                ' overall, e.g. if two EBBs share the same lieg_id the count is 2
                                ' and neither is renamed.
                                Dim str5 As String = "select count(lieg_id), lieg_id from dbo.T_EM_EBB_RKV group by lieg_id having count(lieg_id)=1 and lieg_id = '" & SqlText(dt3.Rows(0).Item("lieg_id")) & "'"
                                Dim dt5 As DataTable = ds.RunQuery(str5)
                                If dt5.Rows.Count > 0 Then
                                    ' A property whose owner is AUFGELASSEN gets its EBB hidden
                                    ' (ausblenden=1). Any other owner makes the EBB visible again
                                    ' (0), and in both cases the name and liegid are copied over.
                                    If Convert.ToString(dt4.Rows(0).Item("eigentuemer")) = "AUFGELASSEN" Then
                                        Dim str6 As String = "update t_em_ebb set bezeichnung ='" & SqlText(dt4.Rows(0).Item("Wirtschaftskoerper")) & "',ausblenden=1,liegid='" & SqlText(dt4.Rows(0).Item("liegid")) & "' where  ebb_id=" & d2("ebb_id")
                                        ds.ExcecuteNonQuery(str6)
                                    Else
                                        Dim str6 As String = "update t_em_ebb set bezeichnung ='" & SqlText(dt4.Rows(0).Item("Wirtschaftskoerper")) & "',ausblenden=0,liegid='" & SqlText(dt4.Rows(0).Item("liegid")) & "' where  ebb_id=" & d2("ebb_id")
                                        ds.ExcecuteNonQuery(str6)
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next

                ' Pass two covers the subtypes: types whose group is a main-type group but whose
                ' own designation differs from the group.
                str = "select typ_id from t_em_ebbtyp where typgruppe in (select typgruppe from t_em_ebbtyp where typbezeichnung = typgruppe) and typgruppe <> typbezeichnung"
                Dim dtUntertypen As DataTable = ds.RunQuery(str)
                For Each d As DataRow In dtUntertypen.Rows
                    Dim str2 As String = "select ebb_id from t_em_ebb where typ_id=" & d("typ_id")
                    Dim dt3 As DataTable = ds.RunQuery(str2)

                    Dim str3 As String = "select ebb_id from t_em_ebb_rkv where ebb_id in (select ebb_id from t_em_ebb where typ_id=" & d("typ_id") & ")"
                    Dim dt4 As DataTable = ds.RunQuery(str3)

                    ' Compares the number of EBBs of the type with the number of RKV rows for
                    ' those EBBs, e.g. 3 EBBs with 3 RKV rows goes on. A type with no EBBs gives 0
                    ' = 0, but the grouping below then finds no rows, so nothing changes.
                    If dt3.Rows.Count = dt4.Rows.Count Then
                        str = "select lieg_id from t_em_ebb_rkv where ebb_id in (select ebb_id from t_em_ebb where typ_id=" & d("typ_id") & ") group by lieg_id"
                        Dim dt5 As DataTable = ds.RunQuery(str)
                        ' Only when all those RKV rows point to one single lieg_id is the type
                        ' renamed to that property's Wirtschaftskoerper.
                        If dt5.Rows.Count = 1 Then
                            Dim str4 = "select wirtschaftskoerper from t_liegenschaft where liegid='" & SqlText(dt5.Rows(0).Item("lieg_id")) & "'"
                            Dim dt_6 As DataTable = ds.RunQuery(str4)
                            If dt_6.Rows.Count > 0 Then
                                Dim str8 = "update t_em_ebbtyp set typbezeichnung='" & SqlText(dt_6.Rows(0).Item("wirtschaftskoerper")) & "' where typ_id=" & d("typ_id")
                                ds.ExcecuteNonQuery(str8)
                            End If
                        End If
                    End If
                Next
            End If
            ' Reached only when both passes finish without an exception.
            If Meldung = True Then MsgBox("Abgleich durchgeführt.")
        Catch ex As Exception
            MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
