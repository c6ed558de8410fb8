' Computes per-area ratio columns for Excel report rows, either live on a late-bound worksheet or
' inside a two-dimensional array that is filled row by row. Spaltenberechnung reads one sheet row
' through Spaltenwertauslesen and writes columns 19–24. SchreibenGesamtsumme fills a "Gesamt" row
' of the array with totals, per-m2 values and formula text. That formula text points at the base
' year's sheet through row numbers looked up in tdicKnotenBasisjahr under the key
' ebbid_Enart_witterung. GetRowNumber maps a year to a fixed row index.
Partial Public Class FReport
	Inherits Form
#Region "Deklaration"

    Private Sub Spaltenberechnung(xlblatt As Object, xlzelle As Object, rowidx As Integer)

		Try
			xlzelle = xlblatt.Range("A1")
			' Columns 19–24 are columns 5, 6, 8, 9, 11 and 12 divided by column 17, the same split
			' SchreibenGesamtsumme uses. The first failure skips the remaining columns and
			' shows a message.
			xlzelle(rowidx, 19) = Spaltenwertauslesen(rowidx, 5, xlzelle, xlblatt) / Spaltenwertauslesen(rowidx, 17, xlzelle, xlblatt)

			xlzelle = xlblatt.Range("A1")
			' Both operands are Double, so a 0 in column 17 yields an infinite or NaN quotient
			' instead of an exception, and the Catch does not see it.
			xlzelle(rowidx, 20) = Spaltenwertauslesen(rowidx, 6, xlzelle, xlblatt) / Spaltenwertauslesen(rowidx, 17, xlzelle, xlblatt)

			xlzelle = xlblatt.Range("A1")
			xlzelle(rowidx, 21) = Spaltenwertauslesen(rowidx, 8, xlzelle, xlblatt) / Spaltenwertauslesen(rowidx, 17, xlzelle, xlblatt)

			xlzelle = xlblatt.Range("A1")
			xlzelle(rowidx, 22) = Spaltenwertauslesen(rowidx, 9, xlzelle, xlblatt) / Spaltenwertauslesen(rowidx, 17, xlzelle, xlblatt)

			xlzelle = xlblatt.Range("A1")
			xlzelle(rowidx, 23) = Spaltenwertauslesen(rowidx, 11, xlzelle, xlblatt) / Spaltenwertauslesen(rowidx, 17, xlzelle, xlblatt)

			xlzelle = xlblatt.Range("A1")
			xlzelle(rowidx, 24) = Spaltenwertauslesen(rowidx, 12, xlzelle, xlblatt) / Spaltenwertauslesen(rowidx, 17, xlzelle, xlblatt)
		Catch ex As Exception
			MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
		End Try

	End Sub

	Private Function Spaltenwertauslesen(rowidx As Integer, colidx As Integer, xlz As Object, xlb As Object) As Double

		Try
			xlz = xlb.Range("A1")
			' Indexing a range anchored at A1 gives the absolute cell at row rowidx, column
			' colidx. Text that cannot convert to Double throws, so the function also returns 0
			' for it.
			xlz = xlz(rowidx, colidx)
			' Select changes the sheet selection. An empty cell reads as 0, and an error before
			' the value is read returns 0.
			Spaltenwertauslesen = xlz.Value
			' The value is already assigned here, so a failing Select still returns the value that
			' was read.
			xlz.Select()
		Catch ex As Exception

		End Try

	End Function

	''' <summary>
	''' The array is changed in place. On failure, columns written before the error stay in the
	''' caller's array while Nothing is returned. A missing tDicGesamtSumme key, non-numeric
	''' thgtbasis or unconvertible twitterung ends in that path.
	''' </summary>
	Private Function SchreibenGesamtsumme(x As Array, idxRow As Integer, jahr As Integer, tEnart As String, tBasisHgt As String, tHgtJahreswerte As String, tGSumE As Double, tGsumF As Double, tGsumG As Double, tGsumH As Double, tGsumI As Double, tGsumJ As Double, tGsumK As Double, tGsumL As Double, tGsumM As Double, tgsumQ As Double, tgsumR As Double, tGsumS As Double, tGsumT As Double, tGsumU As Double, tGsumV As Double, tGSumW As Double, tGsumX As Double, tGsumY As Double, tGsumZ As Double, tGsumAA As Double, tGsumAE As Double, tGsumAG As Double, thgtbasis As String, ebbid As Integer, m2 As Double, twitterung As String, tDicGesamtSumme As Dictionary(Of String, Double), KnotenOrGesamtSumme As String, FormelAQ As String, tdicKnotenBasisjahr As Dictionary(Of String, String)) As Array

		Try

			x(idxRow, 1) = ebbid
			x(idxRow, 2) = "Gesamt"
			x(idxRow, 3) = jahr
			x(idxRow, 4) = tEnart
			x(idxRow, 5) = tGSumE
			x(idxRow, 6) = tGsumF
			x(idxRow, 7) = tGsumG
			x(idxRow, 8) = tGsumH
			x(idxRow, 9) = tGsumI
			x(idxRow, 10) = tGsumJ
			x(idxRow, 11) = tGsumK
			x(idxRow, 12) = tGsumL
			x(idxRow, 13) = tGsumM
			x(idxRow, 14) = thgtbasis

			' The dictionary value is appended after a column letter, so it acts as a row number
			' on the base-year sheet. For example, thgtbasis "2010" and value "12" make
			' "='2010'!O12".
			If tdicKnotenBasisjahr.ContainsKey(ebbid & "_" & tEnart & "_" & twitterung) Then
				If jahr = thgtbasis Then
					' Any value other than "K" or "G" leaves column 15 unset in the base year.
					If KnotenOrGesamtSumme = "K" Then
						x(idxRow, 15) = tDicGesamtSumme("tKsumAO") / tGsumY
					ElseIf KnotenOrGesamtSumme = "G" Then
						x(idxRow, 15) = tDicGesamtSumme("tGSumAO") / tGsumY
					End If

				Else
					x(idxRow, 15) = "='" & thgtbasis & "'!O" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				End If
			Else
				x(idxRow, 15) = "0"
			End If

			' Q serves only as this guard: column 16 is R per m2, forced to 0 when R or Q is 0.
			If tgsumR = 0 OrElse tgsumQ = 0 Then
				x(idxRow, 16) = 0
			Else
				x(idxRow, 16) = tgsumR / m2
			End If


			x(idxRow, 17) = m2
			x(idxRow, 18) = tgsumR

			' These match Spaltenberechnung's split, with m2 as the divisor. For example, E 5000
			' and m2 250 give 20 in column 19.
			If m2 = 0 Then
				x(idxRow, 19) = 0
				x(idxRow, 20) = 0
				x(idxRow, 21) = 0
				x(idxRow, 22) = 0
				x(idxRow, 23) = 0
				x(idxRow, 24) = 0
			Else
				x(idxRow, 19) = tGSumE / m2
				x(idxRow, 20) = tGsumF / m2
				x(idxRow, 21) = tGsumH / m2
				x(idxRow, 22) = tGsumI / m2
				x(idxRow, 23) = tGsumK / m2
				x(idxRow, 24) = tGsumL / m2
			End If

			x(idxRow, 25) = tGsumY
			x(idxRow, 26) = tGsumZ
			x(idxRow, 27) = tGsumAA

			' CBool accepts "True"/"False" or numeric text. Other text throws and the whole row
			' returns Nothing.
			If Not IsDBNull(twitterung) AndAlso Not CBool(twitterung) Then
				x(idxRow, 30) = "N"
			ElseIf Not IsDBNull(twitterung) AndAlso CBool(twitterung) Then
				x(idxRow, 30) = "J"
			End If

			x(idxRow, 31) = tGsumAE


			If tdicKnotenBasisjahr.ContainsKey(ebbid & "_" & tEnart & "_" & twitterung) Then
				If m2 = 0 Then
					x(idxRow, 33) = "0"
				Else
					' InvariantCulture writes a period as the decimal separator whatever the
					' thread culture is. For example, R 3000, m2 200, base "2010" and row "12"
					' give "=15/'2010'!P12".
					x(idxRow, 33) = "=" & (tgsumR / m2).ToString(System.Globalization.CultureInfo.InvariantCulture) & "/'" & thgtbasis & "'!P" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				End If
			End If


			' Other years link to the base sheet's column F. The base year itself writes the node
			' or total value from the dictionary.
			If jahr <> thgtbasis Then
				If tdicKnotenBasisjahr.ContainsKey(ebbid & "_" & tEnart & "_" & twitterung) Then
					x(idxRow, 36) = "='" & thgtbasis & "'!F" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				End If

			ElseIf KnotenOrGesamtSumme = "K" Then
				x(idxRow, 36) = tDicGesamtSumme("tKsumAJ")
			ElseIf KnotenOrGesamtSumme = "G" Then
				x(idxRow, 36) = tDicGesamtSumme("tGSumAJ")

			End If

			If tdicKnotenBasisjahr.ContainsKey(ebbid & "_" & tEnart & "_" & twitterung) Then
				x(idxRow, 37) = "='" & thgtbasis & "'!Q" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
			End If

			If tdicKnotenBasisjahr.ContainsKey(ebbid & "_" & tEnart & "_" & twitterung) Then
				x(idxRow, 38) = "='" & thgtbasis & "'!V" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				x(idxRow, 39) = "='" & thgtbasis & "'!I" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				x(idxRow, 40) = "='" & thgtbasis & "'!G" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				x(idxRow, 41) = "='" & thgtbasis & "'!R" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				x(idxRow, 42) = "='" & thgtbasis & "'!I" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung) & "* '" & thgtbasis & "'!O" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)
				' This uses the current year's sheet, but with the row number taken from the
				' base-year lookup.
				x(idxRow, 43) = "='" & jahr & "'!I" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung) & "* '" & jahr & "'!P" & tdicKnotenBasisjahr(ebbid & "_" & tEnart & "_" & twitterung)

			End If


			Return x
		Catch ex As Exception
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' Years 1994 to 2021 map to consecutive rows 36 to 63 (year − 1958), except 2018, which
	''' returns m_IDX_Endjahr. For example, "2005" gives 47. Other years return 0, and non-numeric
	''' text shows a message and also returns 0.
	''' </summary>
	Public Shared Function GetRowNumber(tjahr As String) As Integer

		Try
			If tjahr = 1994 Then
				Return 36
			ElseIf tjahr = 1995 Then
				Return 37
			ElseIf tjahr = 1996 Then
				Return 38
			ElseIf tjahr = 1997 Then
				Return 39
			ElseIf tjahr = 1998 Then
				Return 40
			ElseIf tjahr = 1999 Then
				Return 41
			ElseIf tjahr = 2000 Then
				Return 42
			ElseIf tjahr = 2001 Then
				Return 43
			ElseIf tjahr = 2002 Then
				Return 44
			ElseIf tjahr = 2003 Then
				Return 45
			ElseIf tjahr = 2004 Then
				Return 46
			ElseIf tjahr = 2005 Then
				Return 47
			ElseIf tjahr = 2006 Then
				Return 48
			ElseIf tjahr = 2007 Then
				Return 49
			ElseIf tjahr = 2008 Then
				Return 50
			ElseIf tjahr = 2009 Then
				Return 51
			ElseIf tjahr = 2010 Then
				Return 52
			ElseIf tjahr = 2011 Then
				Return 53
			ElseIf tjahr = 2012 Then
				Return 54
			ElseIf tjahr = 2013 Then
				Return 55
			ElseIf tjahr = 2014 Then
				Return 56
			ElseIf tjahr = 2015 Then
				Return 57
			ElseIf tjahr = 2016 Then
				Return 58
			ElseIf tjahr = 2017 Then
				Return 59
			ElseIf tjahr = 2018 Then
				Return m_IDX_Endjahr
			ElseIf tjahr = 2019 Then
				Return 61
			ElseIf tjahr = 2020 Then
				Return 62
			ElseIf tjahr = 2021 Then
				Return 63
			End If
		Catch ex As Exception
			MsgBox("Fehler: " & ex.Message, MsgBoxStyle.Critical)
		End Try

	End Function



#End Region


End Class
