Imports System.IO
Imports System.Reflection

''' <summary>
''' Answers the dialogs that the code under test opens, as a user would: each step is given the
''' dialog on top once it stands open, in turn. A failing step, or a dialog left open for 30 s,
''' closes every dialog and fails the test.
''' </summary>
Public Module Dialogs
    Public Function Answer(Of T)(ByVal work As Func(Of T), ByVal ParamArray steps As Action(Of Form)()) As T
        Dim pending As New Queue(Of Action(Of Form))(steps)
        Dim failure As Exception = Nothing
        Dim closeAll As Action = Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                                         f.Close()
                                     Next
                                 End Sub
        Dim onIdle As EventHandler =
            Sub(sender, e)
                Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                If top Is Nothing OrElse pending.Count = 0 Then Return
                ' The message loop of a dialog that has just closed runs on until the code after its
                ' ShowDialog has run: the next step waits for it.
                Dim loops As Integer = New Diagnostics.StackTrace().GetFrames().Count(Function(frame) frame.GetMethod().Name = "RunLoop")
                If loops > Application.OpenForms.Cast(Of Form)().Count(Function(f) f.Visible AndAlso f.Modal) Then Return
                Try
                    pending.Dequeue()(top)
                Catch ex As Exception
                    failure = ex
                    closeAll()
                End Try
            End Sub
        Dim watchdog As New Timer() With {.Interval = 30000}
        AddHandler watchdog.Tick, Sub()
                                      If failure Is Nothing Then failure = New TimeoutException("A dialog stayed open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Name & "[" & f.Text & "]" & If(f.Visible, "", " (hidden)"))) & "; " & pending.Count & " steps left.")
                                      closeAll()
                                  End Sub
        AddHandler Application.Idle, onIdle
        watchdog.Start()
        Try
            Dim result As T = work()
            If failure IsNot Nothing Then Throw New Exception("A dialog step failed.", failure)
            Assert.True(pending.Count = 0, pending.Count & " dialog steps were not reached.")
            Return result
        Finally
            watchdog.Dispose()
            RemoveHandler Application.Idle, onIdle
        End Try
    End Function

    ''' <summary>The control of that name in the dialog.</summary>
    Public Function Find(Of T As Control)(ByVal dialog As Form, ByVal name As String) As T
        Return CType(dialog.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>Fills the dialog's controls from "Control=value|...": a list's item, a box's check, a text.</summary>
    Public Function Fill(ByVal fields As String) As Action(Of Form)
        Return Sub(dialog)
                   For Each field As String In fields.Split("|"c)
                       Dim parts As String() = field.Split(New Char() {"="c}, 2)
                       Dim control As Control = Find(Of Control)(dialog, parts(0))
                       If TypeOf control Is ComboBox Then
                           CType(control, ComboBox).SelectedItem = parts(1)
                       ElseIf TypeOf control Is CheckBox Then
                           CType(control, CheckBox).Checked = CBool(parts(1))
                       Else
                           control.Text = parts(1)
                       End If
                   Next
               End Sub
    End Function

    Public Sub Click(ByVal dialog As Form, ByVal buttonName As String)
        Find(Of Button)(dialog, buttonName).PerformClick()
    End Sub

    ''' <summary>A message box: what MsgBox shows, not the action's dialog.</summary>
    Public Function IsMessage(ByVal dialog As Form) As Boolean
        Return Not TypeOf dialog Is CyvoLio.Plugins4.ActionForm
    End Function

    ''' <summary>Runs the example host as its command line would, and gives what it prints.</summary>
    Public Function Host(ByVal ParamArray args As String()) As String
        Dim output As New StringWriter()
        Dim standard As TextWriter = Console.Out
        Console.SetOut(output)
        Try
            PluginHost.Program.Main(args)
        Finally
            Console.SetOut(standard)
        End Try
        Return output.ToString().Replace(vbCrLf, vbLf)
    End Function

    ''' <summary>A project folder holding these files (name, text).</summary>
    Public Function ProjectFolder(ByVal ParamArray files As String()) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "cyvolio-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        For i As Integer = 0 To files.Length - 1 Step 2
            File.WriteAllText(Path.Combine(folder, files(i)), files(i + 1))
        Next
        Return folder
    End Function

    ''' <summary>The path of the plug-in that this test project references, beside the tests.</summary>
    Public Function PluginPath(ByVal fileName As String) As String
        Return Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), fileName)
    End Function
End Module
