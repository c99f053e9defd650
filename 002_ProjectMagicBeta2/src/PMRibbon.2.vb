Partial Public Class PMRibbon

    ''' <summary>
    ''' Runs when the ribbon loads; nothing is set up here.
    ''' </summary>
    Private Sub PMRibbon_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

    End Sub

End Class
