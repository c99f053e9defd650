' Lets the user pick two Microsoft Project (.mpp) files to compare from inside an Excel add-in,
' showing each in a three-column grid of label, file name and last-write time. On load, the first
' file is restored from the active workbook. The select button then adds rows up to two, rejects a
' repeated path and labels the rows Earliest or Latest by write time. The OK button can swap the
' rows so the older file comes first, then writes paths, names and dates to My.Settings and to the
' Setup and Controls sheets, and may fetch the data at once. The clear button empties the grid and
' the stored setup data.
Imports Microsoft.Office.Interop
Imports Microsoft.VisualStudio.Tools.Applications.Runtime
Imports Microsoft.Office.Interop.Excel
Imports System.IO
Public Class PickFilesForm

    Public oCompForm As New CBsCompForm
    ''' <summary>
    ''' Full path of the file in grid row 0; p2FullPath pairs with row 1, and the OK handler swaps
    ''' both together.
    ''' </summary>
    Public p1FullPath As String
    Public p2FullPath As String
    Public GDButtonForm As New System.Windows.Forms.Button
    ''' <summary>
    ''' Used only after OK, when the user agrees to download project data.
    ''' </summary>
    Private GetCompClass As New GetCompDataClass
    ''' <summary>
    ''' Used by the clear button to wipe single-mode or comparison setup data.
    ''' </summary>
    Private modeClass2 As New ModeSwitchClass
    Private Sub PickFilesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Column 0 holds the Earliest/Latest label, column 1 the file name and column 2 the
        ' last-write time as text.
        DataGridForFiles.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridForFiles.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridForFiles.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' The active workbook must contain Setup and Controls sheets with the named ranges read
        ' below, or the lookups fail.
        Dim objApp As Application = Globals.ThisAddIn.Application
        Dim objBook As Workbook = objApp.ActiveWorkbook
        With objBook

            Dim objSheet As Worksheet = .Sheets("Setup")
            Dim strFileName1 As String = objSheet.Range("Setup_FileName").Value
            Dim strFileName2 As String = objSheet.Range("Setup_FileName_P2").Value

            ' With no stored first file, the grid stays empty and the button keeps its initial
            ' text.
            If Not String.IsNullOrEmpty(strFileName1) Then

                DataGridForFiles.Rows.Add()
                DataGridForFiles.Rows(0).Cells(0).Value = "Earliest"
                DataGridForFiles.Rows(0).Cells(1).Value = objSheet.Range("Setup_FileName").Value
                ' Only the first file is restored on load. Its name, path and date come from this
                ' workbook's Setup and Controls sheets.
                DataGridForFiles.Rows(0).Cells(2).Value = CStr(File.GetLastWriteTime(.Sheets("Controls").Range("Proj1_FilePath").Value))
                p1FullPath = .Sheets("Controls").Range("Proj1_FilePath").Value
                SelectP1Button.Text = "Select Next Project File"
            End If

            objSheet = Nothing
        End With
        objBook = Nothing
        objApp = Nothing
    End Sub

    Private Sub SelectP1Button_Click(sender As Object, e As EventArgs) Handles SelectP1Button.Click
        'Code for package selection

        OpenFileDialog1.InitialDirectory = My.Settings.LastProjDir
        OpenFileDialog1.Title = "Please Select Earlier File"
        OpenFileDialog1.Filter = "mpp files (*.mpp)|*.mpp"
        OpenFileDialog1.RestoreDirectory = True

        Dim intRowCount As Integer = DataGridForFiles.Rows.Count

        ' Checked before the dialog opens, so a full grid never shows the picker.
        If intRowCount = 2 Then
            MsgBox("This version of Project Magician is limited to two files for comparison.")
            Exit Sub
        End If
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            'Ensures that a total of 2 files can be selected.

            intRowCount = DataGridForFiles.Rows.Count

            ' An empty grid makes the new row index 0, so the first file always lands in row 0 and
            ' pairs with p1FullPath.
            If intRowCount = 0 Then

                DataGridForFiles.Rows.Add()

                p1FullPath = OpenFileDialog1.FileName
                DataGridForFiles.Rows(intRowCount).Cells(0).Value = "1st File"
                DataGridForFiles.Rows(intRowCount).Cells(1).Value = OpenFileDialog1.SafeFileName
                DataGridForFiles.Rows(intRowCount).Cells(2).Value = CStr(File.GetLastWriteTime(OpenFileDialog1.FileName))
                SelectP1Button.Text = "Select Next Project File"
                My.Settings.LastProjDir = Path.GetDirectoryName(p1FullPath)


            ElseIf intRowCount = 1 Then
                p2FullPath = OpenFileDialog1.FileName

                My.Settings.LastProjDir = Path.GetDirectoryName(p1FullPath)

                ' Returning before Rows.Add leaves one row, so the user can simply pick again.
                If p2FullPath = p1FullPath Then
                    MsgBox("The files selected are the same.  Please select another file to compare.")
                    Exit Sub
                End If
                DataGridForFiles.Rows.Add()

                ' Column 0 stays blank here until the date comparison below fills both labels.
                DataGridForFiles.Rows(intRowCount).Cells(1).Value = OpenFileDialog1.SafeFileName
                DataGridForFiles.Rows(intRowCount).Cells(2).Value = CStr(File.GetLastWriteTime(OpenFileDialog1.FileName))

                ' The grid holds dates as strings, and assigning them to Date converts them back
                ' for comparison.
                Dim dteTest1 As Date = DataGridForFiles.Rows(0).Cells(2).Value
                Dim dteTest2 As Date = DataGridForFiles.Rows(1).Cells(2).Value

                ' Example: row 0 written 1 May and row 1 written 3 May gives row 0 Earliest; equal
                ' times fall to the Else branch, making row 0 Latest.
                If dteTest1 < dteTest2 Then

                    DataGridForFiles.Rows(0).Cells(0).Value = "Earliest"
                    DataGridForFiles.Rows(1).Cells(0).Value = "Latest"

                Else

                    DataGridForFiles.Rows(0).Cells(0).Value = "Latest"
                    DataGridForFiles.Rows(1).Cells(0).Value = "Earliest"

                End If


                My.Settings.Save()

            End If


        End If
    End Sub

    Sub FileFormOkButton_Click(sender As Object, e As EventArgs) Handles FileFormOkButton.Click

        ' Both files must be present, because everything below reads rows 0 and 1 and both path
        ' fields.
        If DataGridForFiles.Rows.Count < 2 Then

            MsgBox("Select two files before proceeding")
            Exit Sub

        End If

        ' Times are read fresh from disk rather than from the grid, so a file edited since it was
        ' picked is judged by its current time.
        Dim dteCheck1 As Date = File.GetLastWriteTime(p1FullPath)
        Dim dteCheck2 As Date = File.GetLastWriteTime(p2FullPath)

        If My.Settings.Alerts Then

            ' Only a strictly later first file prompts, and with Alerts off no order check happens
            ' at all.
            If dteCheck1 > dteCheck2 Then

                Dim varMsg As Integer = MsgBox("The first file was modified at a later date than the second file.  PM considers the top-most file to be the earliest.  Would you like to re-order?", MsgBoxStyle.YesNo)

                ' This block runs only when the user agrees to re-order.
                If varMsg = vbYes Then

                    ' Copying row 0 to a new row 2 and then removing row 0 moves the old row 1 to
                    ' the top; labels travel with their rows.
                    DataGridForFiles.Rows.Add()
                    DataGridForFiles.Rows(2).Cells(0).Value = DataGridForFiles.Rows(0).Cells(0).Value
                    DataGridForFiles.Rows(2).Cells(1).Value = DataGridForFiles.Rows(0).Cells(1).Value
                    DataGridForFiles.Rows(2).Cells(2).Value = DataGridForFiles.Rows(0).Cells(2).Value
                    DataGridForFiles.Rows.RemoveAt(0)

                    ' The paths are swapped so that p1FullPath still matches the new row 0.
                    Dim strSwapPath As String = p1FullPath
                    p1FullPath = p2FullPath
                    p2FullPath = strSwapPath

                End If
            End If

        End If

        ' Screen updating and events stay off while cells are written, and both are switched back
        ' on before the form closes.
        Globals.ThisAddIn.Application.ScreenUpdating = False
        Globals.ThisAddIn.Application.EnableEvents = False
        ' Settings are saved first, and the sheet cells are filled from those settings, so both
        ' hold the same values.
        My.Settings.Proj1_FilePath = p1FullPath
        My.Settings.Proj2_FilePath = p2FullPath
        My.Settings.Proj1_FileName = DataGridForFiles.Rows(0).Cells(1).Value
        My.Settings.Proj1_LastMod = CDate(CStr(DataGridForFiles.Rows(0).Cells(2).Value))
        My.Settings.Proj2_FileName = DataGridForFiles.Rows(1).Cells(1).Value
        My.Settings.Proj2_LastMod = CDate(CStr(DataGridForFiles.Rows(1).Cells(2).Value))
        My.Settings.Save()

        Dim objApp As Application = Globals.ThisAddIn.Application
        Dim objBook As Workbook = objApp.ActiveWorkbook
        objBook.Activate()
        Dim objSetupSheet As Worksheet = objBook.Sheets("Setup")
        Dim objControlSheet As Worksheet = objBook.Sheets("Controls")

        objControlSheet.Range("Proj1_FilePath").Value = My.Settings.Proj1_FilePath
        objControlSheet.Range("Proj1_LastModDate").Value = My.Settings.Proj1_LastMod
        ' Setup rows 6 and 7 show the first and second files; column B holds the name and column R
        ' the date.
        objSetupSheet.Range("B6").Value = My.Settings.Proj1_FileName
        objSetupSheet.Range("R6").Value = My.Settings.Proj1_LastMod

        objControlSheet.Range("Proj2_FilePath").Value = My.Settings.Proj2_FilePath
        objControlSheet.Range("Proj2_LastModDate").Value = My.Settings.Proj2_LastMod

        objSetupSheet.Range("B7").Value = My.Settings.Proj2_FileName
        objSetupSheet.Range("R7").Value = My.Settings.Proj2_LastMod

        ' Getting data is allowed only once two files have been stored.
        Globals.Ribbons.PMRibbon.GetDataButton.Enabled = True

        objSetupSheet = Nothing
        objControlSheet = Nothing
        objBook = Nothing
        objApp = Nothing

        Globals.ThisAddIn.Application.EnableEvents = True
        Globals.ThisAddIn.Application.ScreenUpdating = True

        ' The rest of this handler still runs after the form closes.
        Me.Close()

        If My.Settings.DisplayAlertsCheck Then

            Dim varMsg As Integer = MsgBox("Would you like to download project data now?", MsgBoxStyle.YesNo, "PM Alerts: Download Data?")

            If varMsg = vbYes Then

                ' Both loaded flags are set once the comparison data has been fetched.
                GetCompClass.GetCompData()

                My.Settings.p1DataLoaded = True
                My.Settings.p2DataLoaded = True

                ' The button is switched to its clear state only if it still shows Get Data, so a
                ' repeat run leaves it unchanged.
                If Globals.Ribbons.PMRibbon.GetDataButton.Label = "Get Data" Then

                    Globals.Ribbons.PMRibbon.GetDataButton.Image = My.Resources.ClearDataIcon
                    Globals.Ribbons.PMRibbon.GetDataButton.Label = "Clear Data"

                End If
                Globals.Ribbons.PMRibbon.RunAnalysisButton.Enabled = True
                Globals.Ribbons.PMRibbon.SelectProj1Button.Enabled = False

                ' When a SetupOptForm is open, the single-file form is hidden before the
                ' comparison form is shown.
                Dim openWinSingle As Boolean = System.Windows.Forms.Application.OpenForms.OfType(Of SetupOptForm)().Any

                If openWinSingle Then

                    Globals.Ribbons.PMRibbon.oSingleCBForm.Hide()
                    Globals.Ribbons.PMRibbon.oCompareCBForm.Show()

                Else

                    Globals.Ribbons.PMRibbon.oCompareCBForm.Show()

                End If

                My.Settings.Save()

            End If
        End If
    End Sub


    Private Sub FileFormCancelButton_Click(sender As Object, e As EventArgs)
        DataGridForFiles.Rows.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any selection is cleared as soon as it happens, so no grid row ever stays highlighted.
    ''' </summary>
    Private Sub DataGridForFiles_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridForFiles.SelectionChanged
        'Remove selected row when the selection chanes from a click into the data grid
        If DataGridForFiles.SelectedCells.Count > 0 Then
            DataGridForFiles.ClearSelection()
        End If
    End Sub

    Private Sub ClearTable_Click(sender As Object, e As EventArgs) Handles ClearTable.Click

        DataGridForFiles.Rows.Clear()
        My.Settings.LastProjFile = Nothing
        My.Settings.LastProjShort = Nothing
        My.Settings.SaveResultsCheck = 0

        ' Single mode clears single-file setup data and always resets p1DataLoaded; p2DataLoaded
        ' is reset only if it was set. Any other mode clears comparison data and both flags.
        If My.Settings.AnalysisMode = "Single" Then


            If My.Settings.p2DataLoaded = True Then

                modeClass2.ClearSingleSetupData()
                My.Settings.p1DataLoaded = False
                My.Settings.p2DataLoaded = False

            Else

                modeClass2.ClearSingleSetupData()
                My.Settings.p1DataLoaded = False

            End If

        Else

            modeClass2.ClearCompSetupData()
            My.Settings.p1DataLoaded = False
            My.Settings.p2DataLoaded = False

        End If

        My.Settings.Save()

        ' Restores the initial button text, matching the now empty grid.
        SelectP1Button.Text = "Select Earliest Version of the Project File"

    End Sub

End Class
