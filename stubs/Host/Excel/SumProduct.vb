' Part of the Excel stand-in: SUMPRODUCT as Excel computes it for a cell whose formula is a product of
' comparisons and ranges, e.g. SUMPRODUCT((Grunddaten!$H$2:$H$9999=$D5)*(Grunddaten!$Q$2:$Q$9999)), which
' EPPlus 4.5 reduces to single values: each comparison is made cell by cell, TRUE counts 1 and FALSE 0, and
' the products of the rows are added. Any other SUMPRODUCT is left to EPPlus.
Imports System.Globalization
Imports OfficeOpenXml
Imports OfficeOpenXml.FormulaParsing
Imports OfficeOpenXml.FormulaParsing.Excel.Functions
Imports OfficeOpenXml.FormulaParsing.ExpressionGraph

Namespace Microsoft.Office.Interop.Excel

    Friend Class SumProduct
        Inherits ErrorHandlingFunction
        Private ReadOnly m_book As ExcelWorkbook
        Private ReadOnly m_epplus As New OfficeOpenXml.FormulaParsing.Excel.Functions.Math.SumProduct()
        Private m_context As ParsingContext

        Friend Sub New(book As ExcelWorkbook)
            m_book = book
        End Sub

        Public Overrides Sub BeforeInvoke(context As ParsingContext)
            m_context = context
        End Sub

        ' EPPlus fails on a comparison of a range; the cell's formula is computed here instead.
        Public Overrides Function HandleError(errorCode As String) As CompileResult
            Return If(Compute(), New CompileResult(ExcelErrorValue.Values.ToErrorType(errorCode)))
        End Function

        Public Overrides Function Execute(arguments As IEnumerable(Of FunctionArgument), context As ParsingContext) As CompileResult
            Return If(Compute(), m_epplus.Execute(arguments, context))
        End Function

        ''' <summary>The sum of the products, or Nothing when the cell's formula is no product of comparisons and ranges.</summary>
        Private Function Compute() As CompileResult
            Dim address = m_context.Scopes.Current.Address
            Dim sheet = m_book.Worksheets(address.Worksheet)
            Dim formula = sheet.Cells(address.FromRow, address.FromCol).Formula
            If Not formula.StartsWith("SUMPRODUCT((", StringComparison.OrdinalIgnoreCase) OrElse Not formula.EndsWith("))") Then Return Nothing
            Dim products As Double() = Nothing
            For Each factor In TopLevel(formula.Substring(11, formula.Length - 12), "*"c)
                Dim parts = TopLevel(factor.Trim().TrimStart("("c).TrimEnd(")"c), "="c)
                Dim values = RangeValues(sheet, parts(0))
                If products Is Nothing Then products = Enumerable.Repeat(1.0, values.Count).ToArray()
                For i = 0 To System.Math.Min(values.Count, products.Length) - 1
                    Dim number As Double = 0
                    If parts.Count = 2 Then
                        number = If(ExcelEquals(values(i), Operand(sheet, parts(1))), 1, 0)
                    ElseIf TypeOf values(i) Is String Then
                        If Not Double.TryParse(CStr(values(i)), NumberStyles.Float, CultureInfo.CurrentCulture, number) Then Return New CompileResult(eErrorType.Value)
                    ElseIf values(i) IsNot Nothing Then
                        number = Convert.ToDouble(values(i))
                    End If
                    products(i) *= number
                Next
            Next
            Return New CompileResult(products.Sum(), DataType.Decimal)
        End Function

        ''' <summary>The text split at the separator where it stands outside parentheses and quotes.</summary>
        Private Shared Function TopLevel(text As String, separator As Char) As List(Of String)
            Dim parts As New List(Of String)
            Dim depth = 0, quoted = False, start = 0
            For i = 0 To text.Length - 1
                Select Case text(i)
                    Case """"c, "'"c : quoted = Not quoted
                    Case "("c : If Not quoted Then depth += 1
                    Case ")"c : If Not quoted Then depth -= 1
                    Case separator
                        If depth = 0 AndAlso Not quoted Then
                            parts.Add(text.Substring(start, i - start))
                            start = i + 1
                        End If
                End Select
            Next
            parts.Add(text.Substring(start))
            Return parts
        End Function

        ''' <summary>The values of a one-column range ("Sheet!$A$2:$A$9999"), read down to the sheet's last used row.</summary>
        Private Function RangeValues(sheet As ExcelWorksheet, reference As String) As List(Of Object)
            Dim at = reference.LastIndexOf("!"c)
            If at >= 0 Then sheet = m_book.Worksheets(reference.Substring(0, at).Trim("'"c))
            Dim range = New ExcelAddress(reference.Substring(at + 1).Replace("$", ""))
            Dim last = If(sheet.Dimension Is Nothing, 0, System.Math.Min(range.End.Row, sheet.Dimension.End.Row))
            Dim values As New List(Of Object)
            For r = range.Start.Row To range.End.Row
                values.Add(If(r <= last, sheet.GetValue(r, range.Start.Column), Nothing))
            Next
            Return values
        End Function

        ''' <summary>The right side of a comparison: a cell of the formula's sheet, a quoted text or a number.</summary>
        Private Shared Function Operand(sheet As ExcelWorksheet, text As String) As Object
            text = text.Trim()
            If text.StartsWith("""") Then Return text.Trim(""""c)
            Dim number As Double
            If Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number
            Dim cell = New ExcelAddress(text.Replace("$", ""))
            Return sheet.GetValue(cell.Start.Row, cell.Start.Column)
        End Function

        ''' <summary>Excel's "=": numbers by value, text ignoring case, an empty cell equal to "" and 0, text never equal to a number.</summary>
        Private Shared Function ExcelEquals(a As Object, b As Object) As Boolean
            If a Is Nothing Then a = If(TypeOf b Is String, CObj(""), 0.0)
            If b Is Nothing Then b = If(TypeOf a Is String, CObj(""), 0.0)
            If TypeOf a Is String OrElse TypeOf b Is String Then
                Return TypeOf a Is String AndAlso TypeOf b Is String AndAlso String.Equals(CStr(a), CStr(b), StringComparison.CurrentCultureIgnoreCase)
            End If
            Return Convert.ToDouble(a) = Convert.ToDouble(b)
        End Function
    End Class

End Namespace
