' Stand-in for MS Project (Microsoft.Office.Interop.MSProject): it schedules nothing. FileOpen
' reads a project file in the stand-in's XML form, whatever its extension; filters, sorts,
' selections, the Duration10 formula and EditCopy work on the tasks read; as in Project, the
' All Tasks view shows blank rows too, and EditCopy copies them as empty lines.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Global.Microsoft.Office.Interop.MSProject

    Public Enum PjSaveType
        pjDoNotSave = 0
        pjSave = 1
        pjPromptSave = 2
    End Enum
    Public Enum PjPoolOpen
        pjPromptPool = 0
    End Enum
    Public Enum PjAlignment
        pjLeft = 0
        pjCenter = 1
        pjRight = 2
    End Enum
    Public Enum PjCustomField
        pjCustomTaskDuration10 = 188744967
    End Enum
    Public Enum PjCustomFieldAttribute
        pjFieldAttributeFormula = 1
    End Enum
    Public Enum PjSummaryCalc
        pjCalcNone = 0
    End Enum

    Friend Enum FieldKind
        Duration
        DateTime
        Number
        Flag
        Text
    End Enum

    <ProgId("MSProject.Application")>
    Public Class Application
        Private ReadOnly projects As New List(Of Project)
        Private ReadOnly filters As New Dictionary(Of String, List(Of Func(Of Task, Boolean)))(StringComparer.OrdinalIgnoreCase)
        Private shown As New List(Of Task)
        Private selected As New List(Of Task)
        Private selectedColumn As String = "Name"
        Public Property Visible As Boolean
        Public Property Caption As String = "Project"
        Public Property DisplayScheduleMessages As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property AskToUpdateLinks As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayStatusBar As Boolean = True
        Public Property AlertsOn As Boolean = True
        Public Property ActiveCell As Cell

        Public ReadOnly Property ActiveProject As Project
            Get
                If projects.Count = 0 Then Throw New COMException("The active project is not available.")
                Return projects.Last()
            End Get
        End Property

        Public ReadOnly Property ActiveSelection As Selection
            Get
                Return New Selection(selected)
            End Get
        End Property

        Public Sub Alerts(Optional show As Boolean = True)
            AlertsOn = show
        End Sub

        Public Function FileOpen(Optional Name As Object = Nothing, Optional [ReadOnly] As Object = Nothing, Optional Merge As Object = Nothing, Optional TaskInformation As Object = Nothing,
                                 Optional Table As Object = Nothing, Optional Sheet As Object = Nothing, Optional NoAuto As Object = Nothing, Optional UserID As Object = Nothing,
                                 Optional DatabasePassWord As Object = Nothing, Optional FormatID As Object = Nothing, Optional Map As Object = Nothing,
                                 Optional openPool As PjPoolOpen = PjPoolOpen.pjPromptPool) As Boolean
            projects.Add(New Project(CStr(Name)))
            FilterApply("All Tasks")
            Return True
        End Function

        Public Function FileClose(Optional Save As PjSaveType = PjSaveType.pjPromptSave, Optional NoAuto As Object = Nothing) As Boolean
            ' The Save argument is ignored and nothing is written back. In Project, pjSave saves
            ' the file first and pjPromptSave asks the user.
            If projects.Count > 0 Then projects.RemoveAt(projects.Count - 1)
            If projects.Count > 0 Then FilterApply("All Tasks") Else shown.Clear() : selected.Clear()
            Return True
        End Function

        Public Sub Quit(Optional SaveChanges As PjSaveType = PjSaveType.pjPromptSave)
            ' SaveChanges is ignored here, while Project saves changed projects or prompts for
            ' them as the argument says.
            projects.Clear()
            shown.Clear()
            selected.Clear()
        End Sub

        ''' <summary>Schedules nothing: the values stay as read.</summary>
        Public Function CalculateAll() As Boolean
            Return True
        End Function

        ''' <summary>Builds a named filter of tests joined with And.</summary>
        Public Function FilterEdit(Name As String, TaskFilter As Boolean, Optional Create As Object = Nothing, Optional OverwriteExisting As Object = Nothing,
                                   Optional Parenthesis As Object = Nothing, Optional NewName As Object = Nothing, Optional FieldName As Object = Nothing,
                                   Optional NewFieldName As Object = Nothing, Optional Test As Object = Nothing, Optional Value As Object = Nothing,
                                   Optional Operation As Object = Nothing, Optional ShowInMenu As Object = Nothing, Optional ShowSummaryTasks As Object = Nothing) As Boolean
            ' Operation, Parenthesis and ShowSummaryTasks are ignored, so a test Project would
            ' join with Or is still joined with And here.
            If (Create IsNot Nothing AndAlso CBool(Create)) OrElse Not filters.ContainsKey(Name) Then filters(Name) = New List(Of Func(Of Task, Boolean))
            Dim field = If(CStr(NewFieldName) <> "", CStr(NewFieldName), CStr(FieldName))
            filters(Name).Add(MakeTest(field, CStr(Test), Value))
            Return True
        End Function

        Private Shared Function MakeTest(field As String, test As String, value As Object) As Func(Of Task, Boolean)
            Return Function(t As Task)
                       Dim left = t.Field(field)
                       Dim right As Object
                       Dim text = CStr(value)
                       If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                           right = t.Field(text.Trim("["c, "]"c))
                       ElseIf TypeOf left Is Boolean Then
                           right = text.Equals("Yes", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("True", StringComparison.OrdinalIgnoreCase)
                       ElseIf Task.KindOf(field) = FieldKind.Duration Then
                           right = CDbl(value) * 480
                       Else
                           right = value
                       End If
                       Dim cmp As Integer
                       If IsNumeric(left) AndAlso IsNumeric(right) AndAlso Not TypeOf left Is Boolean Then
                           cmp = CDbl(left).CompareTo(CDbl(right))
                       Else
                           cmp = String.Compare(CStr(left), CStr(right), StringComparison.OrdinalIgnoreCase)
                       End If
                       Select Case test.ToLowerInvariant()
                           Case "equals" : Return cmp = 0
                           Case "does not equal" : Return cmp <> 0
                           Case "is less than" : Return cmp < 0
                           Case "is greater than" : Return cmp > 0
                           ' Project also accepts tests such as "contains", "is within" and "is
                           ' greater than or equal to". Here any of those throws.
                           Case Else : Throw New COMException("The test """ & test & """ is not valid.")
                       End Select
                   End Function
        End Function

        ''' <summary>Shows the rows that pass the named filter; "All Tasks" shows every row, blank rows (Nothing) too.</summary>
        Public Function FilterApply(Optional Name As String = "All Tasks", Optional Highlight As Object = Nothing) As Boolean
            Dim tasks = ActiveProject.TaskList.AsEnumerable()
            ' Highlight is ignored, so a filter always hides the rows that fail. Project with
            ' Highlight set keeps every row and highlights the ones that pass.
            If Not Name.Equals("All Tasks", StringComparison.OrdinalIgnoreCase) Then
                If Not filters.ContainsKey(Name) Then Throw New COMException("The filter """ & Name & """ does not exist.")
                Dim tests = filters(Name)
                tasks = tasks.Where(Function(t) t IsNot Nothing AndAlso tests.All(Function(f) f(t)))
            End If
            shown = tasks.ToList()
            selected = shown.Take(1).ToList()
            Return True
        End Function

        Public Function Sort(Optional Key1 As Object = Nothing, Optional Ascending1 As Object = True, Optional Key2 As Object = Nothing, Optional Ascending2 As Object = Nothing,
                             Optional Key3 As Object = Nothing, Optional Ascending3 As Object = Nothing, Optional Renumber As Object = Nothing, Optional Outline As Object = Nothing) As Boolean
            ' Only Key1 and Ascending1 are used. Project also sorts by Key2 and Key3 and honours
            ' Renumber and Outline, which this ignores.
            Dim key = CStr(Key1)
            Dim ordered = shown.Where(Function(t) t IsNot Nothing).OrderBy(Function(t) t.Field(key), Comparer(Of Object).Create(AddressOf CompareValues)).ToList()
            If Ascending1 IsNot Nothing AndAlso Not CBool(Ascending1) Then ordered.Reverse()
            ' Blank rows keep their places; the tasks, in order, fill the others.
            Dim nextTask As Integer = 0
            For row = 0 To shown.Count - 1
                If shown(row) IsNot Nothing Then
                    shown(row) = ordered(nextTask)
                    nextTask += 1
                End If
            Next
            Return True
        End Function

        Private Shared Function CompareValues(x As Object, y As Object) As Integer
            If TypeOf x Is Date AndAlso TypeOf y Is Date Then Return CDate(x).CompareTo(CDate(y))
            If IsNumeric(x) AndAlso IsNumeric(y) Then Return CDbl(x).CompareTo(CDbl(y))
            Return String.Compare(CStr(x), CStr(y), StringComparison.Ordinal)
        End Function

        Public Function SelectSheet() As Boolean
            selected = shown.ToList()
            Return True
        End Function

        ''' <summary>Makes the cell of the given field, Row rows below the top of the selection, active.</summary>
        Public Function SelectTaskField(Row As Integer, Column As String, Optional RowRelative As Boolean = True) As Boolean
            Dim baseIndex = If(RowRelative AndAlso selected.Count > 0, shown.IndexOf(selected(0)), 0)
            Dim t = shown(Math.Max(0, baseIndex) + Row)
            ActiveCell = New Cell(t, Column)
            selected = New List(Of Task) From {t}
            Return True
        End Function

        Public Function SelectRow(Optional Row As Object = Nothing, Optional RowRelative As Object = Nothing) As Boolean
            ' Row and RowRelative are ignored, so the first shown row is always selected, while
            ' Project selects the row they name.
            selected = shown.Take(1).ToList()
            Return True
        End Function

        Public Function SelectTaskColumn(Optional Column As Object = Nothing) As Boolean
            selectedColumn = CStr(Column)
            selected = shown.ToList()
            Return True
        End Function

        ''' <summary>Puts the selected column's text, as written in the file, on the clipboard, one row a line.</summary>
        Public Function EditCopy() As Boolean
            System.Windows.Forms.Clipboard.SetText(String.Join(vbCrLf, selected.Select(Function(t) If(t Is Nothing, "", t.RawText(selectedColumn)))) & vbCrLf)
            Return True
        End Function

        ''' <summary>Duration10's formula "[field] * number" is worked out for each task.</summary>
        Public Function CustomFieldSetFormula(FieldID As PjCustomField, Formula As String) As Boolean
            ' FieldID is ignored, and only this one shape of formula is accepted. Project stores
            ' any valid formula on the named field.
            Dim m = Regex.Match(Formula, "^\s*\[(.+?)\]\s*\*\s*([0-9.]+)\s*$")
            If Not m.Success Then Throw New COMException("The formula contains a syntax error.")
            Dim factor = Double.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture)
            For Each t In ActiveProject.TaskList.Where(Function(x) x IsNot Nothing)
                t.Duration10 = CDbl(t.Field(m.Groups(1).Value)) * factor
            Next
            Return True
        End Function

        ' View and table edits only change what Project draws; the stand-in keeps nothing of them.
        Public Function CustomFieldPropertiesEx(FieldID As PjCustomField, Attribute As PjCustomFieldAttribute, Optional SummaryCalc As Object = Nothing,
                                                Optional GraphicalIndicators As Object = Nothing, Optional Required As Object = Nothing, Optional AutomaticallyRolldownToAssn As Object = Nothing) As Boolean
            Return True
        End Function

        Public Function TableEdit(Name As String, TaskTable As Boolean, Optional Create As Object = Nothing, Optional OverwriteExisting As Object = Nothing,
                                  Optional NewName As Object = Nothing, Optional FieldName As Object = Nothing, Optional NewFieldName As Object = Nothing,
                                  Optional Title As Object = Nothing, Optional Width As Object = Nothing, Optional Align As Object = Nothing, Optional ShowInMenu As Object = Nothing,
                                  Optional LockFirstColumn As Object = Nothing, Optional DateFormat As Object = Nothing, Optional RowHeight As Object = Nothing,
                                  Optional ColumnPosition As Object = Nothing, Optional AlignTitle As Object = Nothing) As Boolean
            Return True
        End Function

        Public Function TableApply(Name As String) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Undoes nothing here, while Project undoes the last action.
        ''' </summary>
        Public Function EditUndo() As Boolean
            Return True
        End Function

        Public Function OutlineShowSubTasks() As Boolean
            Return True
        End Function

        Public Function TimescaleEdit(Optional TierCount As Object = Nothing) As Boolean
            Return True
        End Function
    End Class

    Public Class Cell
        Private ReadOnly task As Task
        Private ReadOnly field As String

        Friend Sub New(t As Task, field As String)
            task = t
            Me.field = field
        End Sub

        Public ReadOnly Property Text As String
            Get
                ' This is the value as stored, made a string. For example, a 5-day duration gives
                ' "2400" (minutes), while Project's Cell.Text is the text as displayed, such as "5
                ' days".
                Return CStr(task.Field(field))
            End Get
        End Property
    End Class

    Public Class Selection
        Public ReadOnly Property Tasks As Tasks

        Friend Sub New(list As List(Of Task))
            Tasks = New Tasks(list)
        End Sub
    End Class

    Public Class Project
        Public ReadOnly Property Name As String
        Public ReadOnly Property FullName As String
        Public ReadOnly Property StatusDate As Object
        Public ReadOnly Property LastSaveDate As Object
        Public ReadOnly Property Tasks As Tasks
        Public ReadOnly Property BaseCalendars As BaseCalendars
        Friend ReadOnly TaskList As New List(Of Task)

        Friend Sub New(path As String)
            FullName = path
            Name = IO.Path.GetFileNameWithoutExtension(path)
            Dim doc = XDocument.Load(path)
            Dim root = doc.Root
            StatusDate = Task.ParseDate(CStr(root.Attribute("StatusDate")))
            LastSaveDate = Task.ParseDate(CStr(root.Attribute("LastSaveDate")))
            For Each el In root.Elements("Task")
                TaskList.Add(If(el.HasAttributes, New Task(el), Nothing))
            Next
            Tasks = New Tasks(TaskList)
            BaseCalendars = New BaseCalendars(root.Elements("Calendar").Select(Function(c) New Calendar(c)).ToList())
        End Sub
    End Class

    ''' <summary>A read-only collection as Project's object model gives it: Count, 1-based items, For Each.</summary>
    Public Class ProjectCollection(Of T)
        Implements IEnumerable
        Friend ReadOnly List As List(Of T)

        Friend Sub New(list As List(Of T))
            Me.List = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As T
            Get
                Return List(CInt(index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class Tasks
        Inherits ProjectCollection(Of Task)

        Friend Sub New(list As List(Of Task))
            MyBase.New(list)
        End Sub

        Public ReadOnly Property UniqueID(id As Object) As Task
            Get
                Dim t = List.FirstOrDefault(Function(x) x IsNot Nothing AndAlso CLng(x.UniqueID) = CLng(id))
                If t Is Nothing Then Throw New COMException("The argument value is not valid.")
                Return t
            End Get
        End Property
    End Class

    Partial Public Class Task
        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly raw As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property Assignments As Assignments
        Public ReadOnly Property SplitParts As SplitParts

        Friend Sub New(el As XElement)
            For Each a In el.Attributes()
                raw(a.Name.LocalName) = a.Value
            Next
            Assignments = New Assignments(el.Elements("Assignment").Select(Function(x) New Assignment(x)).ToList())
            SplitParts = New SplitParts(CInt(Val(If(raw.ContainsKey("SplitParts"), raw("SplitParts"), "1"))))
        End Sub

        Friend Shared Function KindOf(field As String) As FieldKind
            Dim p = GetType(Task).GetProperty(PropertyName(field))
            If p Is Nothing Then Throw New COMException("The field """ & field & """ does not exist.")
            Return kinds(p.Name)
        End Function

        Private Shared ReadOnly kinds As New Dictionary(Of String, FieldKind)

        ''' <summary>Project's field names ("Total Slack", "% Complete", "Unique ID") as property names.</summary>
        Friend Shared Function PropertyName(field As String) As String
            Dim n = field.Replace("% Complete", "PercentComplete").Replace(" ", "")
            Return n
        End Function

        Friend Function Field(name As String) As Object
            Dim p = GetType(Task).GetProperty(PropertyName(name), System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.IgnoreCase)
            If p Is Nothing Then Throw New COMException("The field """ & name & """ does not exist.")
            Return p.GetValue(Me)
        End Function

        Friend Function RawText(name As String) As String
            Dim v As String = Nothing
            If raw.TryGetValue(PropertyName(name), v) Then Return v
            Return CStr(Field(name))
        End Function

        Private Function Read(name As String, kind As FieldKind) As Object
            kinds(name) = kind
            Dim v As Object = Nothing
            If Values.TryGetValue(name, v) Then Return v
            Dim text As String = Nothing
            raw.TryGetValue(name, text)
            Select Case kind
                Case FieldKind.Duration : Return Minutes(text)
                Case FieldKind.DateTime : Return ParseDate(text)
                Case FieldKind.Number : Return If(String.IsNullOrEmpty(text), 0, Val(text))
                Case FieldKind.Flag : Return text IsNot Nothing AndAlso (text.Equals("True", StringComparison.OrdinalIgnoreCase) OrElse text.Equals("Yes", StringComparison.OrdinalIgnoreCase))
                Case Else : Return If(text, "")
            End Select
        End Function

        ''' <summary>"5d" as 2400 minutes: 1 h = 60, 1 d = 480, 1 w = 2400, 1 mo = 9600.</summary>
        Friend Shared Function Minutes(text As String) As Double
            If String.IsNullOrEmpty(text) Then Return 0
            Dim m = Regex.Match(text.Trim(), "^(-?[0-9.]+)\s*(mo|m|h|d|w)?", RegexOptions.IgnoreCase)
            If Not m.Success Then Return 0
            Dim n = Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
            Select Case m.Groups(2).Value.ToLowerInvariant()
                Case "m" : Return n
                Case "h" : Return n * 60
                Case "w" : Return n * 2400
                Case "mo" : Return n * 9600
                Case Else : Return n * 480
            End Select
        End Function

        Friend Shared Function ParseDate(text As String) As Object
            Dim d As Date
            If Not String.IsNullOrEmpty(text) AndAlso Date.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            Return "NA"
        End Function
    End Class

    Public Class Assignments
        Inherits ProjectCollection(Of Assignment)

        Friend Sub New(list As List(Of Assignment))
            MyBase.New(list)
        End Sub
    End Class

    Public Class Assignment
        Public ReadOnly Property ResourceName As String
        Public ReadOnly Property Work As Object
        Public ReadOnly Property Peak As Object

        Friend Sub New(el As XElement)
            ResourceName = CStr(el.Attribute("ResourceName"))
            Work = Task.Minutes(CStr(el.Attribute("Work")))
            Peak = Val(CStr(el.Attribute("Peak")))
        End Sub
    End Class

    Public Class SplitParts
        Public ReadOnly Property Count As Integer

        Friend Sub New(count As Integer)
            Me.Count = count
        End Sub
    End Class

    Public Class BaseCalendars
        Inherits ProjectCollection(Of Calendar)

        Friend Sub New(list As List(Of Calendar))
            MyBase.New(list)
        End Sub
    End Class

    Public Class Calendar
        Public ReadOnly Property Name As String
        Public ReadOnly Property Exceptions As Exceptions

        Friend Sub New(el As XElement)
            Name = CStr(el.Attribute("Name"))
            Exceptions = New Exceptions(el.Elements("Exception").Select(Function(x) New Exception(x)).ToList())
        End Sub
    End Class

    Public Class Exceptions
        Inherits ProjectCollection(Of Exception)

        Friend Sub New(list As List(Of Exception))
            MyBase.New(list)
        End Sub
    End Class

    ''' <summary>A calendar exception (a holiday): its name, first and last day.</summary>
    Public Class Exception
        Public ReadOnly Property Name As String
        Public ReadOnly Property Start As Object
        Public ReadOnly Property Finish As Object

        Friend Sub New(el As XElement)
            Name = CStr(el.Attribute("Name"))
            Start = Task.ParseDate(CStr(el.Attribute("Start")))
            Finish = Task.ParseDate(CStr(el.Attribute("Finish")))
        End Sub
    End Class
End Namespace
