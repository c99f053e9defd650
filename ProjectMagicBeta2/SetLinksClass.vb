Imports Excel = Microsoft.Office.Interop.Excel

Public Class SetLinksClass


    Sub SetCompLinks()
        Dim exlAppSetLinks As Excel.Application = Globals.ThisAddIn.Application
        Dim exlActWBKSetLinks As Excel.Workbook = exlAppSetLinks.ActiveWorkbook
        Dim ExlCompare As Excel.Worksheet = CType(exlActWBKSetLinks.Sheets("Compare"), Excel.Worksheet)

        Dim shp As Excel.Shape
        Dim L As Single
        Dim T As Single
        Dim W As Single
        Dim H As Single
        Dim i As Integer

        'get some size information
        W = ExlCompare.Range("B1").Width()
        H = ExlCompare.Range("B1").Height()

        'cell to use Left and Top info
        i = 9  'Dur more than 100d
        ' Position comes from B9 but size from B1, so the icon fits B9 only while both rows share
        ' a height.
        L = ExlCompare.Range("B" & i).Left
        T = ExlCompare.Range("B" & i).Top

        'Add Picture, from the link_go image saved to a file
        Dim picFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "link_go.png")
        My.Resources.link_go.Save(picFile)
        shp = ExlCompare.Shapes.AddPicture(picFile, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, L, T, W, H)
        shp.Name = "Picture 7"

        'run thru the shapes
        For Each shp In ExlCompare.Shapes
            'make sure it is a picture, then do it 
            If InStr(shp.Name, "Picture") Then
                Select Case shp.Name
                    ' The picture added above is given this name, so it receives the action
                    ' whatever name Excel assigned it.
                    Case "Picture 7"
                        shp.OnAction = "CompLnkClass.Comp_DurMore100d()"
                End Select
            End If
        Next

        'clean up
        shp = Nothing
        ExlCompare = Nothing
        exlActWBKSetLinks = Nothing
        exlAppSetLinks = Nothing
    End Sub

End Class
