Imports System.Text.RegularExpressions

Public Class PMRegForm

    Private Sub PMRegForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub InstallID_Button_Click(sender As Object, e As EventArgs) Handles InstallID_Button.Click

    End Sub

    Private Function emailaddresscheck(ByVal emailaddress As String) As Boolean
        Dim emailaddresspattern As String = "^[a-zA-Z][\w\.-]*[a-zA-Z0-9]@[a-zA-Z0-9][\w\.-]*[a-zA-Z0-9]\.[a-zA-Z][a-zA-Z\.]*[a-zA-Z]$"
        Dim emailaddressmatch As Match = Regex.Match(emailaddress, emailaddresspattern)
        If emailaddressmatch.Success Then
            emailaddresscheck = True
        Else
            emailaddresscheck = False
        End If
    End Function

    Private Sub RegExitButton_Click(sender As Object, e As EventArgs) Handles RegExitButton.Click
        ' Clears every stored registration and activation value. Settings of a value type become
        ' their default, for example 0 or False, rather than Nothing.
        My.Settings.FirstHDDCombo = Nothing
        My.Settings.Reg_HDDCombo = Nothing
        My.Settings.Reg_HDDSerial = Nothing
        My.Settings.Reg_Email = Nothing
        My.Settings.Reg_FirstName = Nothing
        My.Settings.Reg_LastName = Nothing
        My.Settings.Reg_PMKey = Nothing
        My.Settings.TimesRun = Nothing
        My.Settings.ActivateOK = Nothing
        ' Saving makes the cleared values persist beyond this session.
        My.Settings.Save()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads until the closing "pkeys" tag; each "pkey" element's "key" attribute is appended,
    ''' duplicates included.
    ''' </summary>
    Private Shared Sub GetPKeys(reader As System.Xml.XmlReader, pkeys As List(Of String))
        ' The loop also ends when Read returns False at the end of the input, so a missing closing
        ' tag does not hang it.
        While reader.Read()
            If reader.NodeType = System.Xml.XmlNodeType.EndElement AndAlso
              reader.LocalName.Equals("pkeys") Then
                Exit While
            ElseIf reader.NodeType = System.Xml.XmlNodeType.Element AndAlso
              reader.LocalName.Equals("pkey") Then
                ' If a pkey element has no key attribute, the indexer returns Nothing, and that
                ' Nothing is added to the list.
                pkeys.Add(reader("key"))
            End If
        End While
    End Sub

    Private Sub ActivateButton_Click(sender As Object, e As EventArgs) Handles ActivateButton.Click
        ' Hides rather than closes, so the form instance stays alive.
        Me.Hide()
        My.Settings.RegFormWorked = True
    End Sub
End Class
