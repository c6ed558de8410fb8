' Builds an Excel report of every meter with its site, site type, supplier and energy carrier,
' queried from the data source and written to a new workbook. The method starts Excel through
' late-bound COM, runs one joined query, and copies the result into a 2D array taken from the
' sheet. It then writes the array back in a single assignment and formats the header row. Any
' failure goes to the shared error handler.
Imports TORTERIO.XMLStructure
Imports EnergieBewertung_SV.Plausicheck
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports TORTERIO.Forms
Imports TORTERIO.View

Partial Public Class Standardreports

    ''' <summary>
    ''' m_ds supplies the query result as a DataTable through RunQuery; the workbook is left open
    ''' and visible for the user.
    ''' </summary>
    Public Shared Sub ReportZaehlpunktLieferant(ByVal m_ds As TORTERIODataSource)
        Dim x1App, x1Rng, x1set, x1Tmp
        Try

            ' Late binding needs an installed Excel; if creation fails, control jumps straight to
            ' the Catch block.
            x1App = CreateObject("Excel.Application")
            x1App.Visible = True
            x1App.Workbooks.Add()

            x1set = x1App.Worksheets(1)
            x1set.Select()
            x1Tmp = x1set.Range("A1")
            ' Setting text format before writing keeps numeric-looking strings, such as postal
            ' codes with leading zeros or long meter numbers, as text instead of letting Excel
            ' convert them.
            x1set.Columns("A:O").NumberFormat = "@"

            Dim sSQL As String = ""
            ' The left joins keep meters that have no supplier, site, site type or energy carrier;
            ' those columns come back as DBNull, which ToString later turns into empty cells.
            sSQL &= "select ebbtyp.TYPBEZEICHNUNG,ebb.BEZEICHNUNG, zae.zaehler_id,zae.ZAEHLER_NAME,zae.ZAEHLER_NR, zae.ebb_id,zae.Zaehlpunkt,zae.VERSORGER_ID,vers.NAME as versorgername" & vbCrLf
            sSQL &= ",ebb.ADRHG,ebb.ORT,ebb.PLZ,zae.NETZEBENE,zae.NETZVERLUSTEBENE,t_em_energie.NAME as energietraegername" & vbCrLf
            sSQL &= " from t_em_zaehler zae" & vbCrLf
            sSQL &= " left join T_EM_VERSORGER vers on vers.VERSORGER_ID = zae.VERSORGER_ID " & vbCrLf
            sSQL &= " left join t_em_ebb ebb on ebb.EBB_ID = zae.EBB_ID" & vbCrLf
            sSQL &= " left join T_EM_EBBTYP ebbtyp on ebbtyp.TYP_ID = ebb.TYP_ID" & vbCrLf
            sSQL &= "left join t_em_energie on t_em_energie.ent_id = zae.energietraeger " & vbCrLf

            sSQL &= "  order by ebbtyp.TYPBEZEICHNUNG, ebb.BEZEICHNUNG" & vbCrLf

            Dim tmpDatatable1 As DataTable = m_ds.RunQuery(sSQL)

            Dim x1Arr As Array
            x1Arr = x1set.UsedRange.Value2
            ' Value2 of this range yields a 1-based array indexed (row, column), sized row count
            ' plus 10 by 15 columns; with 3 result rows that is A1:O13, 13 by 15.
            x1Arr = x1set.Range("A1:O" & tmpDatatable1.Rows.Count + 10).Value2

            Dim dtRow As DataRow
            ' Despite the names, x is the first data row and y the first column, so xL walks rows
            ' and yL walks columns.
            Dim x As Integer = 2
            Dim y As Integer = 1

            Dim xL As Integer = x
            Dim yL As Integer = y

            ' Headers fill row 1, columns 1 to 12; their order must match the field order in the
            ' loop below.
            x1Arr(1, yL) = "EBBTyp Bezeichnung"
            yL += 1
            x1Arr(1, yL) = "EBB-Bezeichnung"
            yL += 1
            x1Arr(1, yL) = "Straße"
            yL += 1
            x1Arr(1, yL) = "Ort"
            yL += 1
            x1Arr(1, yL) = "PLZ"
            yL += 1
            x1Arr(1, yL) = "Zählernr."
            yL += 1
            x1Arr(1, yL) = "Zählername"
            yL += 1
            x1Arr(1, yL) = "Zählpunkt"
            yL += 1
            x1Arr(1, yL) = "Versorgername"
            yL += 1
            x1Arr(1, yL) = "Netzebene"
            yL += 1
            x1Arr(1, yL) = "Netzverlustebene"
            yL += 1
            x1Arr(1, yL) = "Energieträgername"
            yL += 1

            yL = y

            ' Each result row becomes one sheet row starting at row 2, and yL is reset to column 1
            ' afterwards.
            For Each dtRow In tmpDatatable1.Rows
                x1Arr(xL, yL) = dtRow("TYPBEZEICHNUNG").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("bezeichnung").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("ADRHG").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("ort").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("plz").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("zaehler_nr").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("ZAEHLER_NAME").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("Zaehlpunkt").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("versorgername").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("NETZEBENE").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("NETZVERLUSTEBENE").ToString()
                yL += 1
                x1Arr(xL, yL) = dtRow("energietraegername").ToString()

                xL += 1
                yL = y
            Next

            ' Writing the whole array at once avoids one COM call per cell; rows past the data get
            ' back the values read earlier.
            x1set.Range("A1:O" & tmpDatatable1.Rows.Count + 10).Value2 = x1Arr

            x1set.Columns("A:O").EntireColumn.Autofit()

            ' Titelzeile formatieren 
            Dim x1HRng = x1set.Range("A1:Z1")
            ' The bold range runs to column Z, wider than the 12 columns filled.
            x1HRng.Select()
            x1HRng.Font.Bold = True

            x1set.Range("A1").Select()

            ' Reached only if every step above succeeded.
            MsgBox("Bericht erfolgreich.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Nothing)

        Catch ex As Exception
            ' Excel stays open with whatever was written before the error.
            TORTERIO.LogHandler.ShowError(GetType(Standardreports), "Fehler im Bericht " & vbCrLf & ex.Message, ex)
        End Try
    End Sub

End Class
