' Stand-in for Office's add-in plumbing: COMAddIns lists the add-ins registered for this stand-in
' (one line "description|assembly path" each, in ~/.config/ExcelStandIn/AddIns.txt, written by the
' add-in's build); Connect = True does what Office does for a VSTO add-in: creates its ThisAddIn,
' hands it the Application, creates its ribbons and raises their Load.
Imports System.IO
Imports System.Reflection

Namespace Global.Microsoft.Office.Core

    Public Class COMAddIns
        Implements IEnumerable
        Private ReadOnly list As New List(Of COMAddIn)

        Friend Sub New(app As Interop.Excel.Application)
            Dim reg = RegistrationFile()
            If File.Exists(reg) Then
                For Each line In File.ReadAllLines(reg).Where(Function(l) l.Contains("|"))
                    Dim parts = line.Split("|"c)
                    list.Add(New COMAddIn(app, parts(0), parts(1)))
                Next
            End If
        End Sub

        Public Shared Function RegistrationFile() As String
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".config", "ExcelStandIn", "AddIns.txt")
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Function Item(index As Object) As COMAddIn
            If TypeOf index Is String Then Return list.First(Function(a) a.Description = CStr(index))
            Return list(CInt(index) - 1)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class COMAddIn
        Private ReadOnly app As Interop.Excel.Application
        Public ReadOnly Property Description As String
        Public ReadOnly Property AssemblyPath As String
        Public ReadOnly Property [Object] As Tools.AddInBase

        Friend Sub New(app As Interop.Excel.Application, description As String, assemblyPath As String)
            Me.app = app
            Me.Description = description
            Me.AssemblyPath = assemblyPath
        End Sub

        Public Property Connect As Boolean
            Get
                Return _Object IsNot Nothing
            End Get
            Set(value As Boolean)
                If value AndAlso _Object Is Nothing Then
                    ' As in Office, an add-in whose assembly cannot be loaded stays disconnected.
                    If Not File.Exists(AssemblyPath) Then Return
                    ' The add-in's assembly, as loaded already in this process or from its registered path.
                    Dim asmName = AssemblyName.GetAssemblyName(AssemblyPath).Name
                    Dim asm = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name = asmName)
                    If asm Is Nothing Then
                        ' As Office does, the add-in's own folder serves the assemblies it depends on.
                        Dim folder = Path.GetDirectoryName(AssemblyPath)
                        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
                            Function(sender, e)
                                Dim candidate = Path.Combine(folder, New AssemblyName(e.Name).Name & ".dll")
                                Return If(File.Exists(candidate), Assembly.LoadFrom(candidate), Nothing)
                            End Function
                        asm = Assembly.LoadFrom(AssemblyPath)
                    End If
                    Dim t = asm.GetTypes().First(Function(x) GetType(Tools.AddInBase).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
                    _Object = CType(Activator.CreateInstance(t, True), Tools.AddInBase)
                    _Object.Start(app)
                    app.Changed()
                ElseIf Not value AndAlso _Object IsNot Nothing Then
                    _Object.Finish()
                    app.AddIns.Remove(_Object)
                    _Object = Nothing
                    app.Changed()
                End If
            End Set
        End Property
    End Class
End Namespace

Namespace Global.Microsoft.Office.Tools

    ''' <summary>The base of an add-in's ThisAddIn, as the generated half of it expects.</summary>
    Public MustInherit Class AddInBase
        Inherits System.ComponentModel.Component
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler
        Private ribbonList As Ribbon.IRibbonExtension() = {}

        ''' <summary>The ribbons this add-in created when it was connected.</summary>
        Public ReadOnly Property Ribbons As IEnumerable(Of Ribbon.RibbonBase)
            Get
                Return ribbonList.OfType(Of Ribbon.RibbonBase)()
            End Get
        End Property

        Protected MustOverride Sub Initialize(host As Object)
        Protected MustOverride Function CreateRibbonObjects() As Ribbon.IRibbonExtension()

        Friend Sub Start(host As Interop.Excel.Application)
            Initialize(host)
            RaiseEvent Startup(Me, EventArgs.Empty)
            ribbonList = CreateRibbonObjects()
            host.AddIns.Add(Me)
            For Each r In Ribbons
                r.RaiseLoad()
            Next
        End Sub

        Friend Sub Finish()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
