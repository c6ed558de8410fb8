' Builds the three header rows of a report grid and lays them out on an Excel worksheet through
' late-bound COM calls. Ueberschrift writes group titles in row 1, units in row 2 and sub-headings
' in row 3 into a 2-D array whose column numbers match sheet columns, so column 3 is C and 27 is
' AA. BlattFormatieren then merges each group title and unit across its sub-columns, centres rows
' 1–3 and has umrahmen draw a border around every block.
Imports System.Data.OleDb
Imports ISHObjectLibrary
Imports ISHObjectLibrary.Connection



Partial Public Class FReport
  Inherits Form


#Region "Berichts Funktionen"
  ''' <summary>
  ''' The array must reach index 3 in its first dimension and 31 in its second. A smaller array
  ''' throws, shows a message and returns Nothing, so callers must check for Nothing. Cells not
  ''' named here, such as column 28, keep the values passed in.
  ''' </summary>
  Private Function Ueberschrift(ByVal x As Array, ByVal tjahr As Integer) As Array
    Try
      x(1, 1) = "Gebäude"
      x(1, 3) = "Energiekennzahl"
      x(2, 3) = "kWh/m2a"
      x(3, 3) = "Wärme"
      ' A separate supplier-corrected heat column is labelled only for years before 2005. For 2005
      ' or later, columns 4 and 9 stay as passed in.
      If tjahr < 2005 Then
        x(3, 4) = "Wärme Versorgerkorrigiert"
      End If
      x(3, 5) = "Versorger und HGT korrigiert"
      x(3, 6) = "Strom"
      x(3, 7) = "Gesamt"

      x(1, 8) = "Energiekennzahl"
      x(2, 8) = "Wh/m2aHGT"
      x(3, 8) = "Wärme"
      If tjahr < 2005 Then
        x(3, 9) = "Wärme Versorgerkorrigiert"
      End If
      x(3, 10) = "Wärme Versorger und  HGT korrigiert"
      x(3, 11) = "Strom"
      x(3, 12) = "Gesamt"

      x(1, 13) = "SPEZIFISCHE KOSTEN"
      x(2, 13) = "€/m2a"
      x(3, 13) = "Wärme"
      x(3, 14) = "Strom"
      x(3, 15) = "Gesamt"


      x(1, 16) = "SPEZIFISCHE KOSTEN"
      x(2, 16) = "€/m2aHGT"
      x(3, 16) = "Wärme"
      x(3, 17) = "Strom"
      x(3, 18) = "Gesamt"

      x(3, 19) = "m2"
      x(3, 20) = "HGT"
      x(3, 21) = "m2xHGT"

      x(1, 22) = "Kosten"
      x(2, 22) = "€"
      x(3, 22) = "Wärme"
      x(3, 23) = "Strom"
      x(3, 24) = "Gesamt"

      x(1, 25) = "Energieverbrauch"
      x(2, 25) = "kWh"
      x(3, 25) = "Wärme"
      x(3, 26) = "Strom"
      x(3, 27) = "Gesamt"

      x(3, 29) = "Hochgerechnet W"
      x(3, 30) = "Hochgerechnet E"
      x(3, 31) = "Verbrauch Versorger und HGT Korri"


      Return x
    Catch Ex As Exception
      MsgBox("Fehler beim Schreiben der Überschriften. " & Ex.Message)
      Return Nothing

    End Try

  End Function
  Private Sub BlattFormatieren(ByVal xlblatt As Object, ByVal xlzelle As Object)
    Try

      ' Each merge spans one array group. For example, C1:G1 covers columns 3–7 under
      ' "Energiekennzahl" in kWh/m2a.
      xlzelle = xlblatt.Range("C1:G1")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("C2:G2")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("H1:L1")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("H2:L2")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("M1:O1")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("M2:O2")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("P1:R1")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("P2:R2")
      xlzelle.MergeCells = True


      xlzelle = xlblatt.Range("V1:X1")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("V2:X2")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("Y1:AA1")
      xlzelle.MergeCells = True

      xlzelle = xlblatt.Range("Y2:AA2")
      xlzelle.MergeCells = True

      ' Centres all three header rows from A to AA, the 27 columns that hold labels.
      xlzelle = xlblatt.Range("A1:AA3")
      xlzelle.HorizontalAlignment = -4108 'zentrieren

      xlzelle = xlblatt.Range("C1:G2")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen

      xlzelle = xlblatt.Range("H1:L2")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen

      xlzelle = xlblatt.Range("M1:O2")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen

      xlzelle = xlblatt.Range("P1:R2")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen

      ' T holds the HGT column (20). It is framed on its own because it has no group title above
      ' it.
      xlzelle = xlblatt.Range("T1:T3")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen

      xlzelle = xlblatt.Range("V1:X2")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen

      xlzelle = xlblatt.Range("Y1:AA2")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen


      xlzelle = xlblatt.Range("C3:R3")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen

      xlzelle = xlblatt.Range("T3:AA3")
      umrahmen(xlzelle, xlblatt, 2, False) 'dicker Rahmen


    Catch Ex As Exception
      ' An error stops formatting at the failing step. Merges and borders already applied stay on
      ' the sheet.
      MsgBox("Fehler beim Formatieren der Überschrift." & Ex.Message, MsgBoxStyle.Exclamation)

    End Try
  End Sub

#End Region

#Region "Excel"

  ''' <summary>
  ''' Borders 7–10 are the left, top, bottom and right edges of the range. Each is set to black
  ''' (ColorIndex 1) and a continuous line (LineStyle 1) with the given weight.
  ''' </summary>
  Private Sub umrahmen(ByVal xlzelle As Object, ByVal xlblatt As Object, ByVal tweight As Integer, ByVal Innenraender As Boolean)
    Try
      'Umrandung 
      xlzelle.Borders(7).ColorIndex = 1
      xlzelle.Borders(7).LineStyle = 1
      xlzelle.Borders(7).Weight = tweight
      xlzelle.Borders(10).ColorIndex = 1
      xlzelle.Borders(10).LineStyle = 1
      xlzelle.Borders(10).Weight = tweight
      xlzelle.Borders(8).ColorIndex = 1
      xlzelle.Borders(8).LineStyle = 1
      xlzelle.Borders(8).Weight = tweight

      xlzelle.Borders(9).ColorIndex = 1
      xlzelle.Borders(9).LineStyle = 1
      xlzelle.Borders(9).Weight = tweight


      ' When Innenraender is set, indices 12 and 11 add the inside horizontal and vertical lines
      ' between cells. Every call in this file passes False, so only the outer frame is drawn.
      If Innenraender = True Then
        xlzelle.Borders(12).LineStyle = 1
        xlzelle.Borders(12).Weight = tweight
        xlzelle.Borders(11).LineStyle = 1
        xlzelle.Borders(11).Weight = tweight

      End If
    Catch Ex As Exception
      MsgBox("Fehler beim Umrahmen. " & Ex.Message, MsgBoxStyle.Critical)
    End Try
  End Sub

#End Region


End Class
