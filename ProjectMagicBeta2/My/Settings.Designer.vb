Namespace My

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "12.0.0.0"), _
 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
Partial Friend NotInheritable Class MySettings
    Inherits Global.System.Configuration.ApplicationSettingsBase

    Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

    Public Shared ReadOnly Property [Default]() As MySettings
        Get
            Return defaultInstance
        End Get
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property blnEnabled() As Boolean
        Get
            Return CType(Me("blnEnabled"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("blnEnabled") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property ActivateOK() As Boolean
        Get
            Return CType(Me("ActivateOK"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("ActivateOK") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property blnFirstTime() As Boolean
        Get
            Return CType(Me("blnFirstTime"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("blnFirstTime") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property DisplayAlertsCheck() As Boolean
        Get
            Return CType(Me("DisplayAlertsCheck"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("DisplayAlertsCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property dteLastStart() As Date
        Get
            Return CType(Me("dteLastStart"), Date)
        End Get
        Set(ByVal value As Date)
            Me("dteLastStart") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property EnableEventsCheck() As Boolean
        Get
            Return CType(Me("EnableEventsCheck"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("EnableEventsCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property ErrorChecking() As Boolean
        Get
            Return CType(Me("ErrorChecking"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("ErrorChecking") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1")> _
    Public Property ExternalsCheck() As Integer
        Get
            Return CType(Me("ExternalsCheck"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("ExternalsCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property FirstHDDCombo() As String
        Get
            Return CType(Me("FirstHDDCombo"), String)
        End Get
        Set(ByVal value As String)
            Me("FirstHDDCombo") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property FormulaBarCheck() As Boolean
        Get
            Return CType(Me("FormulaBarCheck"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("FormulaBarCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property HDDCheck() As Boolean
        Get
            Return CType(Me("HDDCheck"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("HDDCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property HDDCombo() As String
        Get
            Return CType(Me("HDDCombo"), String)
        End Get
        Set(ByVal value As String)
            Me("HDDCombo") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property LastProjFile() As String
        Get
            Return CType(Me("LastProjFile"), String)
        End Get
        Set(ByVal value As String)
            Me("LastProjFile") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property lngTimeLeft() As Long
        Get
            Return CType(Me("lngTimeLeft"), Long)
        End Get
        Set(ByVal value As Long)
            Me("lngTimeLeft") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Reg_Email() As String
        Get
            Return CType(Me("Reg_Email"), String)
        End Get
        Set(ByVal value As String)
            Me("Reg_Email") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Reg_FirstName() As String
        Get
            Return CType(Me("Reg_FirstName"), String)
        End Get
        Set(ByVal value As String)
            Me("Reg_FirstName") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Reg_HDDCombo() As String
        Get
            Return CType(Me("Reg_HDDCombo"), String)
        End Get
        Set(ByVal value As String)
            Me("Reg_HDDCombo") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Reg_HDDSerial() As Long
        Get
            Return CType(Me("Reg_HDDSerial"), Long)
        End Get
        Set(ByVal value As Long)
            Me("Reg_HDDSerial") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Reg_LastName() As String
        Get
            Return CType(Me("Reg_LastName"), String)
        End Get
        Set(ByVal value As String)
            Me("Reg_LastName") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2")> _
    Public Property RiskPlusCheck() As Integer
        Get
            Return CType(Me("RiskPlusCheck"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("RiskPlusCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("1")> _
    Public Property RunTimeCheck() As Integer
        Get
            Return CType(Me("RunTimeCheck"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("RunTimeCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property SaveResultsCheck() As Integer
        Get
            Return CType(Me("SaveResultsCheck"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("SaveResultsCheck") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property TimesRun() As Integer
        Get
            Return CType(Me("TimesRun"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("TimesRun") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property TrialEndDate() As Date
        Get
            Return CType(Me("TrialEndDate"), Date)
        End Get
        Set(ByVal value As Date)
            Me("TrialEndDate") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property TrialStartDate() As Date
        Get
            Return CType(Me("TrialStartDate"), Date)
        End Get
        Set(ByVal value As Date)
            Me("TrialStartDate") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property ShowPMTab() As Boolean
        Get
            Return CType(Me("ShowPMTab"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("ShowPMTab") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property TimeLeftStr() As String
        Get
            Return CType(Me("TimeLeftStr"), String)
        End Get
        Set(ByVal value As String)
            Me("TimeLeftStr") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property StartupTipsCB() As Boolean
        Get
            Return CType(Me("StartupTipsCB"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("StartupTipsCB") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property LastProjShort() As String
        Get
            Return CType(Me("LastProjShort"), String)
        End Get
        Set(ByVal value As String)
            Me("LastProjShort") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property PMWBPath() As String
        Get
            Return CType(Me("PMWBPath"), String)
        End Get
        Set(ByVal value As String)
            Me("PMWBPath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Reg_Phone() As String
        Get
            Return CType(Me("Reg_Phone"), String)
        End Get
        Set(ByVal value As String)
            Me("Reg_Phone") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property RegFormWorked() As Boolean
        Get
            Return CType(Me("RegFormWorked"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("RegFormWorked") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("True")> _
    Public Property Alerts() As Boolean
        Get
            Return CType(Me("Alerts"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("Alerts") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("C:\")> _
    Public Property LastProjDir() As String
        Get
            Return CType(Me("LastProjDir"), String)
        End Get
        Set(ByVal value As String)
            Me("LastProjDir") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property LastTmpWB() As String
        Get
            Return CType(Me("LastTmpWB"), String)
        End Get
        Set(ByVal value As String)
            Me("LastTmpWB") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Reg_PMKey() As String
        Get
            Return CType(Me("Reg_PMKey"), String)
        End Get
        Set(ByVal value As String)
            Me("Reg_PMKey") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property Trial_Ext() As Integer
        Get
            Return CType(Me("Trial_Ext"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("Trial_Ext") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Proj1_FilePath() As String
        Get
            Return CType(Me("Proj1_FilePath"), String)
        End Get
        Set(ByVal value As String)
            Me("Proj1_FilePath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Proj2_FilePath() As String
        Get
            Return CType(Me("Proj2_FilePath"), String)
        End Get
        Set(ByVal value As String)
            Me("Proj2_FilePath") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Proj1_LastMod() As Date
        Get
            Return CType(Me("Proj1_LastMod"), Date)
        End Get
        Set(ByVal value As Date)
            Me("Proj1_LastMod") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property Proj2_LastMod() As Date
        Get
            Return CType(Me("Proj2_LastMod"), Date)
        End Get
        Set(ByVal value As Date)
            Me("Proj2_LastMod") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Single")> _
    Public Property AnalysisMode() As String
        Get
            Return CType(Me("AnalysisMode"), String)
        End Get
        Set(ByVal value As String)
            Me("AnalysisMode") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Proj1_FileName() As String
        Get
            Return CType(Me("Proj1_FileName"), String)
        End Get
        Set(ByVal value As String)
            Me("Proj1_FileName") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Proj2_FileName() As String
        Get
            Return CType(Me("Proj2_FileName"), String)
        End Get
        Set(ByVal value As String)
            Me("Proj2_FileName") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property SavedDataDirwBS() As String
        Get
            Return CType(Me("SavedDataDirwBS"), String)
        End Get
        Set(ByVal value As String)
            Me("SavedDataDirwBS") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property Setting() As String
        Get
            Return CType(Me("Setting"), String)
        End Get
        Set(ByVal value As String)
            Me("Setting") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property p1DataLoaded() As Boolean
        Get
            Return CType(Me("p1DataLoaded"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("p1DataLoaded") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property p2DataLoaded() As Boolean
        Get
            Return CType(Me("p2DataLoaded"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("p2DataLoaded") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property MSProjVersion() As Long
        Get
            Return CType(Me("MSProjVersion"), Long)
        End Get
        Set(ByVal value As Long)
            Me("MSProjVersion") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property MSProjLibStr() As String
        Get
            Return CType(Me("MSProjLibStr"), String)
        End Get
        Set(ByVal value As String)
            Me("MSProjLibStr") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("False")> _
    Public Property CalledFromIcon() As Boolean
        Get
            Return CType(Me("CalledFromIcon"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("CalledFromIcon") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property CritMinUID() As Long
        Get
            Return CType(Me("CritMinUID"), Long)
        End Get
        Set(ByVal value As Long)
            Me("CritMinUID") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0")> _
    Public Property MaxFinUID() As Long
        Get
            Return CType(Me("MaxFinUID"), Long)
        End Get
        Set(ByVal value As Long)
            Me("MaxFinUID") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property CritMinDate() As Date
        Get
            Return CType(Me("CritMinDate"), Date)
        End Get
        Set(ByVal value As Date)
            Me("CritMinDate") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property MaxFinDate() As Date
        Get
            Return CType(Me("MaxFinDate"), Date)
        End Get
        Set(ByVal value As Date)
            Me("MaxFinDate") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property LastTmpMpp() As String
        Get
            Return CType(Me("LastTmpMpp"), String)
        End Get
        Set(ByVal value As String)
            Me("LastTmpMpp") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
    Public Property CompFormXY() As Global.System.Drawing.Point
        Get
            Return CType(Me("CompFormXY"), Global.System.Drawing.Point)
        End Get
        Set(ByVal value As Global.System.Drawing.Point)
            Me("CompFormXY") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
    Public Property SingleFormXY() As Global.System.Drawing.Point
        Get
            Return CType(Me("SingleFormXY"), Global.System.Drawing.Point)
        End Get
        Set(ByVal value As Global.System.Drawing.Point)
            Me("SingleFormXY") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
    Public Property SelectFilesFormXY() As Global.System.Drawing.Point
        Get
            Return CType(Me("SelectFilesFormXY"), Global.System.Drawing.Point)
        End Get
        Set(ByVal value As Global.System.Drawing.Point)
            Me("SelectFilesFormXY") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
    Public Property SingleTipFormXY() As Global.System.Drawing.Point
        Get
            Return CType(Me("SingleTipFormXY"), Global.System.Drawing.Point)
        End Get
        Set(ByVal value As Global.System.Drawing.Point)
            Me("SingleTipFormXY") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("0, 0")> _
    Public Property CompTipFormXY() As Global.System.Drawing.Point
        Get
            Return CType(Me("CompTipFormXY"), Global.System.Drawing.Point)
        End Get
        Set(ByVal value As Global.System.Drawing.Point)
            Me("CompTipFormXY") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property ExcelVerMore10() As Boolean
        Get
            Return CType(Me("ExcelVerMore10"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me("ExcelVerMore10") = value
        End Set
    End Property
End Class

End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Project_Magic_Beta_2.My.MySettings
            Get
                Return Global.Project_Magic_Beta_2.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
