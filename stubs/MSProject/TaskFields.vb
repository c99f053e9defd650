' Stand-in for MS Project's Task fields: each reads the attribute of the same name, as the
' stand-in's project file writes it (durations and work in minutes, absent dates "NA").
Namespace Global.Microsoft.Office.Interop.MSProject
    Partial Public Class Task
        Public Property Duration As Object
            Get
                Return Read("Duration", FieldKind.Duration)
            End Get
            Set(value As Object)
                ' The setter stores the given object unchanged under its own key. Project instead
                ' turns a text duration such as "3d" into minutes and reschedules Finish. Here a
                ' string stays a string and the stored Finish does not change.
                Values("Duration") = value
            End Set
        End Property

        Public Property TotalSlack As Object
            Get
                Return Read("TotalSlack", FieldKind.Duration)
            End Get
            Set(value As Object)
                ' Project offers TotalSlack as read-only, computed by scheduling. This stub
                ' accepts and stores any value, which Project would refuse.
                Values("TotalSlack") = value
            End Set
        End Property

        Public Property ActualDuration As Object
            Get
                Return Read("ActualDuration", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("ActualDuration") = value
            End Set
        End Property

        Public Property BaselineDuration As Object
            Get
                Return Read("BaselineDuration", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("BaselineDuration") = value
            End Set
        End Property

        Public Property DurationVariance As Object
            Get
                Return Read("DurationVariance", FieldKind.Duration)
            End Get
            Set(value As Object)
                ' Project offers DurationVariance, StartVariance, FinishVariance and WorkVariance
                ' as read-only values derived from the baseline. This stub lets each be written
                ' and keeps whatever is written, unrelated to the baseline fields.
                Values("DurationVariance") = value
            End Set
        End Property

        Public Property FinishSlack As Object
            Get
                Return Read("FinishSlack", FieldKind.Duration)
            End Get
            Set(value As Object)
                ' Project offers FinishSlack, StartSlack and FreeSlack as read-only. This stub
                ' stores any written value instead of deriving it from the schedule.
                Values("FinishSlack") = value
            End Set
        End Property

        Public Property FinishVariance As Object
            Get
                Return Read("FinishVariance", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("FinishVariance") = value
            End Set
        End Property

        Public Property FreeSlack As Object
            Get
                Return Read("FreeSlack", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("FreeSlack") = value
            End Set
        End Property

        Public Property RemainingDuration As Object
            Get
                Return Read("RemainingDuration", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("RemainingDuration") = value
            End Set
        End Property

        Public Property StartSlack As Object
            Get
                Return Read("StartSlack", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("StartSlack") = value
            End Set
        End Property

        Public Property StartVariance As Object
            Get
                Return Read("StartVariance", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("StartVariance") = value
            End Set
        End Property

        Public Property Duration1 As Object
            Get
                Return Read("Duration1", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("Duration1") = value
            End Set
        End Property

        Public Property Duration2 As Object
            Get
                Return Read("Duration2", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("Duration2") = value
            End Set
        End Property

        Public Property Duration3 As Object
            Get
                Return Read("Duration3", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("Duration3") = value
            End Set
        End Property

        Public Property Duration10 As Object
            Get
                Return Read("Duration10", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("Duration10") = value
            End Set
        End Property

        Public Property Work As Object
            Get
                Return Read("Work", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("Work") = value
            End Set
        End Property

        Public Property ActualWork As Object
            Get
                Return Read("ActualWork", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("ActualWork") = value
            End Set
        End Property

        Public Property BaselineWork As Object
            Get
                Return Read("BaselineWork", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("BaselineWork") = value
            End Set
        End Property

        Public Property RemainingWork As Object
            Get
                Return Read("RemainingWork", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("RemainingWork") = value
            End Set
        End Property

        Public Property WorkVariance As Object
            Get
                Return Read("WorkVariance", FieldKind.Duration)
            End Get
            Set(value As Object)
                Values("WorkVariance") = value
            End Set
        End Property

        Public Property Start As Object
            Get
                Return Read("Start", FieldKind.DateTime)
            End Get
            Set(value As Object)
                ' Storing Start here leaves Finish and the slack fields untouched. Project moves
                ' the task and recalculates them.
                Values("Start") = value
            End Set
        End Property

        Public Property Finish As Object
            Get
                Return Read("Finish", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("Finish") = value
            End Set
        End Property

        Public Property ActualFinish As Object
            Get
                Return Read("ActualFinish", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("ActualFinish") = value
            End Set
        End Property

        Public Property ActualStart As Object
            Get
                Return Read("ActualStart", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("ActualStart") = value
            End Set
        End Property

        Public Property BaselineFinish As Object
            Get
                Return Read("BaselineFinish", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("BaselineFinish") = value
            End Set
        End Property

        Public Property BaselineStart As Object
            Get
                Return Read("BaselineStart", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("BaselineStart") = value
            End Set
        End Property

        Public Property ConstraintDate As Object
            Get
                Return Read("ConstraintDate", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("ConstraintDate") = value
            End Set
        End Property

        Public Property Deadline As Object
            Get
                Return Read("Deadline", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("Deadline") = value
            End Set
        End Property

        Public Property EarlyFinish As Object
            Get
                Return Read("EarlyFinish", FieldKind.DateTime)
            End Get
            Set(value As Object)
                ' Project offers EarlyStart, EarlyFinish, LateStart and LateFinish as read-only
                ' results of scheduling. In this stub they are plain stored values that nothing
                ' recalculates.
                Values("EarlyFinish") = value
            End Set
        End Property

        Public Property EarlyStart As Object
            Get
                Return Read("EarlyStart", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("EarlyStart") = value
            End Set
        End Property

        Public Property LateFinish As Object
            Get
                Return Read("LateFinish", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("LateFinish") = value
            End Set
        End Property

        Public Property LateStart As Object
            Get
                Return Read("LateStart", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("LateStart") = value
            End Set
        End Property

        Public Property PreleveledFinish As Object
            Get
                Return Read("PreleveledFinish", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("PreleveledFinish") = value
            End Set
        End Property

        Public Property PreleveledStart As Object
            Get
                Return Read("PreleveledStart", FieldKind.DateTime)
            End Get
            Set(value As Object)
                Values("PreleveledStart") = value
            End Set
        End Property

        Public Property ID As Object
            Get
                Return Read("ID", FieldKind.Number)
            End Get
            Set(value As Object)
                ' Project offers a task's ID as read-only, set by its row position. This stub lets
                ' it be overwritten, so two tasks can end up with the same ID.
                Values("ID") = value
            End Set
        End Property

        Public Property UniqueID As Object
            Get
                Return Read("UniqueID", FieldKind.Number)
            End Get
            Set(value As Object)
                ' Project offers UniqueID as read-only, assigned when the task is created. This
                ' stub stores whatever is written, including a value another task already holds.
                Values("UniqueID") = value
            End Set
        End Property

        Public Property PercentComplete As Object
            Get
                Return Read("PercentComplete", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("PercentComplete") = value
            End Set
        End Property

        Public Property Cost As Object
            Get
                Return Read("Cost", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("Cost") = value
            End Set
        End Property

        Public Property FixedCost As Object
            Get
                Return Read("FixedCost", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("FixedCost") = value
            End Set
        End Property

        Public Property OutlineLevel As Object
            Get
                Return Read("OutlineLevel", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("OutlineLevel") = value
            End Set
        End Property

        Public Property Priority As Object
            Get
                Return Read("Priority", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("Priority") = value
            End Set
        End Property

        Public Property Objects As Object
            Get
                Return Read("Objects", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("Objects") = value
            End Set
        End Property

        Public Property Status As Object
            Get
                Return Read("Status", FieldKind.Number)
            End Get
            Set(value As Object)
                ' Project offers Status as read-only, derived from progress against the status
                ' date. This stub keeps any written value.
                Values("Status") = value
            End Set
        End Property

        Public Property Type As Object
            Get
                Return Read("Type", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("Type") = value
            End Set
        End Property

        Public Property FixedCostAccrual As Object
            Get
                Return Read("FixedCostAccrual", FieldKind.Number)
            End Get
            Set(value As Object)
                Values("FixedCostAccrual") = value
            End Set
        End Property

        Public Property Summary As Object
            Get
                Return Read("Summary", FieldKind.Flag)
            End Get
            Set(value As Object)
                ' Project offers Summary as read-only, true only when the task has subtasks in the
                ' outline. This stub stores the flag independently of OutlineLevel or any other
                ' task.
                Values("Summary") = value
            End Set
        End Property

        Public Property Critical As Object
            Get
                Return Read("Critical", FieldKind.Flag)
            End Get
            Set(value As Object)
                ' Project offers Critical as read-only, computed from slack. This stub stores the
                ' flag without regard to TotalSlack.
                Values("Critical") = value
            End Set
        End Property

        Public Property EffortDriven As Object
            Get
                Return Read("EffortDriven", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("EffortDriven") = value
            End Set
        End Property

        Public Property Estimated As Object
            Get
                Return Read("Estimated", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Estimated") = value
            End Set
        End Property

        Public Property ExternalTask As Object
            Get
                Return Read("ExternalTask", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("ExternalTask") = value
            End Set
        End Property

        Public Property IgnoreResourceCalendar As Object
            Get
                Return Read("IgnoreResourceCalendar", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("IgnoreResourceCalendar") = value
            End Set
        End Property

        Public Property Marked As Object
            Get
                Return Read("Marked", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Marked") = value
            End Set
        End Property

        Public Property Milestone As Object
            Get
                Return Read("Milestone", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Milestone") = value
            End Set
        End Property

        Public Property Rollup As Object
            Get
                Return Read("Rollup", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Rollup") = value
            End Set
        End Property

        Public Property Flag1 As Object
            Get
                Return Read("Flag1", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag1") = value
            End Set
        End Property

        Public Property Flag2 As Object
            Get
                Return Read("Flag2", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag2") = value
            End Set
        End Property

        Public Property Flag3 As Object
            Get
                Return Read("Flag3", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag3") = value
            End Set
        End Property

        Public Property Flag4 As Object
            Get
                Return Read("Flag4", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag4") = value
            End Set
        End Property

        Public Property Flag5 As Object
            Get
                Return Read("Flag5", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag5") = value
            End Set
        End Property

        Public Property Flag6 As Object
            Get
                Return Read("Flag6", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag6") = value
            End Set
        End Property

        Public Property Flag7 As Object
            Get
                Return Read("Flag7", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag7") = value
            End Set
        End Property

        Public Property Flag8 As Object
            Get
                Return Read("Flag8", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag8") = value
            End Set
        End Property

        Public Property Flag9 As Object
            Get
                Return Read("Flag9", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag9") = value
            End Set
        End Property

        Public Property Flag10 As Object
            Get
                Return Read("Flag10", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag10") = value
            End Set
        End Property

        Public Property Flag11 As Object
            Get
                Return Read("Flag11", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag11") = value
            End Set
        End Property

        Public Property Flag12 As Object
            Get
                Return Read("Flag12", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag12") = value
            End Set
        End Property

        Public Property Flag13 As Object
            Get
                Return Read("Flag13", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag13") = value
            End Set
        End Property

        Public Property Flag14 As Object
            Get
                Return Read("Flag14", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag14") = value
            End Set
        End Property

        Public Property Flag15 As Object
            Get
                Return Read("Flag15", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag15") = value
            End Set
        End Property

        Public Property Flag16 As Object
            Get
                Return Read("Flag16", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag16") = value
            End Set
        End Property

        Public Property Flag17 As Object
            Get
                Return Read("Flag17", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag17") = value
            End Set
        End Property

        Public Property Flag18 As Object
            Get
                Return Read("Flag18", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag18") = value
            End Set
        End Property

        Public Property Flag19 As Object
            Get
                Return Read("Flag19", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag19") = value
            End Set
        End Property

        Public Property Flag20 As Object
            Get
                Return Read("Flag20", FieldKind.Flag)
            End Get
            Set(value As Object)
                Values("Flag20") = value
            End Set
        End Property

        Public Property WBS As Object
            Get
                Return Read("WBS", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("WBS") = value
            End Set
        End Property

        Public Property Name As Object
            Get
                Return Read("Name", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Name") = value
            End Set
        End Property

        Public Property Predecessors As Object
            Get
                Return Read("Predecessors", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Predecessors") = value
            End Set
        End Property

        Public Property Successors As Object
            Get
                Return Read("Successors", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Successors") = value
            End Set
        End Property

        Public Property Notes As Object
            Get
                Return Read("Notes", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Notes") = value
            End Set
        End Property

        Public Property OutlineNumber As Object
            Get
                Return Read("OutlineNumber", FieldKind.Text)
            End Get
            Set(value As Object)
                ' Project offers OutlineNumber as read-only, derived from the outline position.
                ' This stub stores any text and does not keep it consistent with OutlineLevel.
                Values("OutlineNumber") = value
            End Set
        End Property

        Public Property UniqueIDPredecessors As Object
            Get
                Return Read("UniqueIDPredecessors", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("UniqueIDPredecessors") = value
            End Set
        End Property

        Public Property UniqueIDSuccessors As Object
            Get
                Return Read("UniqueIDSuccessors", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("UniqueIDSuccessors") = value
            End Set
        End Property

        Public Property WBSPredecessors As Object
            Get
                Return Read("WBSPredecessors", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("WBSPredecessors") = value
            End Set
        End Property

        Public Property WBSSuccessors As Object
            Get
                Return Read("WBSSuccessors", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("WBSSuccessors") = value
            End Set
        End Property

        Public Property ResourceNames As Object
            Get
                Return Read("ResourceNames", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("ResourceNames") = value
            End Set
        End Property

        Public Property Calendar As Object
            Get
                Return Read("Calendar", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Calendar") = value
            End Set
        End Property

        Public Property ConstraintType As Object
            Get
                ' Project returns ConstraintType as a number from its PjConstraint enumeration.
                ' This stub reads it with the Text kind, like Name or Notes.
                Return Read("ConstraintType", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("ConstraintType") = value
            End Set
        End Property

        Public Property Text1 As Object
            Get
                Return Read("Text1", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text1") = value
            End Set
        End Property

        Public Property Text2 As Object
            Get
                Return Read("Text2", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text2") = value
            End Set
        End Property

        Public Property Text3 As Object
            Get
                Return Read("Text3", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text3") = value
            End Set
        End Property

        Public Property Text4 As Object
            Get
                Return Read("Text4", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text4") = value
            End Set
        End Property

        Public Property Text5 As Object
            Get
                Return Read("Text5", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text5") = value
            End Set
        End Property

        Public Property Text6 As Object
            Get
                Return Read("Text6", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text6") = value
            End Set
        End Property

        Public Property Text7 As Object
            Get
                Return Read("Text7", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text7") = value
            End Set
        End Property

        Public Property Text8 As Object
            Get
                Return Read("Text8", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text8") = value
            End Set
        End Property

        Public Property Text9 As Object
            Get
                Return Read("Text9", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text9") = value
            End Set
        End Property

        Public Property Text10 As Object
            Get
                Return Read("Text10", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text10") = value
            End Set
        End Property

        Public Property Text11 As Object
            Get
                Return Read("Text11", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text11") = value
            End Set
        End Property

        Public Property Text12 As Object
            Get
                Return Read("Text12", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text12") = value
            End Set
        End Property

        Public Property Text13 As Object
            Get
                Return Read("Text13", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text13") = value
            End Set
        End Property

        Public Property Text14 As Object
            Get
                Return Read("Text14", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text14") = value
            End Set
        End Property

        Public Property Text15 As Object
            Get
                Return Read("Text15", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text15") = value
            End Set
        End Property

        Public Property Text16 As Object
            Get
                Return Read("Text16", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text16") = value
            End Set
        End Property

        Public Property Text17 As Object
            Get
                Return Read("Text17", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text17") = value
            End Set
        End Property

        Public Property Text18 As Object
            Get
                Return Read("Text18", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text18") = value
            End Set
        End Property

        Public Property Text19 As Object
            Get
                Return Read("Text19", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text19") = value
            End Set
        End Property

        Public Property Text20 As Object
            Get
                Return Read("Text20", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text20") = value
            End Set
        End Property

        Public Property Text21 As Object
            Get
                Return Read("Text21", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text21") = value
            End Set
        End Property

        Public Property Text22 As Object
            Get
                Return Read("Text22", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text22") = value
            End Set
        End Property

        Public Property Text23 As Object
            Get
                Return Read("Text23", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text23") = value
            End Set
        End Property

        Public Property Text24 As Object
            Get
                Return Read("Text24", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text24") = value
            End Set
        End Property

        Public Property Text25 As Object
            Get
                Return Read("Text25", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text25") = value
            End Set
        End Property

        Public Property Text26 As Object
            Get
                Return Read("Text26", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text26") = value
            End Set
        End Property

        Public Property Text27 As Object
            Get
                Return Read("Text27", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text27") = value
            End Set
        End Property

        Public Property Text28 As Object
            Get
                Return Read("Text28", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text28") = value
            End Set
        End Property

        Public Property Text29 As Object
            Get
                Return Read("Text29", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text29") = value
            End Set
        End Property

        Public Property Text30 As Object
            Get
                Return Read("Text30", FieldKind.Text)
            End Get
            Set(value As Object)
                Values("Text30") = value
            End Set
        End Property
    End Class
End Namespace
