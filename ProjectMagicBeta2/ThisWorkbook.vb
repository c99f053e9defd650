Partial Public Class ThisWorkbook

    Private Sub ThisWorkbook_Startup() Handles Me.Startup
    End Sub

    Private Sub ThisWorkbook_Shutdown() Handles Me.Shutdown

    End Sub

    ''' <summary>
    ''' Refreshes drop-downs for 100 rows of the active sheet.
    ''' </summary>
    Sub showDropDowns(Optional ByVal delta As String = "all")

        Dim master_cell As String = "$D$15"
        Dim master_sheet As String = "IF UOM"
        Dim IF_column As String
        ' Holds the exact Match row of the sheet name in column A of IF UOM; no match raises an
        ' error.
        Dim IF_rowIndex As String
        Dim IF_header As String
        Dim IF_columnIndex As Integer
        Dim IF_cell As String

        'find the IF_UOM column in the current selected activeWindow
        IF_header = Me.Application.ActiveSheet.Range(master_cell).Value
        ' The UOM column number comes from the cell just left of the master cell, C15.
        IF_columnIndex = CInt(Me.Application.ActiveSheet.Range(master_cell).Offset(0, -1).Value)
        IF_column = Split(Me.Application.Columns(IF_columnIndex).Address(False, False), ":")(0)

        'find IF_UOM row
        IF_rowIndex = Me.Application.WorksheetFunction.Match(Me.Application.ActiveSheet.Name, Me.Application.Worksheets(master_sheet).Range("A:A"), 0)

        'to work with the activesheet
        With Me.Application.ActiveSheet

            Dim cellContent As String
            cellContent = ""

            'match the IF UOM header to the list of COA items by row
            For iteration As Integer = 0 To 99

                ' Rows start at the matched row, so a match at row 5 covers rows 5 to 104.
                IF_cell = IF_column & CStr(CInt(IF_rowIndex) + iteration)

                'Match the cell headers to the items in the COA list
                cellContent = Me.Application.ActiveSheet.Range(IF_cell).Offset(0, -1).Value

                'For If UOM combobox
                Dim comboList As String _
                    = getComboList(cellContent, Me.Application.Range(IF_cell))

                ' Any other delta still builds each list but leaves the cells unchanged.
                If delta = "all" Then

                    'For UOM combo
                    deleteComboList(IF_cell, 0)
                    insertComboList(IF_cell, comboList)
                End If
            Next

        End With

    End Sub

    ''' <summary>
    ''' Returns the comma-separated entries listed for the item on the "IF UOM" sheet: the item in
    ''' column B, its entries from column C on. "" when the item has none.
    ''' </summary>
    Function getComboList(ByVal item As String, ByVal cell As Microsoft.Office.Interop.Excel.Range) As String
        Dim uomSheet As Microsoft.Office.Interop.Excel.Worksheet = Me.Application.Worksheets("IF UOM")
        Dim lastRow As Integer = uomSheet.Range("B" & uomSheet.Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
        Dim entries As New List(Of String)

        If item = "" Then Return ""
        For uomRow As Integer = 1 To lastRow
            If CStr(uomSheet.Range("B" & uomRow).Value) = item Then
                Dim uomCol As Integer = 3
                Do While CStr(uomSheet.Cells(uomRow, uomCol).Value) <> ""
                    entries.Add(CStr(uomSheet.Cells(uomRow, uomCol).Value))
                    uomCol = uomCol + 1
                Loop
                Exit For
            End If
        Next
        Return String.Join(",", entries)
    End Function

    ''' <summary>
    ''' Removes the in-cell drop-down from the cell at the address on the active sheet.
    ''' </summary>
    Sub deleteComboList(ByVal address As String, ByVal index As Integer)
        Me.Application.ActiveSheet.Range(address).Validation.Delete()
    End Sub

    ''' <summary>
    ''' Puts an in-cell drop-down with the comma-separated entries on the cell at the address.
    ''' </summary>
    Sub insertComboList(ByVal address As String, ByVal list As String)
        If list = "" Then Exit Sub
        Me.Application.ActiveSheet.Range(address).Validation.Add(Type:=Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, _
                AlertStyle:=Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, Formula1:=list)
    End Sub

End Class
