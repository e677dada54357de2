Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Every Form and UserControl of the parts that has a parameterless constructor opens under Xvfb
''' from its designer .resx: it is created, shown (a control hosted in a form), pumped and closed.
''' A message box or dialog a constructor raises is answered by a timer, as a user would close it.
''' </summary>
Public Class FormsTests

    ' The two main windows start the application (licence dialog, settings file, data directory);
    ' ViewerTests and EditorTests open them as the programs do.
    Private Shared ReadOnly Skipped As String() = {"LanviRio.UI.Viewer.FrmMain", "LanviRio.UI.Editor.FrmMain"}

    ' The Viewer's property forms (FrmBaseProperties and its NonVisual bases) read their entity
    ' when closing; without one the close fails in the application's error handler, so they are
    ' opened by ViewerTests with a real entity instead.
    Private Shared Function NeedsEntity(t As Type) As Boolean
        Dim b = t
        While b IsNot Nothing
            If b.FullName = "LanviRio.UI.Viewer.FrmBaseProperties" Then Return True
            b = b.BaseType
        End While
        Return False
    End Function

    <Fact>
    Public Sub EveryFormAndControlOpens()
        TestDataDirectory.SetUp()

        Dim dir As String = Path.GetDirectoryName(GetType(FormsTests).Assembly.Location)
        Dim files = Directory.GetFiles(dir, "LanviRio*.dll").
            Where(Function(f) Not Path.GetFileName(f).StartsWith("LanviRio.Tests")).
            Concat({"LanviRioUIViewer.exe", "Database Application Pro 8 - Editor.exe"}.Select(Function(f) Path.Combine(dir, f)).Where(AddressOf File.Exists))

        Dim failed As New List(Of String)
        Dim opened As Integer = 0
        Using answer As New System.Windows.Forms.Timer With {.Interval = 1500}
            AddHandler answer.Tick, AddressOf AnswerDialogs
            answer.Start()
            For Each file In files
                For Each t In FormTypes(Assembly.LoadFrom(file))
                    Dim form As Form = Nothing
                    Try
                        Dim ctl = CType(Activator.CreateInstance(t, True), Control)
                        form = TryCast(ctl, Form)
                        If form Is Nothing Then
                            form = New Form With {.Text = t.Name}
                            form.Controls.Add(ctl)
                        End If
                        form.Show()
                        Pump()
                        opened += 1
                    Catch ex As Exception
                        failed.Add(t.FullName & ": " & ex.GetBaseException().GetType().Name & " " & ex.GetBaseException().Message)
                    Finally
                        Try
                            If form IsNot Nothing Then
                                form.Close()
                                form.Dispose()
                            End If
                        Catch ex As Exception
                            failed.Add(t.FullName & " (closing): " & ex.GetBaseException().Message)
                        End Try
                    End Try
                Next
            Next
            answer.Stop()
        End Using

        Assert.True(opened > 50, "only " & opened & " forms and controls opened")
        Assert.True(failed.Count = 0, String.Join(Environment.NewLine, failed))
    End Sub

    Private Shared Function FormTypes(asm As Assembly) As IEnumerable(Of Type)
        Dim types As Type()
        Try
            types = asm.GetTypes()
        Catch ex As ReflectionTypeLoadException
            types = ex.Types.Where(Function(x) x IsNot Nothing).ToArray()
        End Try
        Return types.Where(Function(t) Not t.IsAbstract AndAlso Not t.ContainsGenericParameters AndAlso
                               (GetType(Form).IsAssignableFrom(t) OrElse GetType(UserControl).IsAssignableFrom(t)) AndAlso
                               t.GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, Type.EmptyTypes, Nothing) IsNot Nothing AndAlso
                               Not Skipped.Contains(t.FullName) AndAlso Not NeedsEntity(t)).
                     OrderBy(Function(t) t.FullName)
    End Function

    ''' <summary>
    ''' Closes what a constructor shows modally: a message box is answered with No (else its first
    ''' button), any other modal dialog is cancelled.
    ''' </summary>
    Private Shared Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
            Dim dialog = f
            dialog.BeginInvoke(New Action(
                Sub()
                    Dim buttons = dialog.Controls.OfType(Of Button)().ToList()
                    If dialog.GetType().Name.Contains("MessageBox") AndAlso buttons.Count > 0 Then
                        Dim no = buttons.FirstOrDefault(Function(b) b.Text = "No")
                        CType(If(no, buttons(0)), Button).PerformClick()
                    Else
                        dialog.DialogResult = DialogResult.Cancel
                        dialog.Close()
                    End If
                End Sub))
        Next
    End Sub

    Private Shared Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

End Class
