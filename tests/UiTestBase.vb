Imports System.IO
Imports System.Reflection
Imports Xunit

<Assembly: WinFormsSynchronizationContext>

''' <summary>
''' What the Viewer's and the Editor's tests share: the programs' private members reached by
''' reflection, the message pump, answering the dialogs a step opens, and a watchdog that closes a
''' modal dialog nobody answers (the test then fails with its title) instead of hanging the run.
''' </summary>
Public MustInherit Class UiTestBase

    Protected Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public

    Protected ReadOnly unexpected As New List(Of String)
    Protected ReadOnly answered As New HashSet(Of Form)
    Protected ReadOnly watchdog As New Timer With {.Interval = 250}
    Private ReadOnly answers As New List(Of Timer)

    Protected Sub New()
        Dim seen As New Dictionary(Of Form, Date)
        AddHandler watchdog.Tick, Sub()
                                      For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                          If Not f.Modal OrElse answered.Contains(f) Then Continue For
                                          If Not seen.ContainsKey(f) Then seen(f) = Date.Now
                                          If (Date.Now - seen(f)).TotalSeconds > 10 Then
                                              unexpected.Add(f.GetType().Name & " '" & f.Text & "'")
                                              f.DialogResult = DialogResult.Cancel
                                              f.Close()
                                          End If
                                      Next
                                  End Sub
        watchdog.Start()
    End Sub

    ''' <summary>Stops the watchdog and every answer still waiting, so none acts in a later test.</summary>
    Protected Sub StopTimers()
        watchdog.Stop()
        answers.ForEach(Sub(t) t.Stop())
    End Sub

    Protected Shared Function FindField(type As Type, name As String) As FieldInfo
        While type IsNot Nothing
            ' A WithEvents field keeps its value in "_" & name.
            Dim f = If(type.GetField(name, Flags Or BindingFlags.DeclaredOnly), type.GetField("_" & name, Flags Or BindingFlags.DeclaredOnly))
            If f IsNot Nothing Then Return f
            type = type.BaseType
        End While
        Throw New MissingFieldException(name)
    End Function

    Protected Shared Function GetField(target As Object, name As String) As Object
        Dim f = FindField(target.GetType(), name)
        Return f.GetValue(target)
    End Function

    Protected Shared Sub SetField(target As Object, name As String, value As Object)
        FindField(target.GetType(), name).SetValue(target, value)
    End Sub

    Protected Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Dim type = target.GetType()
        While type IsNot Nothing
            Dim m = type.GetMethods(Flags Or BindingFlags.DeclaredOnly).FirstOrDefault(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
            If m IsNot Nothing Then
                Try
                    Return m.Invoke(target, args)
                Catch ex As TargetInvocationException
                    Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            End If
            type = type.BaseType
        End While
        Throw New MissingMethodException(name)
    End Function

    Protected Shared Sub Pump(Optional times As Integer = 5)
        For i = 1 To times
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Answers the next open form that matches, once, on the message loop of the modal dialog that
    ''' is about to open.
    ''' </summary>
    Protected Function Answer(matches As Func(Of Form, Boolean), act As Action(Of Form)) As Timer
        Dim timer As New Timer With {.Interval = 150}
        answers.Add(timer)
        AddHandler timer.Tick, Sub()
                                   Dim form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not answered.Contains(f) AndAlso matches(f))
                                   If form Is Nothing Then Return
                                   timer.Stop()
                                   answered.Add(form)
                                   Try
                                       act(form)
                                   Catch ex As Exception
                                       ' A failed answer must not leave the dialog open.
                                       unexpected.Add("answering " & form.GetType().Name & ": " & ex.ToString())
                                       If form.Modal AndAlso Not form.IsDisposed Then form.Close()
                                   End Try
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>Answers the next form of type T.</summary>
    Protected Sub Answer(Of T As Form)(act As Action(Of T))
        Answer(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    Protected Shared Sub ClickButton(root As Control, text As String)
        Dim b = AllControls(root).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = text)
        b.PerformClick()
    End Sub

    Protected Shared Function Find(Of T As Control)(root As Control, name As String) As T
        Return CType(root.Controls.Find(name, True).First(), T)
    End Function

    Protected Shared Function AllControls(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Protected Sub AssertNoUnexpectedDialog()
        Pump()
        Assert.True(unexpected.Count = 0, "Unanswered dialogs: " & String.Join(", ", unexpected))
    End Sub

    ''' <summary>
    ''' Runs act with a stand-in xdg-open (the desktop's opener) first on PATH, which writes down
    ''' each argument in dir; waits for count of them (10 s at most) and returns them.
    ''' </summary>
    Protected Friend Shared Function Opened(dir As String, act As Action, count As Integer) As List(Of String)
        Dim bin = Path.Combine(dir, "bin")
        Directory.CreateDirectory(bin)
        Dim record = Path.Combine(dir, "opened.txt")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & record & "'" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & oldPath)
        Try
            act()
            Dim until = Date.Now.AddSeconds(10)
            While (Not File.Exists(record) OrElse File.ReadAllLines(record).Length < count) AndAlso Date.Now < until
                Threading.Thread.Sleep(50)
            End While
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
        Return File.ReadAllLines(record).ToList()
    End Function

    Protected Shared Function AllNodes(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

End Class

''' <summary>
''' Every test runs with the synchronization context of a WinForms UI thread, as the programs do, so
''' that the Progress(Of T) made by FrmLoading's callers reports back on the test's thread. Under
''' xunit's own context the reports updated controls from the thread pool, which corrupts
''' libgdiplus's heap under Mono.
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class WinFormsSynchronizationContextAttribute
    Inherits Sdk.BeforeAfterTestAttribute

    Public Overrides Sub Before(methodUnderTest As MethodInfo)
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

End Class
