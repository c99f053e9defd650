Partial Class PMRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows application designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PMRibbon))
        Me.RiskPlusTog = Me.Factory.CreateRibbonToggleButton
        Me.ExternalsTog = Me.Factory.CreateRibbonToggleButton
        Me.DLTimeToggle = Me.Factory.CreateRibbonToggleButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.CommentsToggle = Me.Factory.CreateRibbonToggleButton
        Me.StartMsgCB = Me.Factory.CreateRibbonCheckBox
        Me.AlertCheckBox = Me.Factory.CreateRibbonCheckBox
        Me.TrialTextGroup = Me.Factory.CreateRibbonGroup
        Me.Box1 = Me.Factory.CreateRibbonBox
        Me.PurchasePM = Me.Factory.CreateRibbonButton
        Me.ExtendTrialButton = Me.Factory.CreateRibbonButton
        Me.TimeLeftText = Me.Factory.CreateRibbonLabel
        Me.PMTab = Me.Factory.CreateRibbonTab
        Me.Group3 = Me.Factory.CreateRibbonGroup
        Me.GetDataBox = Me.Factory.CreateRibbonBox
        Me.PMOpenButton = Me.Factory.CreateRibbonButton
        Me.SelectProj1Button = Me.Factory.CreateRibbonButton
        Me.GetDataButton = Me.Factory.CreateRibbonButton
        Me.Separator3 = Me.Factory.CreateRibbonSeparator
        Me.AnalyModeBox2 = Me.Factory.CreateRibbonBox
        Me.AnalModeLabel = Me.Factory.CreateRibbonLabel
        Me.AnalyzeToggle = Me.Factory.CreateRibbonToggleButton
        Me.CompareToggle = Me.Factory.CreateRibbonToggleButton
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.Box2 = Me.Factory.CreateRibbonBox
        Me.CompOptionsTog = Me.Factory.CreateRibbonToggleButton
        Me.RunAnalysisButton = Me.Factory.CreateRibbonButton
        Me.SaveResults = Me.Factory.CreateRibbonButton
        Me.Group4 = Me.Factory.CreateRibbonGroup
        Me.SliderMins = Me.Factory.CreateRibbonButton
        Me.SliderDefaultsButton = Me.Factory.CreateRibbonButton
        Me.SliderMaxes = Me.Factory.CreateRibbonButton
        Me.Navigation = Me.Factory.CreateRibbonGroup
        Me.Box3 = Me.Factory.CreateRibbonBox
        Me.SetupToggle = Me.Factory.CreateRibbonToggleButton
        Me.DiagToggle = Me.Factory.CreateRibbonToggleButton
        Me.CompResultsTog = Me.Factory.CreateRibbonToggleButton
        Me.Group5 = Me.Factory.CreateRibbonGroup
        Me.PMHelp = Me.Factory.CreateRibbonButton
        Dim Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
        Group2 = Me.Factory.CreateRibbonGroup
        Group2.SuspendLayout()
        Me.TrialTextGroup.SuspendLayout()
        Me.Box1.SuspendLayout()
        Me.PMTab.SuspendLayout()
        Me.Group3.SuspendLayout()
        Me.GetDataBox.SuspendLayout()
        Me.AnalyModeBox2.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.Box2.SuspendLayout()
        Me.Group4.SuspendLayout()
        Me.Navigation.SuspendLayout()
        Me.Box3.SuspendLayout()
        Me.Group5.SuspendLayout()
        '
        'Group2
        '
        Group2.Items.Add(Me.RiskPlusTog)
        Group2.Items.Add(Me.ExternalsTog)
        Group2.Items.Add(Me.DLTimeToggle)
        Group2.Items.Add(Me.Separator1)
        Group2.Items.Add(Me.CommentsToggle)
        Group2.Items.Add(Me.StartMsgCB)
        Group2.Items.Add(Me.AlertCheckBox)
        Group2.Label = "Run Options"
        Group2.Name = "Group2"
        '
        'RiskPlusTog
        '
        Me.RiskPlusTog.Enabled = False
        Me.RiskPlusTog.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.RiskPlusIcon
        Me.RiskPlusTog.Label = "Risk+ Off"
        Me.RiskPlusTog.Name = "RiskPlusTog"
        Me.RiskPlusTog.ScreenTip = "Risk Plus Option"
        Me.RiskPlusTog.ShowImage = True
        Me.RiskPlusTog.SuperTip = "Select/De-select to check for Risk Plus BC/ML/WC Remaining Durations"
        '
        'ExternalsTog
        '
        Me.ExternalsTog.Enabled = False
        Me.ExternalsTog.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.link_break
        Me.ExternalsTog.Label = "Externals Off"
        Me.ExternalsTog.Name = "ExternalsTog"
        Me.ExternalsTog.ScreenTip = "External Tasks Inclusion Option"
        Me.ExternalsTog.ShowImage = True
        Me.ExternalsTog.SuperTip = "Select/De-select to include External Tasks in test results"
        '
        'DLTimeToggle
        '
        Me.DLTimeToggle.Checked = True
        Me.DLTimeToggle.Enabled = False
        Me.DLTimeToggle.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.ClockIcon
        Me.DLTimeToggle.Label = "Run Time On"
        Me.DLTimeToggle.Name = "DLTimeToggle"
        Me.DLTimeToggle.ScreenTip = "Calculate Run Time Option"
        Me.DLTimeToggle.ShowImage = True
        Me.DLTimeToggle.SuperTip = "When enabled, both data download and analysis run times are calculated and displa" & _
            "yed"
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'CommentsToggle
        '
        Me.CommentsToggle.Enabled = False
        Me.CommentsToggle.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.CommentsIcon
        Me.CommentsToggle.Label = "Comments On"
        Me.CommentsToggle.Name = "CommentsToggle"
        Me.CommentsToggle.ScreenTip = "Include Comments Option"
        Me.CommentsToggle.ShowImage = True
        Me.CommentsToggle.SuperTip = "Click to enable/disable embedded comments.  See ""Stop lights"" or grey circles for " & _
            "associated comments."
        '
        'StartMsgCB
        '
        Me.StartMsgCB.Checked = True
        Me.StartMsgCB.Enabled = False
        Me.StartMsgCB.Label = "Startup Tips"
        Me.StartMsgCB.Name = "StartMsgCB"
        Me.StartMsgCB.ScreenTip = "Startup Tips Option"
        Me.StartMsgCB.SuperTip = "Check/Uncheck to Show/Hide the Start-up Message when PM loads"
        '
        'AlertCheckBox
        '
        Me.AlertCheckBox.Checked = True
        Me.AlertCheckBox.Enabled = False
        Me.AlertCheckBox.Label = "Alerts"
        Me.AlertCheckBox.Name = "AlertCheckBox"
        Me.AlertCheckBox.ScreenTip = "Msgbox Alerts Option"
        Me.AlertCheckBox.SuperTip = "When checked, PM warnings are enabled, e.g. ""Split Task"" field not chosen.  When " & _
            "alerts become expected, unchecking the box will stop them from interrupting work" & _
            "."
        '
        'TrialTextGroup
        '
        Me.TrialTextGroup.Items.Add(Me.Box1)
        Me.TrialTextGroup.Label = "Trial"
        Me.TrialTextGroup.Name = "TrialTextGroup"
        '
        'Box1
        '
        Me.Box1.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical
        Me.Box1.Items.Add(Me.PurchasePM)
        Me.Box1.Items.Add(Me.ExtendTrialButton)
        Me.Box1.Items.Add(Me.TimeLeftText)
        Me.Box1.Name = "Box1"
        '
        'PurchasePM
        '
        Me.PurchasePM.Image = CType(resources.GetObject("PurchasePM.Image"), System.Drawing.Image)
        Me.PurchasePM.Label = "Purchase PM"
        Me.PurchasePM.Name = "PurchasePM"
        Me.PurchasePM.ScreenTip = "URL to Fabrikam Purchase Page"
        Me.PurchasePM.ShowImage = True
        '
        'ExtendTrialButton
        '
        Me.ExtendTrialButton.Enabled = False
        Me.ExtendTrialButton.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.ClockAddIcon
        Me.ExtendTrialButton.Label = "Extend Trial"
        Me.ExtendTrialButton.Name = "ExtendTrialButton"
        Me.ExtendTrialButton.ScreenTip = "Extend Trial Option"
        Me.ExtendTrialButton.ShowImage = True
        Me.ExtendTrialButton.SuperTip = "Project Magic will send extension code(s) to Beta Testers who provide feedback."
        '
        'TimeLeftText
        '
        Me.TimeLeftText.Enabled = False
        Me.TimeLeftText.Label = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                "
        Me.TimeLeftText.Name = "TimeLeftText"
        '
        'PMTab
        '
        Me.PMTab.Groups.Add(Me.Group3)
        Me.PMTab.Groups.Add(Me.Group1)
        Me.PMTab.Groups.Add(Me.Group4)
        Me.PMTab.Groups.Add(Group2)
        Me.PMTab.Groups.Add(Me.Navigation)
        Me.PMTab.Groups.Add(Me.TrialTextGroup)
        Me.PMTab.Groups.Add(Me.Group5)
        Me.PMTab.KeyTip = "YPM"
        Me.PMTab.Label = "PROJECT MAGIC"
        Me.PMTab.Name = "PMTab"
        '
        'Group3
        '
        Me.Group3.Items.Add(Me.GetDataBox)
        Me.Group3.Items.Add(Me.Separator3)
        Me.Group3.Items.Add(Me.AnalyModeBox2)
        Me.Group3.Label = "PM Setup / Mode"
        Me.Group3.Name = "Group3"
        '
        'GetDataBox
        '
        Me.GetDataBox.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical
        Me.GetDataBox.Items.Add(Me.PMOpenButton)
        Me.GetDataBox.Items.Add(Me.SelectProj1Button)
        Me.GetDataBox.Items.Add(Me.GetDataButton)
        Me.GetDataBox.Name = "GetDataBox"
        '
        'PMOpenButton
        '
        Me.PMOpenButton.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.PMCloseIcon
        Me.PMOpenButton.ImageName = "PMOpenIcon"
        Me.PMOpenButton.Label = "Close PM"
        Me.PMOpenButton.Name = "PMOpenButton"
        Me.PMOpenButton.ScreenTip = "Exit Project Magic"
        Me.PMOpenButton.ShowImage = True
        Me.PMOpenButton.SuperTip = "Click to close PM and restore Excel to initial state"
        '
        'SelectProj1Button
        '
        Me.SelectProj1Button.Enabled = False
        Me.SelectProj1Button.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.SelectFilesIcon
        Me.SelectProj1Button.Label = "Select File(s)"
        Me.SelectProj1Button.Name = "SelectProj1Button"
        Me.SelectProj1Button.ScreenTip = "MS Project File Selection"
        Me.SelectProj1Button.ShowImage = True
        Me.SelectProj1Button.SuperTip = "Click to select a MS Project file(s) to analyze"
        '
        'GetDataButton
        '
        Me.GetDataButton.Enabled = False
        Me.GetDataButton.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.GetDataIcon
        Me.GetDataButton.Label = "Get Data"
        Me.GetDataButton.Name = "GetDataButton"
        Me.GetDataButton.ScreenTip = "Retrieve MS Project Data"
        Me.GetDataButton.ShowImage = True
        Me.GetDataButton.SuperTip = "Click to download MS Project Data"
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        '
        'AnalyModeBox2
        '
        Me.AnalyModeBox2.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical
        Me.AnalyModeBox2.Enabled = False
        Me.AnalyModeBox2.Items.Add(Me.AnalModeLabel)
        Me.AnalyModeBox2.Items.Add(Me.AnalyzeToggle)
        Me.AnalyModeBox2.Items.Add(Me.CompareToggle)
        Me.AnalyModeBox2.Name = "AnalyModeBox2"
        '
        'AnalModeLabel
        '
        Me.AnalModeLabel.Label = "  ANALYSIS MODE"
        Me.AnalModeLabel.Name = "AnalModeLabel"
        Me.AnalModeLabel.ScreenTip = "Select Analysis Mode"
        Me.AnalModeLabel.SuperTip = "Click ""Single Project"" to perform detailed scheduled analysis.  Click ""Compare"" t" & _
            "o analyze a project over time."
        '
        'AnalyzeToggle
        '
        Me.AnalyzeToggle.Checked = True
        Me.AnalyzeToggle.Enabled = False
        Me.AnalyzeToggle.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.PieChartIcon
        Me.AnalyzeToggle.Label = "Single Project"
        Me.AnalyzeToggle.Name = "AnalyzeToggle"
        Me.AnalyzeToggle.ScreenTip = "Single File Analysis"
        Me.AnalyzeToggle.ShowImage = True
        Me.AnalyzeToggle.SuperTip = "Perform detailed analyses of an individual schedule."
        '
        'CompareToggle
        '
        Me.CompareToggle.Enabled = False
        Me.CompareToggle.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.TwoLineChartIcon
        Me.CompareToggle.Label = "Comparison"
        Me.CompareToggle.Name = "CompareToggle"
        Me.CompareToggle.ScreenTip = "Comparison Analyses"
        Me.CompareToggle.ShowImage = True
        Me.CompareToggle.Tag = "Compare two versions of a MS Project file"
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.Box2)
        Me.Group1.Label = "Analysis"
        Me.Group1.Name = "Group1"
        '
        'Box2
        '
        Me.Box2.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical
        Me.Box2.Items.Add(Me.CompOptionsTog)
        Me.Box2.Items.Add(Me.RunAnalysisButton)
        Me.Box2.Items.Add(Me.SaveResults)
        Me.Box2.Name = "Box2"
        '
        'CompOptionsTog
        '
        Me.CompOptionsTog.Enabled = False
        Me.CompOptionsTog.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.TestOptionsIcon
        Me.CompOptionsTog.Label = "Test Options"
        Me.CompOptionsTog.Name = "CompOptionsTog"
        Me.CompOptionsTog.ScreenTip = "Test Output Options"
        Me.CompOptionsTog.ShowImage = True
        Me.CompOptionsTog.SuperTip = "Activates / deactivates a form allowing for test output selection"
        '
        'RunAnalysisButton
        '
        Me.RunAnalysisButton.Enabled = False
        Me.RunAnalysisButton.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.AnalyzeIcon
        Me.RunAnalysisButton.Label = "Analyze"
        Me.RunAnalysisButton.Name = "RunAnalysisButton"
        Me.RunAnalysisButton.ScreenTip = "Run Analyses"
        Me.RunAnalysisButton.ShowImage = True
        Me.RunAnalysisButton.SuperTip = "Click to run schedule analyses"
        '
        'SaveResults
        '
        Me.SaveResults.Enabled = False
        Me.SaveResults.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.SaveResultsIcon
        Me.SaveResults.Label = "Save Results"
        Me.SaveResults.Name = "SaveResults"
        Me.SaveResults.ScreenTip = "Save Test Results"
        Me.SaveResults.ShowImage = True
        Me.SaveResults.SuperTip = "Click and choose a folder to save test output results"
        '
        'Group4
        '
        Me.Group4.Items.Add(Me.SliderMins)
        Me.Group4.Items.Add(Me.SliderDefaultsButton)
        Me.Group4.Items.Add(Me.SliderMaxes)
        Me.Group4.Label = "Slider Settings"
        Me.Group4.Name = "Group4"
        '
        'SliderMins
        '
        Me.SliderMins.Enabled = False
        Me.SliderMins.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.arrow_left
        Me.SliderMins.Label = "Minimums"
        Me.SliderMins.Name = "SliderMins"
        Me.SliderMins.ScreenTip = "Click to set all Sliders to their minimum values"
        Me.SliderMins.ShowImage = True
        '
        'SliderDefaultsButton
        '
        Me.SliderDefaultsButton.Enabled = False
        Me.SliderDefaultsButton.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.arrow_refresh
        Me.SliderDefaultsButton.Label = "Defaults"
        Me.SliderDefaultsButton.Name = "SliderDefaultsButton"
        Me.SliderDefaultsButton.ScreenTip = "Click to set all Sliders to a suggested ""default"" value"
        Me.SliderDefaultsButton.ShowImage = True
        '
        'SliderMaxes
        '
        Me.SliderMaxes.Enabled = False
        Me.SliderMaxes.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.arrow_right
        Me.SliderMaxes.Label = "Maximums"
        Me.SliderMaxes.Name = "SliderMaxes"
        Me.SliderMaxes.ScreenTip = "Click to set all Sliders to their maximum values"
        Me.SliderMaxes.ShowImage = True
        '
        'Navigation
        '
        Me.Navigation.Items.Add(Me.Box3)
        Me.Navigation.Label = "Nav / Results"
        Me.Navigation.Name = "Navigation"
        '
        'Box3
        '
        Me.Box3.BoxStyle = Microsoft.Office.Tools.Ribbon.RibbonBoxStyle.Vertical
        Me.Box3.Items.Add(Me.SetupToggle)
        Me.Box3.Items.Add(Me.DiagToggle)
        Me.Box3.Items.Add(Me.CompResultsTog)
        Me.Box3.Name = "Box3"
        '
        'SetupToggle
        '
        Me.SetupToggle.Enabled = False
        Me.SetupToggle.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.wrench
        Me.SetupToggle.Label = "Setup Page"
        Me.SetupToggle.Name = "SetupToggle"
        Me.SetupToggle.ScreenTip = "Navigate to Setup Page"
        Me.SetupToggle.ShowImage = True
        '
        'DiagToggle
        '
        Me.DiagToggle.Enabled = False
        Me.DiagToggle.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.PieChartIcon
        Me.DiagToggle.Label = "Single Project"
        Me.DiagToggle.Name = "DiagToggle"
        Me.DiagToggle.ScreenTip = "Navigate to Single File Analysis Results"
        Me.DiagToggle.ShowImage = True
        '
        'CompResultsTog
        '
        Me.CompResultsTog.Enabled = False
        Me.CompResultsTog.Image = Global.Project_Magic_Beta_2.My.Resources.Resources.TwoLineChartIcon
        Me.CompResultsTog.Label = "Comparison"
        Me.CompResultsTog.Name = "CompResultsTog"
        Me.CompResultsTog.ScreenTip = "Navigate to Comparison Analysis Results"
        Me.CompResultsTog.ShowImage = True
        '
        'Group5
        '
        Me.Group5.Items.Add(Me.PMHelp)
        Me.Group5.Name = "Group5"
        '
        'PMHelp
        '
        Me.PMHelp.Image = CType(resources.GetObject("PMHelp.Image"), System.Drawing.Image)
        Me.PMHelp.Label = "PM Help"
        Me.PMHelp.Name = "PMHelp"
        Me.PMHelp.ScreenTip = "URL Link to PM Support Forum"
        Me.PMHelp.ShowImage = True
        '
        'PMRibbon
        '
        Me.Name = "PMRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.StartFromScratch = True
        Me.Tabs.Add(Me.PMTab)
        Group2.ResumeLayout(False)
        Group2.PerformLayout()
        Me.TrialTextGroup.ResumeLayout(False)
        Me.TrialTextGroup.PerformLayout()
        Me.Box1.ResumeLayout(False)
        Me.Box1.PerformLayout()
        Me.PMTab.ResumeLayout(False)
        Me.PMTab.PerformLayout()
        Me.Group3.ResumeLayout(False)
        Me.Group3.PerformLayout()
        Me.GetDataBox.ResumeLayout(False)
        Me.GetDataBox.PerformLayout()
        Me.AnalyModeBox2.ResumeLayout(False)
        Me.AnalyModeBox2.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.Box2.ResumeLayout(False)
        Me.Box2.PerformLayout()
        Me.Group4.ResumeLayout(False)
        Me.Group4.PerformLayout()
        Me.Navigation.ResumeLayout(False)
        Me.Navigation.PerformLayout()
        Me.Box3.ResumeLayout(False)
        Me.Box3.PerformLayout()
        Me.Group5.ResumeLayout(False)
        Me.Group5.PerformLayout()

    End Sub

    Friend WithEvents PMTab As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents PMOpenButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SelectProj1Button As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents GetDataButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SliderDefaultsButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group4 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents SliderMins As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SliderMaxes As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PMHelp As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Navigation As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents SaveResults As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents CommentsToggle As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents ExternalsTog As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents RiskPlusTog As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents SetupToggle As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents DiagToggle As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents DLTimeToggle As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents TimeLeftText As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents PurchasePM As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Public WithEvents StartMsgCB As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents Box1 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents ExtendTrialButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group5 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents AlertCheckBox As Microsoft.Office.Tools.Ribbon.RibbonCheckBox
    Friend WithEvents AnalyzeToggle As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents CompareToggle As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents CompOptionsTog As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents CompResultsTog As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents RunAnalysisButton As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group3 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents GetDataBox As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents AnalyModeBox2 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents AnalModeLabel As Microsoft.Office.Tools.Ribbon.RibbonLabel
    Friend WithEvents Box2 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents Box3 As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents TrialTextGroup As Microsoft.Office.Tools.Ribbon.RibbonGroup
End Class

Partial Class ThisRibbonCollection

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property PMRibbon() As PMRibbon
        Get
            Return Me.GetRibbon(Of PMRibbon)()
        End Get
    End Property
End Class
