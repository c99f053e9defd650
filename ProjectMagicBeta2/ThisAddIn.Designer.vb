''' <summary>
''' The generated half of the add-in: Office hands it the Application, then asks for its ribbons.
''' </summary>
Partial Public NotInheritable Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Friend WithEvents Application As Microsoft.Office.Interop.Excel.Application

    Protected Overrides Sub Initialize(ByVal host As Object)
        Globals.ThisAddIn = Me
        Globals.Factory = New Microsoft.Office.Tools.Excel.ApplicationFactory()
        Me.Application = CType(host, Microsoft.Office.Interop.Excel.Application)
    End Sub

    Protected Overrides Function CreateRibbonObjects() As Microsoft.Office.Tools.Ribbon.IRibbonExtension()
        Globals.Ribbons = New ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
        Return New Microsoft.Office.Tools.Ribbon.IRibbonExtension() {New PMRibbon()}
    End Function
End Class

Partial Friend NotInheritable Class Globals

    Private Sub New()
    End Sub

    Friend Shared ThisAddIn As ThisAddIn
    Friend Shared Factory As Microsoft.Office.Tools.Excel.ApplicationFactory
    Friend Shared Ribbons As ThisRibbonCollection
End Class
