''' <summary>
''' The generated half of the workbook-level class: its base gives Startup, Shutdown and Application.
''' </summary>
Partial Public Class ThisWorkbook
    Inherits Microsoft.Office.Tools.Excel.WorkbookBase
End Class
