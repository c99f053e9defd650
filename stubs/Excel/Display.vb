' Stand-in for Excel's display-only objects (conditional formats, data bars, sparklines, charts):
' they keep the values they are given and draw nothing.
Namespace Global.Microsoft.Office.Interop.Excel

    Public Class FormatConditions
        Private ReadOnly list As New List(Of Object)

        Public Function AddDatabar() As Object
            Dim d As New Databar
            list.Add(d)
            Return d
        End Function

        Public Sub Delete()
            list.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property
    End Class

    Public Class Databar
        Public Property ShowValue As Boolean = True
        Public Property BarFillType As XlDataBarFillType
        Public ReadOnly Property BarColor As Object = New FormatColor
        Public ReadOnly Property AxisColor As Object = New FormatColor
        Public ReadOnly Property MinPoint As New ConditionValue
        Public ReadOnly Property MaxPoint As New ConditionValue

        ''' <summary>
        ''' This has an empty body, so the data bar's priority never changes. Excel moves the
        ''' condition to the top of the sheet's priority order.
        ''' </summary>
        Public Sub SetFirstPriority()
        End Sub
    End Class

    Public Class ConditionValue
        Public Property Type As XlConditionValueTypes
        Public Property Value As Object

        Public Sub Modify(newtype As XlConditionValueTypes, Optional newvalue As Object = Nothing)
            Type = newtype
            Value = newvalue
        End Sub
    End Class

    ''' <summary>The sparkline groups of the sheet that lie in a range.</summary>
    Public Class SparklineGroups
        Private ReadOnly rng As Range

        Friend Sub New(r As Range)
            rng = r
        End Sub

        Private ReadOnly Property InRange As List(Of SparklineGroup)
            Get
                Return rng.Worksheet.Sparklines.Where(Function(g) g.Row >= rng.Row AndAlso g.Row <= rng.LastRow AndAlso g.Column >= rng.Column AndAlso g.Column <= rng.LastColumn).ToList()
            End Get
        End Property

        ''' <summary>
        ''' Type is taken and not used, and each group is recorded as a line. Excel honours the
        ''' sparkline type.
        ''' </summary>
        Public Function Add(Type As XlSparkType, SourceData As String) As SparklineGroup
            Dim g As New SparklineGroup With {.SourceData = SourceData, .Row = rng.Row, .Column = rng.Column}
            rng.Worksheet.Sparklines.Add(g)
            Return g
        End Function

        Default Public ReadOnly Property Item(index As Integer) As SparklineGroup
            Get
                Return InRange(index - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return InRange.Count
            End Get
        End Property

        Public Sub Clear()
            For Each g In InRange
                rng.Worksheet.Sparklines.Remove(g)
            Next
        End Sub
    End Class

    Public Class SparklineGroup
        Friend Row As Integer
        Friend Column As Integer
        Public Property SourceData As String
        Public ReadOnly Property SeriesColor As New FormatColor
        Public ReadOnly Property Points As New SparkPoints
    End Class

    Public Class SparkPoints
        Public ReadOnly Property Markers As New SparkMarkers
    End Class

    Public Class SparkMarkers
        Public Property Visible As Boolean
        Public ReadOnly Property Color As New FormatColor
    End Class

    Public Class Chart
        Public Property ChartType As XlChartType
        Public Property Source As Range
        Public ReadOnly Property Legend As New ChartPart
        Public ReadOnly Property ChartArea As New ChartPart
        Public ReadOnly Property PlotArea As New ChartPart

        ''' <summary>
        ''' Each call returns a new Axis, so settings made through one call are not kept. Excel
        ''' returns the chart's own axis.
        ''' </summary>
        Public Function Axes(Optional Type As Object = Nothing, Optional AxisGroup As Object = Nothing) As Axis
            Return New Axis
        End Function

        Public Sub SetSourceData(Source As Range, Optional PlotBy As Object = Nothing)
            Me.Source = Source
        End Sub

        ''' <summary>
        ''' A new Series is returned on each call, and Index is ignored, so any format set on it is
        ''' not kept.
        ''' </summary>
        Public Function SeriesCollection(Optional Index As Object = Nothing) As Series
            Return New Series
        End Function
    End Class

    Public Class ChartPart
        Public Property Left As Double
        Public Property Top As Double
        Public Property Width As Double
        Public Property Height As Double
        Public ReadOnly Property Format As New ChartFormat

        ''' <summary>
        ''' This has an empty body, so the part stays, where Excel removes it from the chart.
        ''' </summary>
        Public Sub Delete()
        End Sub
    End Class

    Public Class ChartFormat
        Public ReadOnly Property Fill As New ChartLine
        Public ReadOnly Property Line As New ChartLine
    End Class

    Public Class ChartLine
        Public Property Visible As Office.Core.MsoTriState
        Public Property Weight As Single
    End Class

    Public Class Axis
        Public ReadOnly Property MajorGridlines As New ChartPart

        Public Sub Delete()
        End Sub
    End Class

    Public Class Series
        Public ReadOnly Property Format As New ChartFormat
    End Class
End Namespace
