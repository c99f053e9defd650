' Shows a standard message box owned by a hidden-size topmost form, so the dialog opens above
' other windows, then disposes that owner.
Imports System
Imports System.Windows.Forms

Public Class clsTopMostMessageBox
    Public Shared Function Show(title As String, message As String, buttons As MessageBoxButtons, icons As MessageBoxIcon) As DialogResult
        Dim top As New Form
        top.Size = New System.Drawing.Size(1, 1)
        top.StartPosition = FormStartPosition.Manual
        Dim rect As System.Drawing.Rectangle = SystemInformation.VirtualScreen
        top.Location = New System.Drawing.Point(rect.Bottom + 10, rect.Right + 10)
        top.Show()
        top.Focus()
        top.BringToFront()
        top.TopMost = True
        ' Passing top as owner ties the dialog to it; the call blocks until the user answers.
        Dim result = MessageBox.Show(top, message, title, buttons, icons)
        top.Dispose()
        Return result
    End Function
End Class
