' The heating-degree-day imports from the report window's tab "Zusatzliche Funktionen". They read
' ImportEnergiemanagement.mdb through the Jet OLE DB provider, a Windows DLL; here they run up to the
' template file, which is not shipped.
Public Class HgtImportTests

    Private Sub Import(button As String, ParamArray expected As String())
        Dim report = OpenReport({})
        Try
            Using d As New Dialogs(DialogResult.Yes)
                Click(report, button)
                Assert.Equal(expected, d.Messages)
            End Using
        Finally
            CloseWindows()
        End Try
    End Sub

    <Fact>
    Public Sub MonthlyValuesNeedTheTemplateDatabase()
        Import("cmdImportHgtMonat", "Wollen Sie die Daten wirklich neu importieren?", "Importfile nicht vorhanden (Templates Ordner). ")
    End Sub

    <Fact>
    Public Sub YearlyValuesNeedTheTemplateDatabase()
        ' The report window reports success whatever the import did (left as it is).
        Import("cmdImportHGTJahreswerte", "Wollen Sie die Daten wirklich neu Importieren?", "Keine Vorlage vorhanden (Templates Ordner).", "Import erfolgreich.")
    End Sub

End Class
