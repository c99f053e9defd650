Public Class mppMods
    Sub GetSFDataTest()
    End Sub
    Sub WriteAllNamedRanges(ByVal xlApp As Object, ByVal xlWB As Object)
    End Sub
End Class
