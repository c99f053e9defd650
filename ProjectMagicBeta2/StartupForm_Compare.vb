''' <summary>
''' Start-up tips for the comparison mode: the tips form of the single-project mode with the
''' comparison steps.
''' </summary>
Public Class StartupForm_Compare
    Inherits StartupForm

    Public Sub New()
        MyBase.New()
        Me.Name = "StartupForm_Compare"
        Me.Text = "Project Magic: Comparison Tips"
        Me.TipsLabel.Text = "1. Select File(s): choose the first and the comparison project file." & vbCrLf & "2. Get Data: read both schedules into the workbook." & vbCrLf & "3. Test Options: choose the comparison tests." & vbCrLf & "4. Analyze: run them and see the results on the Compare page."
    End Sub
End Class
