' Stand-in for Microsoft.Office.Tools.Ribbon: the types, members and events the ribbon designer
' file and its handlers use. A click is raised by PerformClick, as Office raises it (a toggle or
' check box flips Checked first).
Imports System.ComponentModel

Namespace Global.Microsoft.Office.Tools.Ribbon

    Public Interface IRibbonExtension
    End Interface

    Public Enum RibbonBoxStyle
        Horizontal
        Vertical
    End Enum

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
        Public ReadOnly Property Control As RibbonControl

        Public Sub New(control As RibbonControl)
            Me.Control = control
        End Sub
    End Class

    ''' <summary>Hands out the ribbon controls and keeps the ribbons created with it.</summary>
    Public Class RibbonFactory
        Friend ReadOnly Ribbons As New List(Of RibbonBase)

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function
        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function
        Public Function CreateRibbonBox() As RibbonBox
            Return New RibbonBox
        End Function
        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton
        End Function
        Public Function CreateRibbonCheckBox() As RibbonCheckBox
            Return New RibbonCheckBox
        End Function
        Public Function CreateRibbonLabel() As RibbonLabel
            Return New RibbonLabel
        End Function
        Public Function CreateRibbonSeparator() As RibbonSeparator
            Return New RibbonSeparator
        End Function
    End Class

    Public MustInherit Class RibbonComponent
        Inherits Component
        Public Property Name As String
        Public Property Label As String = ""
        Public Property Tag As Object
        Public Property KeyTip As String

        ''' <summary>
        ''' These do nothing here, while in VSTO they suspend and resume the component's layout
        ''' logic and run a layout pass.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(Optional performLayout As Boolean = True)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property ScreenTip As String
        Public Property SuperTip As String
        Public Property Image As System.Drawing.Image
        Public Property ImageName As String
        Public Property ShowImage As Boolean
        Public Property ShowLabel As Boolean = True
    End Class

    Public MustInherit Class RibbonClickable
        Inherits RibbonControl
        Public Event Click As EventHandler(Of RibbonControlEventArgs)

        ''' <summary>Clicks the control as a user does.</summary>
        Public Overridable Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonButton
        Inherits RibbonClickable
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonClickable
        Public Property Checked As Boolean

        Public Overrides Sub PerformClick()
            Checked = Not Checked
            MyBase.PerformClick()
        End Sub
    End Class

    Public Class RibbonCheckBox
        Inherits RibbonToggleButton
    End Class

    Public Class RibbonLabel
        Inherits RibbonControl
    End Class

    Public Class RibbonSeparator
        Inherits RibbonControl
    End Class

    Public Class RibbonBox
        Inherits RibbonControl
        Public Property BoxStyle As RibbonBoxStyle
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public Property Visible As Boolean = True
        Public ReadOnly Property Items As New List(Of RibbonControl)
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly Property Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonBase
        Inherits Component
        Implements IRibbonExtension
        Public Event Load As EventHandler(Of RibbonUIEventArgs)
        Public ReadOnly Property Factory As RibbonFactory
        Public ReadOnly Property Tabs As New List(Of RibbonTab)
        Public Property Name As String
        Public Property RibbonType As String
        Public Property StartFromScratch As Boolean

        Public Sub New(factory As RibbonFactory)
            Me.Factory = factory
            factory.Ribbons.Add(Me)
        End Sub

        Friend Sub RaiseLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub

        ''' <summary>
        ''' Empty here as well, while VSTO suspends, resumes and performs the ribbon's layout.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub
        Public Sub ResumeLayout(Optional performLayout As Boolean = True)
        End Sub
        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonCollectionBase
        Private ReadOnly factory As RibbonFactory

        Public Sub New(factory As RibbonFactory)
            Me.factory = factory
        End Sub

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return factory.Ribbons.OfType(Of T)().FirstOrDefault()
        End Function
    End Class
End Namespace

Namespace Global.Microsoft.Office.Tools.Excel

    ''' <summary>What the add-in's Globals.Factory hands out: its one ribbon factory.</summary>
    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function
    End Class

    ''' <summary>The base of a workbook-level class: Startup, Shutdown and the Application.</summary>
    Public Class WorkbookBase
        Inherits System.ComponentModel.Component
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler
        Public Property Application As Interop.Excel.Application

        Public Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
