Imports System.IO
Imports Project_Magic_Beta_2

''' <summary>
''' Opens a fresh copy of the carried workbook in the Excel stand-in and connects the add-in the
''' way Office does, so the ribbon's Load (InitializePM) runs against it.
''' </summary>
Module Fixture
    Public ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory

    Function Sample(name As String) As String
        Return Path.Combine(Folder, "samples", name)
    End Function

    Function StartExcel() As Excel.Application
        Project_Magic_Beta_2.My.Settings.Reset()
        Project_Magic_Beta_2.My.Settings.StartupTipsCB = False
        ' The file dialogs open here: Mono's own falls back to ~/Desktop, which a fresh machine may lack.
        Project_Magic_Beta_2.My.Settings.LastProjDir = Sample("")
        Dim copy = Path.Combine(Path.GetTempPath(), "PMTest_" & Guid.NewGuid().ToString("N") & ".xlsx")
        File.Copy(Path.Combine(Folder, "ProjectMagic.xlsx"), copy)
        Dim app As New Excel.Application
        app.Workbooks.Open(copy)
        app.COMAddIns.Item("Project Magic Beta").Connect = True
        Return app
    End Function

    Function Ribbon() As PMRibbon
        Return Globals.Ribbons.PMRibbon
    End Function

    Function Cell(app As Excel.Application, sheet As String, address As String) As Object
        Return app.ActiveWorkbook.Sheets(sheet).Range(address).Value
    End Function
End Module
