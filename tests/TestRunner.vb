Imports System.Reflection

''' <summary>
''' Runs every public parameterless Sub of the classes named *Tests (or the ones named on the
''' command line) on the UI thread, and prints "N passed, N failed".
''' </summary>
Module TestRunner
    Function Main(args As String()) As Integer
        Dim passed = 0, failed = 0
        Dim types = GetType(TestRunner).Assembly.GetTypes().Where(Function(t) t.Name.EndsWith("Tests") AndAlso t.IsClass).OrderBy(Function(t) t.Name)
        For Each t In types
            For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Where(Function(x) x.GetParameters().Length = 0).OrderBy(Function(x) x.MetadataToken)
                Dim name = t.Name & "." & m.Name
                If args.Length > 0 AndAlso Not args.Any(Function(a) name.Contains(a)) Then Continue For
                Try
                    Dialogs.Start()
                    m.Invoke(Activator.CreateInstance(t), Nothing)
                    Dim unexpected = Dialogs.Shown.Where(Function(s) s.StartsWith("UNEXPECTED")).ToList()
                    If unexpected.Count > 0 Then Throw New TargetInvocationException(New Exception(String.Join(vbLf, unexpected)))
                    passed += 1
                    Console.WriteLine("PASS " & name)
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & name & ": " & ex.InnerException.ToString())
                Finally
                    Dialogs.Reset()
                    For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                        f.Dispose()
                    Next
                End Try
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0, 0, 1)
    End Function
End Module

''' <summary>The test's own answers to the modal dialogs the code opens, and the texts they showed.</summary>
Module Dialogs
    Private ReadOnly answers As New Queue(Of Action(Of Form))
    Public ReadOnly Shown As New List(Of String)
    Private WithEvents Timer As New Timer With {.Interval = 100}
    Private waited As Integer

    ''' <summary>Answers the next message boxes by clicking the buttons with these texts, in order.</summary>
    Sub Answer(ParamArray buttons As String())
        For Each b In buttons
            Dim text = b
            answers.Enqueue(Sub(f) Click(f, text))
        Next
    End Sub

    ''' <summary>Answers the next modal form with the given action.</summary>
    Sub Handle(action As Action(Of Form))
        answers.Enqueue(action)
    End Sub

    Sub Start()
        Timer.Start()
    End Sub

    Sub Click(f As Form, text As String)
        Dim b = AllControls(f).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = text)
        b.PerformClick()
    End Sub

    Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    Sub Reset()
        answers.Clear()
        Shown.Clear()
        Timer.Stop()
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        Dim modal = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If modal Is Nothing Then Return
        ' Mono's message box draws its text itself, from a field of its own.
        Dim fields = modal.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Where(Function(x) x.FieldType Is GetType(String))
        Dim text = modal.Text & ": " & String.Join(" ", AllControls(modal).Where(Function(c) TypeOf c IsNot Button).Select(Function(c) c.Text).Concat(fields.Select(Function(x) CStr(x.GetValue(modal)))))
        If answers.Count > 0 Then
            Shown.Add(text)
            ' Run after this tick, so a dialog the answer opens is answered in turn.
            Dim answer = answers.Dequeue()
            modal.BeginInvoke(Sub() answer(modal))
        Else
            ' A dialog the test did not expect: noted (the test fails) and closed, so nothing hangs.
            waited += 1
            If waited < 10 Then Return
            waited = 0
            Shown.Add("UNEXPECTED " & text)
            modal.Close()
        End If
    End Sub
End Module
