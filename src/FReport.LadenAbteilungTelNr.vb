' Builds report text for a personnel number: a comma-joined list of its department names, and its
' phone number via FZaehlerEdit.
Imports TORTERIO.XMLStructure

Partial Public Class FReport
	Inherits System.Windows.Forms.Form

#Region "Variablen"
#End Region '"Variablen"
#Region "Private Functions"
	Private Function LadenAbteilung(pnr As String) As String
		Try
			Dim sSQL As String = "select name_lang from t_fm_abteilung left join t_fm_belegpers on t_fm_abteilung.id = t_fm_belegpers.abt_id and version_id in (select distinct id from t_fm_version where ber_id = 2 and bestand=1) "
			' Doubling single quotes keeps pnr inside the SQL string literal.
			sSQL = sSQL & " where t_fm_belegpers.pnr = '" & Replace(pnr, "'", "''") & "' group by name_lang"

			Dim dt As DataTable = m_datasource.RunQuery(sSQL)

			Dim sAbt As String = ""
			For Each dr As DataRow In dt.Rows
				' E.g. rows "A<BR>" and "B" give "A,B," before the trailing comma is trimmed.
				sAbt = sAbt & Replace(dr.Item("name_lang").ToString(), "<BR>", "") & ","
			Next

			Return sAbt.TrimEnd(","c)
		Catch ex As Exception
			' Any error shows a message and yields an empty string.
			MsgBox("Fehler beim Laden der Abteilung. " & ex.Message, MsgBoxStyle.Exclamation)
			Return ""
		End Try

	End Function
	Private Function LadenTelNr(pnr As String) As String
		Return FZaehlerEdit.LadenTelNr(m_datasource, pnr)
	End Function
#End Region
End Class
