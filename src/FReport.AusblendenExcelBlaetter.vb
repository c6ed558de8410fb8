' Hides the yearly worksheets 1994 through 2023 of a workbook reached through a late-bound Excel
' object. It then hides the type sheets that belong to the given report type. Each sheet is
' fetched by name, selected and set to hidden in turn, and any failure is reported in a message
' box.
Option Explicit On

Imports ISHDocumentManagement
Imports GarlaRen.FormPrinting
Imports ISHSecurityBLL
Imports ISHUtil
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Table
Imports System.Net.Mail

Imports Microsoft.Reporting.WinForms
Imports OfficeOpenXml

Partial Public Class FReport
    Inherits System.Windows.Forms.Form     '## Formularelement 

    ''' <summary>
    ''' xlblatt is passed ByVal and reassigned at every step, so the caller's variable still points
    ''' to its original sheet afterwards. xlapp must expose Worksheets by name, as an Excel Workbook
    ''' or Application does.
    ''' </summary>
    Private Sub AusblendenExcelBlaetter(ByVal xlblatt As Object, ByVal xlapp As Object, ByVal Berichttyp As String)
        ' Sheets are processed in a fixed order. If one name is missing, the lookup throws; every
        ' later sheet then stays visible while the earlier ones remain hidden.
        Try

            ' Visible = 0 equals Excel's xlSheetHidden, so users can still unhide the sheet from
            ' within Excel. Excel also refuses to hide a workbook's last visible sheet, and that
            ' error would land in the Catch.
            xlblatt = xlapp.Worksheets("1994")
            xlblatt.Select()
            xlblatt.Visible = 0

            xlblatt = xlapp.Worksheets("1995")
            xlblatt.Select()
            xlblatt.Visible = 0

            xlblatt = xlapp.Worksheets("1996")
            xlblatt.Select()
            xlblatt.Visible = 0

            xlblatt = xlapp.Worksheets("1997")
            xlblatt.Select()
            xlblatt.Visible = 0

            xlblatt = xlapp.Worksheets("1998")
            xlblatt.Select()
            xlblatt.Visible = 0


            ' The years from 1999 onward follow the same pattern without blank lines. The range
            ' ends at 2023, so a sheet for any later year is left visible.
            xlblatt = xlapp.Worksheets("1999")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2000")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2001")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2002")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2003")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2004")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2005")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2006")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2007")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2008")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2009")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2010")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2011")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2012")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2013")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2014")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2015")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2016")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2017")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2018")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2019")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2020")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2021")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2022")
            xlblatt.Select()
            xlblatt.Visible = 0
            xlblatt = xlapp.Worksheets("2023")
            xlblatt.Select()
            xlblatt.Visible = 0


            ' Only "G" and "K" hide extra sheets. Any other report type, including an empty
            ' string, leaves the Ebb and Ebb-Typ sheets as they are.
            If Berichttyp = "G" Then
                xlblatt = xlapp.Worksheets("Ebb-Typ")
                xlblatt.Select()
                xlblatt.Visible = 0
            ElseIf Berichttyp = "K" Then
                xlblatt = xlapp.Worksheets("Ebb")
                xlblatt.Select()
                xlblatt.Visible = 0

                ' Excel matches sheet names without regard to case, so "EBB-TYP" finds the same
                ' sheet that the G branch reaches as "Ebb-Typ".
                xlblatt = xlapp.Worksheets("EBB-TYP")
                xlblatt.Select()
                xlblatt.Visible = 0
            End If

        Catch ex As Exception
            ' The exception is shown rather than rethrown, so the caller carries on as if every
            ' sheet had been hidden.
            MsgBox("Fehler beim Ausblenden der Excelblätter" + ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub



End Class
