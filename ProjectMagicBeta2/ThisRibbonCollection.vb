' Collects the add-in's ribbons on the Office ribbon collection base class, which receives the
' ribbon factory when the collection is constructed.
<System.Diagnostics.DebuggerNonUserCodeAttribute()> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
Partial Friend NotInheritable Class ThisRibbonCollection

    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
