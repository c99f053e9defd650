''' <summary>
''' Add-in entry point whose startup and shutdown handlers do nothing.
''' </summary>
Public Class ThisAddIn

    Private Sub ThisAddIn_Startup() Handles Me.Startup

    End Sub

    Private Sub ThisAddIn_Shutdown() Handles Me.Shutdown

    End Sub

End Class
