' Shapes Excel report worksheets through late-bound objects: it groups year rows into collapsible
' outline blocks, deletes rows past an end year, and fills the header row of a report array. Row
' positions come from GetRowNumber for year strings and from the shared m_IDX_Endjahr field as the
' last year row, with row 36 as the lowest row handled. Both deletion loops delete the same row
' index repeatedly, because each delete shifts the following rows up.
Partial Public Class FReport
    Inherits System.Windows.Forms.Form

#Region "Consts"
#End Region 'Consts

#Region "Controls"
#End Region 'Controls


#Region "Methods"

    ''' <summary>
    ''' Deletion runs before any grouping, so group ranges are computed on the already shortened
    ''' sheet: when loeschen is True the rows after the end year are removed, otherwise they are
    ''' grouped instead. Any exception is caught and discarded, so a failing Excel call stops the
    ''' grouping partway without a message.
    ''' </summary>
    Public Shared Sub ExcelzellenGruppierenLoeschen(ByVal xlzelle As Object, ByVal xlblatt As Object, ByVal hgtbasisjahr As String, ByVal endjahr As String, ByVal startjahr As String, ByVal loeschen As Boolean)
        Try
            Dim idxStatrjahr As Integer
            Dim idxEndjahr As Integer
            Dim idxhgtbasisjahr As Integer
            'Gruppieren Tabellen
            idxStatrjahr = GetRowNumber(startjahr)
            idxEndjahr = GetRowNumber(endjahr)
            idxhgtbasisjahr = GetRowNumber(hgtbasisjahr)
            'Unnötige Jahre herauslöschen nach dem Endjahr 
            '************************************************
            For j As Integer = idxEndjahr + 1 To m_IDX_Endjahr
                ' Runs m_IDX_Endjahr - idxEndjahr times, always on row idxEndjahr + 1; with
                ' idxEndjahr 60 and m_IDX_Endjahr 65 the five passes remove the old rows 61 to 65.
                If loeschen = True Then
                    xlblatt.Rows(idxEndjahr + 1).EntireRow.Delete()
                End If
            Next

            'Aus- und Einblenden von Daten
            If idxStatrjahr = 36 Then
                'Gruppieren der 1.Ebene 
                '----------------------------------
                xlzelle = xlblatt.Range("A1")
                xlzelle.Select()
                Dim VonZelle = New Object()
                Dim bisZelle = New Object()
                ' Indexing the A1 range with (row, column) gives the cell at that position, so
                ' this is row 37. The column only sets the range corner, since Rows.Group acts on
                ' whole rows. The group spans rows 37 to idxEndjahr - 3, e.g. 37 to 57 for an end
                ' year on row 60.
                VonZelle = xlzelle(37, 37)
                bisZelle = xlzelle(idxEndjahr - 3, idxEndjahr - 3)
                xlzelle = xlblatt.Range(VonZelle, bisZelle)
                xlzelle.Select()
                xlzelle.Rows.Group()
                '1.Ebene einblenden der Jahre wenn loeschen=falsch
                xlzelle = xlblatt.Range("A1")
                xlzelle.Select()
                If loeschen = False Then
                    ' Only reached when nothing was deleted, so the rows after the end year still
                    ' exist and get their own group.
                    VonZelle = xlzelle(idxEndjahr + 1, 1)
                    bisZelle = xlzelle(m_IDX_Endjahr, m_IDX_Endjahr)
                    xlzelle = xlblatt.Range(VonZelle, bisZelle)
                    xlzelle.Select()
                    xlzelle.Rows.Group()
                    xlzelle = xlblatt.Range("A1")
                    xlzelle.Select()
                End If

            Else
                ' Looks for the base-year row between row 36 and two rows above the start year. If
                ' the base-year row is outside this span, or the start row is below 38, this
                ' branch groups nothing.
                For i As Integer = 36 To idxStatrjahr - 2
                    If i = idxhgtbasisjahr Then
                        'Gruppierung nach HGT_Basisjahr
                        '----------------------------------
                        xlzelle = xlblatt.Range("A1")
                        Dim VonZelle = New Object()
                        Dim bisZelle = New Object()
                        ' Rows 36 through the row above the base year form one group; a base year
                        ' on row 36 has nothing before it.
                        If i <> 36 Then
                            VonZelle = xlzelle(36, 1)
                            If i = 36 Then
                                bisZelle = xlzelle(i, i)
                            Else
                                bisZelle = xlzelle(i - 1, i - 1)
                            End If
                            xlzelle = xlblatt.Range(VonZelle, bisZelle)
                            xlzelle.Select()
                            xlzelle.Rows.Group()
                            xlzelle = xlblatt.Range("A1")
                            xlzelle.Select()
                        End If
                        'Aus- und Einblenden Jahre vor Endjahr
                        xlzelle = xlblatt.Range("A1")
                        ' Groups from the row after the base year to idxEndjahr - 3, e.g. rows 41
                        ' to 57 for a base year on row 40 and an end year on row 60.
                        VonZelle = xlzelle(i + 1, 1)
                        bisZelle = xlzelle(idxEndjahr - 2 - 1, idxEndjahr - 2 - 1)
                        xlzelle = xlblatt.Range(VonZelle, bisZelle)
                        xlzelle.Select()
                        xlzelle.Rows.Group()
                        xlzelle = xlblatt.Range("A1")
                        xlzelle.Select()
                        ' After deletion the rows past the end year are gone, so there is nothing
                        ' more to group.
                        If loeschen = True Then
                            Exit For
                        End If
                        VonZelle = xlzelle(idxEndjahr + 1, 1)
                        bisZelle = xlzelle(m_IDX_Endjahr, m_IDX_Endjahr)
                        xlzelle = xlblatt.Range(VonZelle, bisZelle)
                        xlzelle.Select()
                        xlzelle.Rows.Group()
                        xlzelle = xlblatt.Range("A1")
                        xlzelle.Select()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes 43 fixed captions into row 1 of x from column idxCol onward, one column right each
    ''' time, so the second dimension of x must reach idxCol + 42. The caller's counter is unchanged
    ''' because idxCol is passed by value. On any exception, such as an index past the bounds, a
    ''' message box appears and Nothing is returned, while captions already written stay in x.
    ''' </summary>
    Public Shared Function UeberschriftEBBGebaeudepool(x As Array, idxCol As Integer, Reportname As String)
        Try
            x(1, idxCol) = "TYP-ID"
            idxCol = idxCol + 1
            x(1, idxCol) = "Typbezeichnung"
            idxCol = idxCol + 1
            x(1, idxCol) = "jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "EN_ART"
            idxCol = idxCol + 1
            x(1, idxCol) = "gmko"
            idxCol = idxCol + 1
            x(1, idxCol) = "gmeh"
            idxCol = idxCol + 1
            x(1, idxCol) = "CO2 in kg"
            idxCol = idxCol + 1
            x(1, idxCol) = "Kosten korr Jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "Menge korr Jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "CO2 korr Jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "Kosten korr HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "Menge korr HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "CO2 korr HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "HGT-Basisjahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "Basis HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "HGT Jahreswerte"
            idxCol = idxCol + 1
            x(1, idxCol) = "M2"
            idxCol = idxCol + 1
            x(1, idxCol) = "M2xHGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "KZ Kosten"
            idxCol = idxCol + 1
            x(1, idxCol) = "KZ Menge"
            idxCol = idxCol + 1
            x(1, idxCol) = "KZ Kosten Korr Jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "KZ Menge Korr Jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "KZ Kosten Korr HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "KZ Menge Korr HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "Basis M2"
            idxCol = idxCol + 1
            x(1, idxCol) = "Basis CO2"
            idxCol = idxCol + 1
            x(1, idxCol) = "Erfassungsmenge"
            idxCol = idxCol + 1
            x(1, idxCol) = "Zaehler EKZ"
            idxCol = idxCol + 1
            x(1, idxCol) = "Zaehler Mengenermittlung"
            idxCol = idxCol + 1
            x(1, idxCol) = "Witterungsabhängig"
            idxCol = idxCol + 1
            x(1, idxCol) = "Korrekturmenge Jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "Korrekturfaktor"
            idxCol = idxCol + 1
            x(1, idxCol) = "HGT Jahreswert / BasisHGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "EBB-ID"
            idxCol = idxCol + 1
            x(1, idxCol) = "EBB-Bezeichnung"
            idxCol = idxCol + 1
            '!!Nur Nutzeinheitspool-Gebaeudepool Report Zeile 42
            x(1, idxCol) = "Menge von Basisjahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "m2 von Basisjahr "
            idxCol = idxCol + 1
            x(1, idxCol) = "Basis KZ Menge Korr Jahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "Menge von Basisjahr Korr Jahr"
            idxCol = idxCol + 1
            '!!Nur Nutzeinheitspool-Gebaeudepool Report Zeile 38
            x(1, idxCol) = "CO2 Basisjahr"
            idxCol = idxCol + 1
            x(1, idxCol) = "M2 von Basisjahr * Basis HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "Menge von Basisjahr korr Jahr x Basis HGT"
            idxCol = idxCol + 1
            x(1, idxCol) = "Menge Korr Jahr x HGT Jahr"
            idxCol = idxCol + 1
            UeberschriftEBBGebaeudepool = x
        Catch ex As Exception
            MsgBox("Fehler beim Schreiben der Überschrift." & ex.Message)
            UeberschriftEBBGebaeudepool = Nothing
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the sheet it fetches, since reassigning the by-value xlblatt is not seen by the
    ''' caller. The first row removed is 39 plus the tbendjahr text minus 1994; text 2020 gives row
    ''' 65, and with m_IDX_Endjahr 70 the loop deletes row 65 six times. Text that cannot be
    ''' converted to a number raises an exception to the caller.
    ''' </summary>
    Private Function TabellenzellenDel(xlApp As Object, xlblatt As Object, Blattname As String)
        xlblatt = xlApp.Worksheets(Blattname)
        xlblatt.Activate()

        Dim intAnzahl As Integer
        intAnzahl = tbendjahr.Text - 1994
        For i As Integer = 36 + intAnzahl + 3 To m_IDX_Endjahr
            xlblatt.Rows(36 + intAnzahl + 3).EntireRow.Delete()
        Next
        TabellenzellenDel = xlblatt
    End Function

#End Region 'Methods

End Class
