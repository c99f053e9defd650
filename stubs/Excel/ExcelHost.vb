' Stand-in for starting Excel with a workbook: opens the workbook named on the command line,
' connects the add-ins registered for the stand-in, and shows the window.
Module ExcelHost
    Sub Main(args As String())
        System.Windows.Forms.Application.EnableVisualStyles()
        Dim app As New Microsoft.Office.Interop.Excel.Application
        app.Workbooks.Open(args(0))
        For i = 1 To app.COMAddIns.Count
            app.COMAddIns.Item(i).Connect = True
        Next
        app.Visible = True
        System.Windows.Forms.Application.Run(app.Window)
    End Sub
End Module
