' Imports legacy data from Access database files over OleDb into the application's data source,
' and deletes that data again. Heating-degree values, monthly and yearly, are read per location
' and year and are inserted into t_em_hgt, or update the row that is already there. The energy
' import builds tariffs, articles, tariff-article links, one supplier, meters, consumption rows
' and detail rows, then date-ranged reference quantities per building. It reads back each new id
' with max(id) right after the insert, so tariffs and articles must exist before
' InsertTarifArtikel and before the consumption loop. Every instance method reads and writes
' through the one data source passed to the constructor.
Imports System.IO
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.PlugInLib
Imports TORTERIO.BLL
Imports System.Data.OleDb

Public Class Importfunktionen
    ''' <summary>
    ''' Target store for every read and write in the instance methods; the shared Import_alle_HGT
    ''' takes its own data source argument instead.
    ''' </summary>
    Private m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Collects one line per building whose source row lacks fields, written as the ebb_id, a colon
    ''' and the tags of the missing fields; nothing in the class resets it, so it keeps growing
    ''' across calls.
    ''' </summary>
    Private m_msgbox As String = ""
    ''' <summary>
    ''' Only stores the data source; nothing is checked here, so a null source fails later at the
    ''' first query.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIODataSource)
        Try
            m_datasource = ds
        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, for example a'b
    ''' becomes a''b; Nothing gives an empty string, and DBNull also gives an empty string through
    ''' ToString.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        If value Is Nothing Then Return ""
        Return value.ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns True only when all five columns read back as non-empty text; DBNull converts to an
    ''' empty string, so a null column counts as missing. Example: ebb_id 7 with empty m2 and hgt
    ''' returns False and appends "7: m2 hgt" to m_msgbox. The tags written for the two cost columns
    ''' differ from the column names (spezkosten_w for spezkost_w).
    ''' </summary>
    Private Function AlleDatenVorhanden(dr As OleDbDataReader) As Boolean
        Dim bvorhanden As Boolean
        Try
            bvorhanden = True
            Dim sMsg As String
            sMsg = dr("ebb_id") & ":"

            If dr("m2").ToString() = String.Empty Then
                bvorhanden = False
                sMsg = sMsg & " m2"
            End If

            If dr("hgt").ToString() = String.Empty Then
                bvorhanden = False
                sMsg = sMsg & " hgt"
            End If

            If dr("verbr_w").ToString() = String.Empty Then
                bvorhanden = False
                sMsg = sMsg & " verbr_w"
            End If

            If dr("spezkost_w").ToString() = String.Empty Then
                bvorhanden = False
                sMsg = sMsg & " spezkosten_w"
            End If

            If dr("spezkost_E").ToString() = String.Empty Then
                bvorhanden = False
                sMsg = sMsg & " spezkosten_e"
            End If
            ' A message line is stored only when at least one field was missing; complete rows add
            ' nothing.
            If sMsg <> dr("ebb_id") & ":" Then
                m_msgbox &= sMsg & " " & vbNewLine
            End If
            Return bvorhanden


        Catch ex As Exception
            ' Nothing converted to Boolean is False, so an exception while reading the row reports
            ' the data as incomplete.
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Funktion lädt DieTarifID von dem AltlastenTarif E
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTarifIDAltdatenE() As Integer
        Try

            Dim sTarifIDE As String = "select * from t_em_tarif where bezeichnung ='AltdatenTarifE'"

            ' GetFirstRow takes the first matching row, so if several tariffs carry this label the
            ' first one wins; on any error a message box is shown and the function ends without a
            ' Return, giving 0.
            Return m_datasource.GetFirstRow(sTarifIDE)("tarif_id")
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der altdatenTarifIDE." & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Works like GetTarifIDAltdatenE, but for the tariff labelled AltdatenTarifW; it also gives 0
    ''' after an error.
    ''' </summary>
    Private Function GetTarifIDAltdatenW() As Integer
        Try

            Dim sTarifIDE As String = "select * from t_em_tarif where bezeichnung ='AltdatenTarifW'"

            Return m_datasource.GetFirstRow(sTarifIDE)("tarif_id")
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der altdatenTarifIDW." & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Looks up the energy-carrier id by its name; the same first-row and 0-on-error rules apply as
    ''' in the tariff lookups.
    ''' </summary>
    Private Function GetEnergietraegerIDAltdatenW() As Integer
        Try

            Dim sEntIDW As String = "select * from t_em_energie where name='Altdaten Wärme'"

            Return m_datasource.GetFirstRow(sEntIDW)("ent_id")
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der altdatenTarifIDW." & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Counterpart of GetEnergietraegerIDAltdatenW for the carrier named 'Altdaten Energie'.
    ''' </summary>
    Private Function GetEnergietraegerIDAltdatenE() As Integer
        Try

            Dim sEntIDE As String = "select * from t_em_energie where name='Altdaten Energie'"

            Return m_datasource.GetFirstRow(sEntIDE)("ent_id")
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der altdatenTarifIDW." & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the article id by its name; the same first-row and 0-on-error rules apply as in the
    ''' other lookups.
    ''' </summary>
    Private Function GetArtikelIDAltdatenW() As Integer
        Try

            Dim sArtikelIDW As String = "select artikel_id from t_em_artikel where name='AltdatenArtikelW'"

            Return m_datasource.GetFirstRow(sArtikelIDW)("artikel_id")
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der altdatenTarifIDW." & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Counterpart of GetArtikelIDAltdatenW for the article named AltdatenArtikelE.
    ''' </summary>
    Private Function GetArtikelIDAltdatenE() As Integer
        Try

            Dim sArtikelIDE As String = "select artikel_id from t_em_artikel where name='AltdatenArtikelE'"

            Return m_datasource.GetFirstRow(sArtikelIDE)("artikel_id")
        Catch ex As Exception
            MsgBox("Fehler beim auslesen der altdatenTarifIDW." & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' These deletes all Altdata-Datasets and can easily have some turnover. The main idea is to delete all Altdata for all references
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cmdDelAltdaten_Click()
        Try
            Dim iTarifIDe As Integer = 0
            Dim iTarifIDw As Integer = 0
            Dim iEntIDw As Integer = 0
            Dim iEntIDe As Integer = 0
            Dim iArtIDe As Integer = 0
            Dim iArtIDw As Integer = 0

            ' All six ids are fetched before any delete runs. A lookup that fails gives 0, and
            ' each delete below then targets id 0 for that value.
            iTarifIDe = GetTarifIDAltdatenE()
            iTarifIDw = GetTarifIDAltdatenW()
            iEntIDw = GetEnergietraegerIDAltdatenW()
            iEntIDe = GetEnergietraegerIDAltdatenE()
            iArtIDw = GetArtikelIDAltdatenW()
            iArtIDe = GetArtikelIDAltdatenE()

            Dim sSql As String = ""
            ' Detail rows are removed first and are matched on both tariff and article, so that
            ' only the old-data pairs go; consumption rows and meters are then removed by tariff
            ' alone.
            sSql = "delete from t_em_verbrauch_detail where tarif_id=" & iTarifIDw & " and artikel_id=" & iArtIDw
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_verbrauch_detail where tarif_id=" & iTarifIDe & " and artikel_id=" & iArtIDe
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_verbrauch where tarif_id=" & iTarifIDw
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_verbrauch where tarif_id=" & iTarifIDe
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_zaehler where tarif_id = " & iTarifIDw
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_zaehler where tarif_id = " & iTarifIDe
            m_datasource.ExcecuteNonQuery(sSql)


            ' datumvon is held as text, so LIKE with a trailing % matches rows whose text starts
            ' with one of the seven listed year prefixes, whatever the building.
            sSql = "delete from t_em_zuw_bezgr_ebb where datumvon like '1994%' or datumvon like '1995%' " & _
                " or datumvon like '1996%' " & _
        " or datumvon like '1997%' " & _
        " or datumvon like '1998%' " & _
        " or datumvon like '1999%' " & _
        " or datumvon like '2000%'"
            m_datasource.ExcecuteNonQuery(sSql)


            ' Energy carriers and articles are removed only after the consumption and meter rows
            ' that refer to them.
            sSql = "delete from t_em_energie where ent_id=" & iEntIDw
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_energie where ent_id=" & iEntIDe
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_artikel where artikel_id= " & iArtIDw
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_artikel where artikel_id= " & iArtIDe
            m_datasource.ExcecuteNonQuery(sSql)


            sSql = "delete from t_em_tarif where tarif_id=" & iTarifIDw
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_tarif where tarif_id=" & iTarifIDe
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_tarif_artikel where tarif_id=" & iTarifIDw
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_tarif_artikel where tarif_id=" & iTarifIDe
            m_datasource.ExcecuteNonQuery(sSql)
            ' Reached only when no statement above threw; any exception skips to the error
            ' message, and statements already run are not undone here.
            MsgBox("Löschen erfolgreich.", MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox("Fehler beim löschen der Altdaten. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then reads the monthly sheet from the template database in the
    ''' app-data Templates folder. For each heating-degree row it either inserts a new t_em_hgt row
    ''' for the location and year or overwrites the twelve month values and the sum.
    ''' </summary>
    Public Sub cmdImportHgtMonat_Click()

        Try
            If MsgBox("Wollen Sie die Daten wirklich neu importieren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) _
             = MsgBoxResult.Yes Then
                Dim sSql As String = ""


                ' Path.Combine places the relative template path under PlugInManager.AppDataPath;
                ' when the file is missing, nothing is read and only an information message is
                ' shown.
                Dim sPath As String = Path.Combine(PlugInManager.AppDataPath, "Templates\ImportEnergiemanagement.mdb")
                If System.IO.File.Exists(sPath) Then
                    ' The Using block closes the Jet connection even when an exception leaves the
                    ' loop early.
                    Using oleConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sPath & ";")
                    oleConnection.Open()
                    ' Rows with an empty ort are excluded in SQL; ordering by ort and art groups
                    ' all rows of one location together.
                    Dim ole_sqlcmnd As New OleDbCommand("select * from HGT_MM_00_08 where ort <> '' order by ort,art", oleConnection)
                    Dim ole_datareader As OleDbDataReader = ole_sqlcmnd.ExecuteReader

                    While ole_datareader.Read
                        ' Only rows whose art is "heizgradtage" are used, compared in lower case
                        ' and with trailing spaces removed; any other art is skipped.
                        If ole_datareader("art").ToString().ToLower.TrimEnd = "heizgradtage" Then
                            ' The existence check is keyed on adrhg and jahr. A new row stores ort
                            ' in both adrhg and ort, with 0 for seehöhe.
                            Dim sCheckSql As String = "select adrhg from t_em_hgt where adrhg='" & SqlText(ole_datareader("ort")) & "' and jahr=" & ole_datareader("jahr")
                            If m_datasource.RunQuery(sCheckSql).Rows.Count = 0 Then
                                sSql = "insert into t_em_hgt (ADRHG,seehöhe,ort,jahr,jan,feb,mar,apr,mai,jun,jul,aug,sep,okt,nov,dez,summe) values"
                                ' Month values are written as quoted text with commas turned into
                                ' dots, for example 12,5 becomes '12.5'; jahressumme is stored in
                                ' the summe column.
                                sSql &= "('" & SqlText(ole_datareader("ort")) & "',0,'" & SqlText(ole_datareader("ort")) & "'," & ole_datareader("jahr") & ",'" & ole_datareader("jan").ToString.Replace(",", ".") & "'" & vbNewLine
                                sSql &= ",'" & ole_datareader("feb").ToString.Replace(",", ".") & "','" & ole_datareader("mar").ToString.Replace(",", ".") & "','" & ole_datareader("apr").ToString.Replace(",", ".") & "'" & vbNewLine
                                sSql &= ",'" & ole_datareader("mai").ToString.Replace(",", ".") & "','" & ole_datareader("jun").ToString.Replace(",", ".") & "','" & ole_datareader("jul").ToString.Replace(",", ".") & "'" & vbNewLine
                                sSql &= ",'" & ole_datareader("aug").ToString.Replace(",", ".") & "','" & ole_datareader("sep").ToString.Replace(",", ".") & "','" & ole_datareader("okt").ToString.Replace(",", ".") & "'" & vbNewLine
                                sSql &= ",'" & ole_datareader("nov").ToString.Replace(",", ".") & "','" & ole_datareader("dez").ToString.Replace(",", ".") & "','" & ole_datareader("jahressumme").ToString.Replace(",", ".") & "')"
                            Else
                                ' The update rewrites all twelve months and summe for the
                                ' adrhg/jahr row the check found; the other columns keep their
                                ' values.
                                sSql = "update t_em_hgt set jan='" & ole_datareader("jan").ToString.Replace(",", ".") & "',feb='" & ole_datareader("feb").ToString.Replace(",", ".") & "',mar='" & ole_datareader("mar").ToString.Replace(",", ".") & "',apr='" & ole_datareader("apr").ToString.Replace(",", ".") & "',mai='" & ole_datareader("mai").ToString.Replace(",", ".") & "',"
                                sSql &= " jun='" & ole_datareader("jun").ToString.Replace(",", ".") & "',jul='" & ole_datareader("jul").ToString.Replace(",", ".") & "',aug='" & ole_datareader("aug").ToString.Replace(",", ".") & "',sep='" & ole_datareader("sep").ToString.Replace(",", ".") & "',okt='" & ole_datareader("okt").ToString.Replace(",", ".") & "',nov='" & ole_datareader("nov").ToString.Replace(",", ".") & "',dez='" & ole_datareader("dez").ToString.Replace(",", ".") & "',summe='" & ole_datareader("jahressumme").ToString.Replace(",", ".") & "'"
                                sSql &= " where adrhg='" & SqlText(ole_datareader("ort")) & "' and jahr='" & ole_datareader("jahr") & "'"
                            End If


                            ' One statement per qualifying row; sSql always holds either the
                            ' insert or the update built just above.
                            m_datasource.ExcecuteNonQuery(sSql)
                        End If

                    End While

                    oleConnection.Close()
                    End Using
                    MsgBox("Import erfolgreich.")
                Else
                    MsgBox("Importfile nicht vorhanden (Templates Ordner). ", MsgBoxStyle.Information)
                End If
            End If


        Catch ex As Exception
            MsgBox("Fehler beim Import der HGT(Monate)! " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Same confirmation, template file and insert-or-update flow as the monthly import, but for
    ''' the yearly sheet: hgt-zahl goes into hgt and heiztagzahl into htz. Every row is used, with
    ''' no art filter, and no success message is shown at the end.
    ''' </summary>
    Public Sub cmdImportHGTJahreswerte_Click()

        Try
            Dim sSql As String = ""
            If MsgBox("Wollen Sie die Daten wirklich neu Importieren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) _
              = MsgBoxResult.Yes Then

                Dim sPath As String = Path.Combine(PlugInManager.AppDataPath, "Templates\ImportEnergiemanagement.mdb")
                If System.IO.File.Exists(sPath) Then
                    Using oleConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sPath & ";")
                    oleConnection.Open()
                    ' Sorted by ort only; unlike the monthly import, rows with an empty ort are
                    ' not excluded.
                    Dim ole_sqlcmnd As New OleDbCommand("select * from HGT_Jahreswerte order by ort", oleConnection)
                    Dim ole_datareader As OleDbDataReader = ole_sqlcmnd.ExecuteReader


                    While ole_datareader.Read

                        Dim sCheckSql As String = "select adrhg from t_em_hgt where adrhg='" & SqlText(ole_datareader("ort")) & "' and jahr=" & ole_datareader("jahr")
                        If m_datasource.RunQuery(sCheckSql).Rows.Count = 0 Then
                            sSql = "insert into t_em_hgt (ADRHG,seehöhe,ort,jahr,hgt,htz) values"
                            ' Both numbers are written as bare values after the comma-to-dot swap,
                            ' not as quoted text as in the monthly import; for example 3512,4
                            ' becomes 3512.4.
                            sSql &= "('" & SqlText(ole_datareader("ort")) & "',0,'" & SqlText(ole_datareader("ort")) & "'," & ole_datareader("jahr") & "," & ole_datareader("hgt-zahl").ToString.Replace(",", ".") & "," & ole_datareader("heiztagzahl").ToString.Replace(",", ".") & ")"

                        Else
                            ' Only hgt and htz change; month columns written by the monthly import
                            ' for the same adrhg and year are kept.
                            sSql = "update t_em_hgt set hgt=" & ole_datareader("hgt-zahl").ToString.Replace(",", ".") & ",htz=" & ole_datareader("heiztagzahl").ToString.Replace(",", ".")
                            sSql &= " where adrhg='" & SqlText(ole_datareader("ort")) & "' and jahr='" & ole_datareader("jahr") & "'"
                        End If

                        m_datasource.ExcecuteNonQuery(sSql)

                    End While

                    oleConnection.Close()
                    End Using
                Else
                    MsgBox("Keine Vorlage vorhanden (Templates Ordner).", MsgBoxStyle.Information)
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Import der HGT(Jahre)! " & ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub
    ''' <summary>
    ''' This Import generates the Altdaten for all Energieträger. It creates new tariffs, articles, meters,
    ''' base datasets and articlelists depending on data from the original data. <B>Import defaults a recommendation</B>
    ''' It needs cleanup after the procedure
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub cmdImportEnergietraeger_Click()
        Try
            ' Everything below runs only after a Yes answer. The order matters: tariffs, then
            ' articles, then the tariff-article links, then the supplier, then per-row meters and
            ' consumption, and last the reference quantities.
            If MsgBox("Wollen Sie die Daten wirklich neu importieren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) _
            = MsgBoxResult.Yes Then

                Dim sSql As String = ""
                Dim iZaehlId As Integer
                Dim iTarifid As Integer
                CreateTarife(1, "AltdatenFernwärme", "AltdatenFernwärme")
                CreateTarife(2, "AltdatenGas", "AltdatenGas")
                CreateTarife(3, "AltdatenHolz", "AltdatenHolz")
                CreateTarife(10, "AltdatenStrom", "AltdatenStrom")
                CreateTarife(20, "AltdatenWasser", "AltdatenWasser")
                CreateTarife(30, "AltdatenMotoren", "AltdatenMotoren")
                Dim iArtFernw As Integer

                Using oleConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\DatenImport.mdb;")
                oleConnection.Open()
                ' Distinct ent_id, gruppe and en_art combinations, limited to carriers that exist
                ' in t_em_energie, produce at most one article per en_art through ImportArtikel.
                Dim ole_sqlcmnd As New OleDbCommand("select distinct xalt.ent_id,gruppe,xalt.en_art from qryDBEN_94_01_mit_T_EM_Energie xalt " & _
                                                    " inner join t_em_energie on xalt.ent_id = t_em_energie.ent_id order by xalt.ent_id,gruppe", oleConnection)
                Dim ole_datareader As OleDbDataReader = ole_sqlcmnd.ExecuteReader
                While ole_datareader.Read
                    ImportArtikel(ole_datareader("Gruppe"), ole_datareader("en_art"))
                End While


                ''Falschen Allegewaltdatenartikel anlegen und Leistung erfassen

                sSql = "insert into t_em_artikel(gruppe,kurzname,name,art,faktor,mwst) values(1,'AltdatenArtLeistung1','AltdatenArtikelLeistung1','Leistung',1,1)"

                ' The demand article gets kurzname AltdatenArtLeistung1, which does not match the
                ' 'AltdatenArtikel%' pattern. InsertTarifArtikel therefore never links it to a
                ' tariff; it is used only directly as detail position 20.
                m_datasource.ExcecuteNonQuery(sSql)
                ' The id is read back by the name just inserted; if that name already exists from
                ' an earlier run, the first row found is used.
                Dim iArtikelIDLeistung As Integer = m_datasource.GetFirstRow("select Artikel_ID from t_em_artikel where name='AltdatenArtikelLeistung1'")("Artikel_ID")


                ' Must run after the tariffs and articles above exist, because each call links the
                ' group's AltdatenArtikel articles to the tariff found by GetTarifID.
                InsertTarifArtikel(1)
                InsertTarifArtikel(2)
                InsertTarifArtikel(3)
                InsertTarifArtikel(10)
                InsertTarifArtikel(20)
                InsertTarifArtikel(30)
                Dim sEbbBez As String = ""
                Dim sGruppe, sZaehlEntryQuery, sVersorgerInsert As String
                ' The return value of the insert is tested but ignored; the supplier is added on
                ' every run.
                sVersorgerInsert = "insert into t_em_versorger(name,adresse,ort,GasHeizwertVerbrauchsAnpassungsfaktor) values('Versorger Altdaten','Linz','Linz',1)"
                If m_datasource.ExcecuteNonQuery(sVersorgerInsert) Then
                End If
                Dim iMaxVersorger As Integer = m_datasource.GetFirstRow("select max(versorger_id) as maxid from t_em_versorger")("maxid")

                Dim oVersorgerid As Object
                ' Groups the source by building, year, carrier and the remaining descriptive
                ' columns, and sums demand, volume, energy and cost. For en_art 'WA' the energy
                ' sum is taken from summe_vb_mg instead of summe_vb_en, so summe_vb_enSum holds
                ' the volume for that kind.
                Dim strcmd As String = "select typ_id,ebb_id,rkv_id,bezeichnung,jahr,ent_id,t_em_energie_kurzbez,en_art,name,sum(p_verr) as p_verrSum, fl_hz,hoehe,sum(summe_vb_mg) as summe_vb_mgSum, einheit,iif(en_art='WA',sum(summe_vb_mg),sum(summe_vb_en)) as summe_vb_enSum, sum(summe_ko) as summe_koSum,niber_ekz,niber_me"
                strcmd &= " from qryDBEN_94_01_mit_T_EM_Energie where len(en_art) > 0  "
                strcmd &= " group by typ_id, ebb_id, rkv_id, bezeichnung, jahr, ent_id, t_em_energie_kurzbez, en_art, Name, fl_hz, hoehe, einheit, niber_ekz, niber_me order by ebb_id,jahr  "
                Dim ole_sqlcmnd2 As New OleDbCommand(strcmd, oleConnection)

                ole_datareader = ole_sqlcmnd2.ExecuteReader

                While ole_datareader.Read
                    ' Source rows whose ebb_id has no building in t_em_ebb are skipped without any
                    ' message.
                    Dim sEbbquery As String = "select ebb_id from t_em_ebb where ebb_id=" & ole_datareader("ebb_id")

                    Dim dtEbb As DataTable = m_datasource.RunQuery(sEbbquery)
                    If dtEbb.Rows.Count > 0 Then
                        'hole ebbbezeichnung
                        Dim sEbbEntryQuery As String = "select adrhg,bezeichnung from t_em_ebb where ebb_id=" & ole_datareader("ebb_id")
                        ' Only the building's bezeichnung is used afterwards; the meter is named
                        ' after it with the suffix _Altdaten.
                        Dim dtEbbEntry As DataRow = m_datasource.GetFirstRow(sEbbEntryQuery)
                        Dim sEbb As String = dtEbbEntry("adrhg").ToString
                        sEbbBez = dtEbbEntry("bezeichnung").ToString
                        'hole Gruppe
                        sZaehlEntryQuery = "select distinct gruppe from t_em_zaehler where energietraeger in (select ent_id from t_em_energie where kurzbez='" & SqlText(ole_datareader("t_em_energie_kurzbez")) & "')"

                        Dim dtZaehlEntry As DataTable = m_datasource.RunQuery(sZaehlEntryQuery)
                        sGruppe = ""
                        'wenn gruppensuche keinen treffer hat, such energieträginfo
                        If dtZaehlEntry.Rows.Count > 0 Then
                            sGruppe = dtZaehlEntry.Rows(0)("gruppe")
                        Else
                            sZaehlEntryQuery = "select en_art from t_em_energie where kurzbez='" & SqlText(ole_datareader("t_em_energie_kurzbez")) & "'"

                            Dim dtZaehlEntry2 As DataRow = m_datasource.GetFirstRow(sZaehlEntryQuery)
                            If dtZaehlEntry2("en_art") = "W" Then
                                sGruppe = 1
                            ElseIf dtZaehlEntry2("en_art") = "E" Then
                                sGruppe = 10
                            Else
                                sGruppe = 1
                            End If

                        End If

                        'Import altdatenzähler

                        sSql = "select tarif_id from t_em_tarif where bezeichnung like 'Altdaten%' and gruppe in (select gruppe from t_em_energie where ent_id=" & ole_datareader("ent_id") & ")"


                        ' A row is imported only when an Altdaten tariff exists whose gruppe
                        ' matches the carrier's gruppe; otherwise the whole row is skipped.
                        If m_datasource.RunQuery(sSql).Rows.Count > 0 Then
                            'tarif holen
                            iTarifid = m_datasource.GetFirstRow(sSql)("tarif_id")
                            ' Finds the article ImportArtikel created for this en_art, for example
                            ' kurzname AltdatenArtikelW for en_art W.
                            sSql = "Select artikel_id from t_em_artikel where kurzname ='AltdatenArtikel" & SqlText(ole_datareader("en_art")) & "'"
                            iArtFernw = m_datasource.GetFirstRow(sSql)("artikel_id")
                            iZaehlId = 0
                            'zaehler holen
                            sEbbquery = "select zaehler_id from t_em_zaehler where ebb_id=" & ole_datareader("ebb_id") & " and zaehler_nr='" & SqlText(sEbbBez) & "_Altdaten' and energietraeger=" & ole_datareader("ent_id")
                            dtEbb = m_datasource.RunQuery(sEbbquery)
                            'versorger check
                            Dim sVersorgerCheckquery As String = "select versorger_id from t_em_verbrauch where jahr='2002' and ebb_id = " & ole_datareader("ebb_id") & " and zaehler_id in (select zaehler_id from t_em_zaehler where ebb_id=" & ole_datareader("ebb_id") & " and energietraeger in (select ent_id from t_em_energie where kurzbez='" & SqlText(ole_datareader("t_em_energie_kurzbez")) & "'))"
                            Dim dtVersorgerCheck As DataTable = m_datasource.RunQuery(sVersorgerCheckquery)
                            If dtVersorgerCheck.Rows.Count > 0 Then
                                oVersorgerid = dtVersorgerCheck.Rows(0)("versorger_id")
                            Else
                                oVersorgerid = iMaxVersorger
                            End If
                            If dtEbb.Rows.Count = 0 Then

                                Dim sNiberEKZ As String = ""
                                ' A flag value of -1 maps to 'N' and any other value to 'J'; the
                                ' same rule holds for niber_me just below.
                                If ole_datareader("niber_ekz") = -1 Then
                                    sNiberEKZ = "N"
                                Else
                                    sNiberEKZ = "J"
                                End If
                                Dim sNiberME As String = ""
                                If ole_datareader("niber_me") = -1 Then
                                    sNiberME = "N"
                                Else
                                    sNiberME = "J"
                                End If
                                'zähler anlegen
                                sZaehlEntryQuery = "insert into t_em_zaehler(zaehler_nr,versorger_id,tarif_id,gruppe,ebb_id,datum_lverbrauch,energietraeger,konstante,zaehl_ja,zaehler_art,zaehl_me_ja,datum_beginn,datum_ende,zaehler_name,einheit,subzaehler_id) values"
                                ' The meter covers only the row's year. For jahr Y, datum_beginn
                                ' is Y followed by 01010000, while datum_ende and datum_lverbrauch
                                ' are Y followed by 12310000; konstante is 1 and subzaehler_id is
                                ' 0.
                                sZaehlEntryQuery &= "('" & SqlText(sEbbBez) & "_Altdaten'," & oVersorgerid & "," & iTarifid & "," & sGruppe & "," & ole_datareader("ebb_id") & "," & ole_datareader("jahr") & "12310000," & ole_datareader("ent_id") & ",1,'" & sNiberEKZ & "','" & SqlText(ole_datareader("en_art")) & "','" & sNiberME & "','" & ole_datareader("jahr") & "01010000','" & ole_datareader("jahr") & "12310000','Altdaten','" & SqlText(ole_datareader("einheit")) & "',0)"
                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)

                                'Versorger: Wenn Energie schon verbraucht gewesen ist, soll der Versorger der historische(aus der eingabemaske) sein

                                sSql = "select max(zaehler_id) as maxid from t_em_zaehler"

                                ' The new meter's id is taken as max(zaehler_id) straight after
                                ' the insert; this holds only while nothing else inserts meters at
                                ' the same time.
                                iZaehlId = m_datasource.GetFirstRow(sSql)("maxid")
                                Dim dsumkosten As Double = ole_datareader("summe_koSum")
                                sZaehlEntryQuery = "insert into t_em_verbrauch (versorger_id,ebb_id,zaehler_id,tarif_id,jahr,tage,gmeh,zeit_von,zeit_bis,gmko,gmkonetto) values"
                                ' One consumption row per source row: tage is fixed at 365, gmeh
                                ' holds the summed energy, gmko holds the summed cost, gmkonetto
                                ' is 0, and the period runs over the whole year.
                                sZaehlEntryQuery &= "(" & oVersorgerid & "," & ole_datareader("ebb_id") & "," & iZaehlId & "," & iTarifid & "," & ole_datareader("jahr") & ",365," & ole_datareader("summe_VB_ENSum").ToString.Replace(",", ".") & ",'" & ole_datareader("jahr") & "01010000','" & ole_datareader("jahr") & "12310000'," & ole_datareader("summe_koSum").ToString.Replace(",", ".") & ",0)"
                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)
                                sSql = "select max(vb_id) as maxid from t_em_verbrauch"
                                ' Read back the same way as the meter id; both detail rows below
                                ' hang on this vb_id.
                                Dim iLastVbId As Integer = m_datasource.GetFirstRow(sSql)("maxid")

                                'alle vorhandenen Daten in altdaten anlegen
                                sZaehlEntryQuery = "insert into t_em_verbrauch_detail ( vb_id,posnr,ebb_id,artikel_id,versorger_id,tarif_id,zaehler_id,zeit_von,zeit_bis,menge,mefaktor,vmenge,preis,menge_e,menge_a) values("
                                ' Position 10 books the summed energy against the carrier's
                                ' old-data article, with mefaktor 1 and zeros for vmenge, preis,
                                ' menge_e and menge_a.
                                sZaehlEntryQuery &= iLastVbId & ",10," & ole_datareader("ebb_id") & "," & iArtFernw & "," & oVersorgerid & "," & iTarifid & "," & iZaehlId & " ,'" & ole_datareader("jahr") & "01010000','" & ole_datareader("jahr") & "12310000'," & ole_datareader("summe_VB_ENSum").ToString.Replace(",", ".") & ",1,0,0,0,0)"

                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)

                                'insert Leistung
                                sZaehlEntryQuery = "insert into t_em_verbrauch_detail ( vb_id,posnr,ebb_id,artikel_id,versorger_id,tarif_id,zaehler_id,zeit_von,zeit_bis,menge,mefaktor,vmenge,preis,menge_e,menge_a) values("
                                sZaehlEntryQuery &= iLastVbId & ",20," & ole_datareader("ebb_id") & "," & iArtikelIDLeistung & "," & oVersorgerid & "," & iTarifid & "," & iZaehlId & " ,'" & ole_datareader("jahr") & "01010000','" & ole_datareader("jahr") & "12310000'," & ole_datareader("p_verrSum").ToString.Replace(",", ".") & ",1,0,0,0,0)"

                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)


                            Else
                                ' A meter from an earlier year of the same building is reused, and
                                ' this year's consumption and detail rows are written exactly as
                                ' in the new-meter branch.
                                iZaehlId = dtEbb.Rows(0)("zaehler_id")
                                Dim dsumkosten As Double = ole_datareader("summe_koSum")
                                sZaehlEntryQuery = "insert into t_em_verbrauch (versorger_id,ebb_id,zaehler_id,tarif_id,jahr,tage,gmeh,zeit_von,zeit_bis,gmko,gmkonetto) values"
                                sZaehlEntryQuery &= "(" & oVersorgerid & "," & ole_datareader("ebb_id") & "," & iZaehlId & "," & iTarifid & "," & ole_datareader("jahr") & ",365," & ole_datareader("summe_VB_ENSum").ToString.Replace(",", ".") & ",'" & ole_datareader("jahr") & "01010000','" & ole_datareader("jahr") & "12310000'," & ole_datareader("summe_koSum").ToString.Replace(",", ".") & ",0)"
                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)

                                sSql = "select max(vb_id) as maxid from t_em_verbrauch"
                                Dim iLastVbId As Integer = m_datasource.GetFirstRow(sSql)("maxid")

                                'alle vorhandenen Daten in altdaten anlegen
                                sZaehlEntryQuery = "insert into t_em_verbrauch_detail ( vb_id,posnr,ebb_id,artikel_id,versorger_id,tarif_id,zaehler_id,zeit_von,zeit_bis,menge,mefaktor,vmenge,preis,menge_e,menge_a) values("
                                sZaehlEntryQuery &= iLastVbId & ",10," & ole_datareader("ebb_id") & "," & iArtFernw & "," & oVersorgerid & "," & iTarifid & "," & iZaehlId & " ,'" & ole_datareader("jahr") & "01010000','" & ole_datareader("jahr") & "12310000'," & ole_datareader("summe_VB_ENSum").ToString.Replace(",", ".") & ",1,0,0,0,0)"

                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)

                                'insert Leistung
                                sZaehlEntryQuery = "insert into t_em_verbrauch_detail ( vb_id,posnr,ebb_id,artikel_id,versorger_id,tarif_id,zaehler_id,zeit_von,zeit_bis,menge,mefaktor,vmenge,preis,menge_e,menge_a) values("
                                sZaehlEntryQuery &= iLastVbId & ",20," & ole_datareader("ebb_id") & "," & iArtikelIDLeistung & "," & oVersorgerid & "," & iTarifid & "," & iZaehlId & " ,'" & ole_datareader("jahr") & "01010000','" & ole_datareader("jahr") & "12310000'," & ole_datareader("p_verrSum").ToString.Replace(",", ".") & ",1,0,0,0,0)"

                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)

                                ' Only datum_lverbrauch is moved to this year's end. Because rows
                                ' arrive in year order, it ends at the latest imported year, while
                                ' datum_beginn and datum_ende keep the values from the year the
                                ' meter was created.
                                sZaehlEntryQuery = "update t_em_zaehler set datum_lverbrauch='" & ole_datareader("jahr") & "12310000' where zaehler_id=" & iZaehlId
                                m_datasource.ExcecuteNonQuery(sZaehlEntryQuery)
                            End If
                        End If

                    End If
                End While
                ' Runs after every consumption row is written and before this connection closes;
                ' it opens a second connection of its own to the same file.
                ImportBezugsgroessen()
                oleConnection.Close()
                End Using
            End If
        Catch ex As Exception
            MsgBox("Fehler beim import der altdaten. " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Reverses the energy import. Children are removed before parents: detail rows, then
    ''' consumption, meters, tariff-article links, articles, tariffs and the supplier, and last the
    ''' reference quantities.
    ''' </summary>
    Public Sub cmdDeleteAltdatenEnergietraeger_Click()
        Try
            Dim sSql As String = ""
            ' Detail rows are found through their consumption row; this covers every consumption
            ' row with jahr below the cutoff, whether imported or entered otherwise.
            sSql = "delete from t_em_verbrauch_detail where vb_id in (select vb_id from t_em_verbrauch where jahr < 2002)"
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_verbrauch where jahr < 2002"
            m_datasource.ExcecuteNonQuery(sSql)

            ' Meters are matched on the zaehler_name 'Altdaten' that the import writes, not on
            ' zaehler_nr.
            sSql = "delete from t_em_zaehler where zaehler_name ='Altdaten'"
            m_datasource.ExcecuteNonQuery(sSql)
            ' Both names must start with Altdaten. This includes AltdatenArtLeistung1, and the
            ' links are removed before the articles themselves.
            sSql = "delete from t_em_tarif_artikel where artikel_id in(select artikel_id from t_em_artikel where kurzname like 'Altdaten%' and name like 'Altdaten%' )"
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "delete from t_em_artikel where kurzname like 'Altdaten%' and name like 'Altdaten%' "
            m_datasource.ExcecuteNonQuery(sSql)

            ' Exactly the six labels CreateTarife uses, so every copy left by repeated imports is
            ' removed.
            sSql = "delete from t_em_tarif where bezeichnung in ('AltdatenFernwärme','AltdatenGas','AltdatenHolz','AltdatenStrom','AltdatenWasser','AltdatenMotoren')"
            m_datasource.ExcecuteNonQuery(sSql)

            sSql = "Delete from t_em_versorger where name='Versorger Altdaten'"
            m_datasource.ExcecuteNonQuery(sSql)

            ' Same seven year prefixes as cmdDelAltdaten_Click, here compared with
            ' left(datumvon,4) instead of LIKE.
            sSql = "delete from t_em_zuw_bezgr_ebb where left(datumvon,4) = '1994' or left(datumvon,4) = '1995' or left(datumvon,4) = '1996' or left(datumvon,4) = '1997' or left(datumvon,4) = '1998' " & _
                " or left(datumvon,4) = '1999' or left(datumvon,4) = '2000'"
            m_datasource.ExcecuteNonQuery(sSql)

            MsgBox("löschen erfolgreich")
        Catch ex As Exception
            MsgBox("Fehler beim löschen." & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the id of the old-data article for en_art, creating it first if missing. The check
    ''' uses only kurzname and art, so the first gid seen for an en_art decides its group and later
    ''' groups reuse that article. Example: gid 1 and en_art W give kurzname AltdatenArtikelW and
    ''' name AltdatenArtikel1.
    ''' </summary>
    Private Function ImportArtikel(ByVal gid As Integer, en_art As String) As Integer
        Try

            Dim sCheckQuery, sSql As String

            sCheckQuery = "select artikel_id from t_em_artikel where kurzname='AltdatenArtikel" & SqlText(en_art) & "' and art='" & SqlText(en_art) & "'"

            Dim dtArtikel As DataTable = m_datasource.RunQuery(sCheckQuery)
            If dtArtikel.Rows.Count = 0 Then
                sSql = "insert into t_em_artikel(gruppe,kurzname,name,art,faktor,mwst) values(" & gid & ",'AltdatenArtikel" & SqlText(en_art) & "','AltdatenArtikel" & gid & "','" & SqlText(en_art) & "',1,1)"
                m_datasource.ExcecuteNonQuery(sSql)
                ' The new id is read back as max(artikel_id) right after the insert.
                Dim sMaxQuery As String = "select max(artikel_id) as maxid from t_em_artikel"
                Dim iMaxId As DataRow = m_datasource.GetFirstRow(sMaxQuery)
                Dim iArtikelID As Integer = iMaxId("maxid")
                Return iMaxId("maxid")
            Else
                Return dtArtikel.Rows(0)("artikel_id")
            End If


        Catch ex As Exception
            ' After an error the function ends without a Return and gives 0.
            MsgBox("Fehler beim importieren der artikel." & ex.Message)

        End Try
    End Function
    ''' <summary>
    ''' Inserts one tariff with fo_vergleich 1 and mengeneinheit kWh on every call; there is no
    ''' existence check.
    ''' </summary>
    Private Sub CreateTarife(ByVal gid As Integer, Bez As String, abkuerz As String)
        Try

            Dim sSql As String = "insert into t_em_tarif(gruppe,bezeichnung,tarifabkuerz,fo_vergleich,mengeneinheit) values(" & gid & ",'" & Bez & "','" & abkuerz & "',1,'kWh')"

            m_datasource.ExcecuteNonQuery(sSql)
        Catch ex As Exception
            MsgBox("Fehler beim anlegen" & ex.Message)


        End Try

    End Sub
    ''' <summary>
    ''' Narrows the group filter by the label CreateTarife gives that group. A group outside 1, 2,
    ''' 3, 10, 20 and 30 is matched on gruppe alone and yields that group's first tariff. On error
    ''' an OkCancel message is shown and 0 is returned.
    ''' </summary>
    Private Function GetTarifID(gID As Integer) As Integer
        Dim sSql As String
        Try
            sSql = "select tarif_id from t_em_tarif where gruppe=" & gID
            If gID = 1 Then
                sSql &= " and bezeichnung='AltdatenFernwärme' "
            ElseIf gID = 2 Then
                sSql &= " and bezeichnung='AltdatenGas' "
            ElseIf gID = 3 Then
                sSql &= " and bezeichnung='AltdatenHolz' "
            ElseIf gID = 10 Then
                sSql &= " and bezeichnung='AltdatenStrom' "
            ElseIf gID = 20 Then
                sSql &= " and bezeichnung='AltdatenWasser' "
            ElseIf gID = 30 Then
                sSql &= " and bezeichnung='AltdatenMotoren' "
            End If

            Return m_datasource.GetFirstRow(sSql)("Tarif_id")


        Catch ex As Exception
            MsgBox("fehler beim auslesen tarifid. " & ex.Message, MsgBoxStyle.OkCancel)
        End Try
    End Function
    Private Sub InsertTarifArtikel(ByVal gid As Integer)
        Try
            Dim iTarif As Integer = 0
            ' The pattern selects only articles created by ImportArtikel; the demand article is
            ' not included.
            Dim sSelect As String = "select artikel_id,gruppe from t_em_artikel where gruppe=" & gid & " and kurzname like 'AltdatenArtikel%'"
            Dim dtArtikel As DataTable = m_datasource.RunQuery(sSelect)
            ' Positions go up in steps of ten in row order. For example, two articles in group 2
            ' get posnr 10 and 20 on the group's tariff.
            Dim iPosCounter As Integer = 10
            For Each drArtikel As DataRow In dtArtikel.Rows
                ' Every article here has gruppe equal to gid, so each iteration resolves the same
                ' tariff.
                iTarif = GetTarifID(drArtikel("Gruppe"))
                Dim sCmd As String = "insert into t_em_tarif_artikel(tarif_id,posnr,artikel_id,mefaktor) values "
                sCmd &= "(" & iTarif & "," & iPosCounter & "," & drArtikel("artikel_id") & ",1)"
                m_datasource.ExcecuteNonQuery(sCmd)
                iPosCounter = iPosCounter + 10
            Next
        Catch ex As Exception
            MsgBox("Fehler beim insert der tarif_artikel." & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds date-ranged reference quantities per building from the import file: bezgr_id 1 holds
    ''' fl_hz and bezgr_id 6 holds hoehe. Each value run gets one row that starts at the first year
    ''' and is stretched to the last year with the same value.
    ''' </summary>
    Private Sub ImportBezugsgroessen()
        Try
            ' Last ebb_id seen. Starting at 0 means the first row always counts as a new building,
            ' which clears both empty lists.
            Dim iarlast As Integer = 0
            Dim iarlistfl As New List(Of Double)
            Dim iIDfl As Integer = 0
            Dim iarlisthoe As New List(Of Double)
            Dim iIDHoe As Integer = 0
            Dim sMsg As String = ""
            Using oleConnection As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:\datenimport.mdb;")
            oleConnection.Open()
            Dim ole_sqlcmnd3 As New OleDbCommand("select ebb_id,fl_hz,jahr,hoehe from qryDBEN_94_01_mit_T_EM_Energie where len(en_art) > 0 group by ebb_id,jahr,fl_hz,hoehe order by ebb_id,jahr ", oleConnection)
            Dim ole_datareader3 As OleDbDataReader = ole_sqlcmnd3.ExecuteReader
            While ole_datareader3.Read
                'Fläche
                If iarlast <> ole_datareader3("ebb_id") Then
                    iarlistfl.Clear()
                    iarlisthoe.Clear()
                End If
                ' Rows arrive sorted by ebb_id and jahr. A value equal to the last one recorded for
                ' this building extends that record instead of starting a new one. Example: area 500
                ' in 1995, 1996 and 1997 gives one record from '199501010000' to '199712310000'. A
                ' value that returns to an earlier one starts a new record.
                If iarlistfl.Count > 0 AndAlso iarlistfl(iarlistfl.Count - 1) = CDbl(ole_datareader3("fl_hz")) Then
                    ' Extends the record created last for this building's area, whose id is held
                    ' in iIDfl, to the end of the current year.
                    sMsg = "update t_em_zuw_bezgr_ebb set datumbis='" & ole_datareader3("jahr") & "12310000' where id = " & iIDfl
                    Dim ibeizugs As DataTable = m_datasource.RunQuery(sMsg)
                Else
                    ' This check does not filter on bezgr_id. Any row for the building that starts
                    ' in this year blocks the area insert, and then neither the list nor iIDfl
                    ' changes.
                    sMsg = "select id from t_em_zuw_bezgr_ebb where datumvon='" & ole_datareader3("jahr") & "01010000' and ebb_id=" & ole_datareader3("ebb_id")
                    Dim ibeiInsert As DataTable = m_datasource.RunQuery(sMsg)
                    If ibeiInsert.Rows.Count = 0 Then
                        sMsg = "insert into t_em_zuw_bezgr_ebb (bezgr_id,ebb_id,menge,datumvon,datumbis) values(1," & ole_datareader3("ebb_id") & "," & ole_datareader3("fl_hz").ToString.Replace(",", ".") & ",'" & ole_datareader3("jahr") & "01010000','" & ole_datareader3("jahr") & "12310000')"

                        m_datasource.ExcecuteNonQuery(sMsg)
                        ' Recording the value lets the next year with the same area extend this
                        ' record instead of inserting a new one.
                        iarlistfl.Add(ole_datareader3("fl_hz"))
                        sMsg = "select max(id) as maxid from t_em_zuw_bezgr_ebb"
                        iIDfl = m_datasource.GetFirstRow(sMsg)("maxid")
                    End If
                End If
                'Höhe
                If iarlisthoe.Count > 0 AndAlso iarlisthoe(iarlisthoe.Count - 1) = CDbl(ole_datareader3("hoehe")) Then
                    sMsg = "update t_em_zuw_bezgr_ebb set datumbis='" & ole_datareader3("jahr") & "12310000' where id = " & iIDHoe
                    Dim ibeizugs As DataTable = m_datasource.RunQuery(sMsg)
                Else
                    ' Unlike the area check, this one looks only at existing bezgr_id 6 rows.
                    sMsg = "select id from t_em_zuw_bezgr_ebb where bezgr_id=6 and datumvon='" & ole_datareader3("jahr") & "01010000' and ebb_id=" & ole_datareader3("ebb_id")
                    Dim ibeiInsert As DataTable = m_datasource.RunQuery(sMsg)
                    If ibeiInsert.Rows.Count = 0 Then
                        sMsg = "insert into t_em_zuw_bezgr_ebb (bezgr_id,ebb_id,menge,datumvon,datumbis) values(6," & ole_datareader3("ebb_id") & "," & ole_datareader3("hoehe").ToString.Replace(",", ".") & ",'" & ole_datareader3("jahr") & "01010000','" & ole_datareader3("jahr") & "12310000')"

                        m_datasource.ExcecuteNonQuery(sMsg)
                        iarlisthoe.Add(ole_datareader3("hoehe"))
                        sMsg = "select max(id) as maxid from t_em_zuw_bezgr_ebb"
                        iIDHoe = m_datasource.GetFirstRow(sMsg)("maxid")
                    End If
                End If


                ' Stored after both quantities are handled, so the next row can detect a change of
                ' building.
                iarlast = ole_datareader3("ebb_id")

            End While

            oleConnection.Close()
            End Using
        Catch ex As Exception
            MsgBox("Fehler beim import der bezugsgrößen. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Loads month-level heating-degree rows from the source table into t_em_hgt, one month column
    ''' per source row. Example: twelve rows for one place and year give one insert with the first
    ''' month, then eleven updates that each set one more month, because the check is run again for
    ''' every row.
    ''' </summary>
    Public Shared Sub Import_alle_HGT(ds As TORTERIODataSource)
        Try
            Dim sSql As String = "select * from T_EM_HGT_Von_StatAustria"
            Dim dtAll As DataTable = ds.RunQuery(sSql)
            For Each drHGT As DataRow In dtAll.Rows
                ' Municipality names that occur in more than one federal state get a state suffix,
                ' so they stay apart as t_em_hgt keys. Only the in-memory row changes, not the
                ' source table.
                If drHGT("gemeinde") = "GMUEND" AndAlso drHGT("bundesland") = "KAERNTEN" Then
                    drHGT("gemeinde") = "GMUEND(KAE)"
                ElseIf drHGT("gemeinde") = "GMUEND" AndAlso drHGT("bundesland") = "NIEDEROESTERREICH" Then
                    drHGT("gemeinde") = "GMUEND(NOE)"
                ElseIf drHGT("gemeinde") = "KRUMBACH" AndAlso drHGT("bundesland") = "NIEDEROESTERREICH" Then
                    drHGT("gemeinde") = "KRUMBACH(NOE)"
                ElseIf drHGT("gemeinde") = "KRUMBACH" AndAlso drHGT("bundesland") = "VORARLBERG" Then
                    drHGT("gemeinde") = "KRUMBACH(V)"
                ElseIf drHGT("gemeinde") = "WARTH" AndAlso drHGT("bundesland") = "NIEDEROESTERREICH" Then
                    drHGT("gemeinde") = "WARTH(NOE)"
                ElseIf drHGT("gemeinde") = "WARTH" AndAlso drHGT("bundesland") = "VORARLBERG" Then
                    drHGT("gemeinde") = "WARTH(V)"
                End If
                ' The existence check is keyed on ort, bezirk and jahr, so equal names in
                ' different districts give separate rows.
                Dim sCheckquery As String = "select * from t_em_hgt where ort='" & SqlText(drHGT("gemeinde")) & "' and bezirk='" & SqlText(drHGT("bezirk")) & "' and jahr='" & drHGT("jahr") & "'" & vbNewLine

                Dim dtCheck As DataTable = ds.RunQuery(sCheckquery)
                ' A new manager per source row. bundesland, adrhg and seehöhe are always written,
                ' so an update also overwrites them.
                Dim aManager As New InsertUpateManager(ds, "t_em_hgt")
                aManager.AddDataParameter("bundesland", drHGT("bundesland"))
                aManager.AddDataParameter("adrhg", drHGT("gemeinde"))
                aManager.AddDataParameter("seehöhe", drHGT("seehoehe"))

                ' monat picks the single month column to write; a value outside 1 to 12 writes no
                ' month at all.
                If drHGT("monat") = 1 Then

                    ' Dots are turned into commas before CDbl; this is the reverse of the
                    ' comma-to-dot swap the other imports use when building SQL text.
                    aManager.AddDataParameter("jan", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 2 Then
                    aManager.AddDataParameter("feb", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 3 Then
                    aManager.AddDataParameter("mar", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 4 Then
                    aManager.AddDataParameter("apr", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 5 Then
                    aManager.AddDataParameter("mai", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 6 Then
                    aManager.AddDataParameter("jun", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 7 Then
                    aManager.AddDataParameter("jul", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 8 Then
                    aManager.AddDataParameter("aug", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 9 Then
                    aManager.AddDataParameter("sep", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 10 Then
                    aManager.AddDataParameter("okt", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 11 Then
                    aManager.AddDataParameter("nov", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                ElseIf drHGT("monat") = 12 Then
                    aManager.AddDataParameter("dez", CDbl(drHGT("hgt").ToString.Replace(".", ",")))
                End If

                ' The key columns are written as data only on insert; on update they serve as the
                ' where filter instead.
                If dtCheck.Rows.Count = 0 Then

                    aManager.AddDataParameter("bezirk", drHGT("bezirk"))
                    aManager.AddDataParameter("ort", drHGT("gemeinde"))
                    aManager.AddDataParameter("Jahr", drHGT("jahr"))
                    aManager.PerformInsert()
                Else
                    aManager.AddWhereParameter("ort", drHGT("gemeinde"))
                    aManager.AddWhereParameter("bezirk", drHGT("bezirk"))
                    aManager.AddWhereParameter("Jahr", drHGT("jahr"))
                    aManager.PerformUpdate()
                End If

            Next

            ' Shown only after every source row has been processed without an exception.
            MsgBox("durch")
        Catch ex As Exception

            ' Unlike the other imports, errors here go to LogHandler.ShowError with the exception
            ' instead of a plain message box.
            LogHandler.ShowError(GetType(Importfunktionen), "Fehler beim Import " & ex.Message, ex)
        End Try
    End Sub

End Class
