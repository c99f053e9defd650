Imports ClosedXML.Excel
Imports Project_Magic_Beta_2

''' <summary>ThisWorkbook.showDropDowns on a workbook with an "IF UOM" sheet.</summary>
Public Class ThisWorkbookTests

    Shared Function OpenUomWorkbook() As ThisWorkbook
        ' Builds a workbook with ClosedXML. Costs holds the items in C5 and C6 and the values in
        ' C15 and D15, while IF UOM names Costs in A5 and lists each item's units across its row
        ' from column C. Costs is made the active tab, so ActiveSheet in the checks is Costs.
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "PMUom_" & Guid.NewGuid().ToString("N") & ".xlsx")
        Using wb As New XLWorkbook()
            Dim data = wb.AddWorksheet("Costs")
            data.Cell("C15").Value = 4
            data.Cell("D15").Value = "UOM"
            data.Cell("C5").Value = "Length"
            data.Cell("C6").Value = "Mass"
            Dim uom = wb.AddWorksheet("IF UOM")
            uom.Cell("A5").Value = "Costs"
            uom.Cell("B1").Value = "Length"
            uom.Cell("C1").Value = "m"
            uom.Cell("D1").Value = "ft"
            uom.Cell("B2").Value = "Mass"
            uom.Cell("C2").Value = "kg"
            data.SetTabActive()
            wb.SaveAs(file)
        End Using
        Dim app As New Excel.Application
        app.Workbooks.Open(file)
        ' ThisWorkbook is built directly with only Application set, so showDropDowns works on the
        ' workbook opened here.
        Return New ThisWorkbook With {.Application = app}
    End Function

    Public Sub ShowDropDownsPutsEachItemsListOnItsCell()
        Dim book = OpenUomWorkbook()
        book.showDropDowns()
        Dim sheet = book.Application.ActiveSheet
        ' Each item's units are joined with commas into the list on the cell next to it.
        Check.Equal("m,ft", sheet.Range("D5").Validation.Formula1, "Length's units")
        Check.Equal("kg", sheet.Range("D6").Validation.Formula1, "Mass's units")
        ' C7 is empty, so D7 is expected to get no list.
        Check.Equal(Nothing, sheet.Range("D7").Validation.Formula1, "no item, no list")
    End Sub

    Public Sub ShowDropDownsWithAnotherDeltaLeavesTheCells()
        Dim book = OpenUomWorkbook()
        ' With the argument "none", D5 is expected to keep no validation list.
        book.showDropDowns("none")
        Check.Equal(Nothing, book.Application.ActiveSheet.Range("D5").Validation.Formula1, "unchanged")
    End Sub
End Class
