' Stand-in for Windows Script Host: Popup shows its text and title and closes itself after the
' given seconds, returning -1 then (or the button's value when one is pressed).
Imports System.Runtime.InteropServices

Namespace Global.IWshRuntimeLibrary

    <ProgId("WScript.Shell")>
    Public Class WshShell
        Public Function Popup(Text As String, Optional SecondsToWait As Object = Nothing, Optional Title As Object = Nothing, Optional Type As Object = Nothing) As Integer
            Dim result = -1
            Dim f As New Form With {.Text = CStr(Title), .Width = 360, .Height = 130, .TopMost = True, .StartPosition = FormStartPosition.CenterScreen}
            f.Controls.Add(New Label With {.Text = Text, .Dock = DockStyle.Fill})
            Dim ok As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}
            AddHandler ok.Click, Sub()
                                     result = 1
                                     f.Close()
                                 End Sub
            f.Controls.Add(ok)
            Dim seconds = If(SecondsToWait Is Nothing, 0, CInt(SecondsToWait))
            If seconds > 0 Then
                Dim t As New Timer With {.Interval = seconds * 1000}
                AddHandler t.Tick, Sub()
                                       t.Stop()
                                       f.Close()
                                   End Sub
                t.Start()
            End If
            f.ShowDialog()
            Return result
        End Function
    End Class
End Namespace

Namespace Global.MSScriptControl
    ''' <summary>Stand-in for the script control; the add-in creates one and calls nothing on it.</summary>
    Public Class ScriptControl
    End Class
End Namespace
