Imports System.CodeDom
Imports CyvoLio.Plugins4

''' <summary>The parse-code button: the editor's text as the dialogs read it back.</summary>
Public Class ActionFormTests
    ''' <summary>
    ''' Raises OnParseCodeButtonClick the way a user would, and returns the unit the handler
    ''' receives.
    ''' </summary>
    Private Shared Function Parse(ByVal code As String) As CodeCompileUnit
        Dim parsed As CodeCompileUnit = Nothing
        Using form As New ActionForm() With {.ParseCode_Button_Visible = True}
            ' parsed starts as Nothing, so Nothing is returned when the handler gets no unit;
            ' CodeThatDoesNotParseGivesNothing relies on this.
            AddHandler form.OnParseCodeButtonClick, Sub(unit, e) parsed = unit
            form.Show()
            form.CodeEditor_Shown = True
            form.CodeEditor_Text = code
            Click(form, "ParseCode_Button")
            ' Any unit that comes back has exactly one namespace. The form is disposed when Using
            ' ends, but the captured unit is still returned.
            Assert.True(parsed Is Nothing OrElse parsed.Namespaces.Count = 1)
        End Using
        Return parsed
    End Function

    Private Shared Function Statements(ByVal code As String) As CodeStatementCollection
        ' The editor's lines read back, in order, as statements of the first member of the first
        ' type in that namespace.
        Return CType(Parse(code).Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
    End Function

    <Fact>
    Public Sub CallsOnMeAndOnVariablesReachTheControlByPropertyReferences()
        ' Both calls are expected to read back the same way. Me. becomes a
        ' CodeThisReferenceExpression under the Micro property. Variables.Form2.Micro becomes the
        ' Micro property of the Form2 property of the variable Variables. Both calls are
        ' expression statements.
        Dim s As CodeStatementCollection = Statements("Me.Micro.Start_SpeechRecognition" & vbLf & "Variables.Form2.Micro.Stop(1, ""a"")")
        Dim first As CodeMethodInvokeExpression = CType(CType(s(0), CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
        Assert.Equal("Start_SpeechRecognition", first.Method.MethodName)
        Assert.IsType(Of CodeThisReferenceExpression)(CType(first.Method.TargetObject, CodePropertyReferenceExpression).TargetObject)
        Dim second As CodeMethodInvokeExpression = CType(CType(s(1), CodeExpressionStatement).Expression, CodeMethodInvokeExpression)
        Dim target As CodePropertyReferenceExpression = CType(second.Method.TargetObject, CodePropertyReferenceExpression)
        Assert.Equal("Micro", target.PropertyName)
        Assert.Equal("Variables", CType(CType(target.TargetObject, CodePropertyReferenceExpression).TargetObject, CodeVariableReferenceExpression).VariableName)
        ' The arguments 1 and "a" are expected as primitive values, not snippets.
        Assert.Equal({1, "a"}, second.Parameters.Cast(Of CodePrimitiveExpression)().Select(Function(p) p.Value))
    End Sub

    <Fact>
    Public Sub AssignmentsReadBackAsVariablesTypesAndCreations()
        ' Three assignments, three right-hand shapes: an object creation with the primitive False,
        ' a call whose target My.Computer.FileSystem is a type reference, and a string literal.
        Dim s As CodeStatementCollection = Statements("Classeur = New CyvoLio.ExcelLib.Wrapper(False)" & vbLf & "n = My.Computer.FileSystem.GetFiles(""c:\"")" & vbLf & "t = ""titre""")
        Dim creation As CodeAssignStatement = CType(s(0), CodeAssignStatement)
        Assert.Equal("Classeur", CType(creation.Left, CodeVariableReferenceExpression).VariableName)
        Assert.Equal(False, CType(CType(creation.Right, CodeObjectCreateExpression).Parameters(0), CodePrimitiveExpression).Value)
        Dim call_ As CodeMethodInvokeExpression = CType(CType(s(1), CodeAssignStatement).Right, CodeMethodInvokeExpression)
        Assert.Equal("My.Computer.FileSystem", CType(call_.Method.TargetObject, CodeTypeReferenceExpression).Type.BaseType)
        ' The literal stays a snippet that keeps its quotes.
        Assert.Equal("""titre""", CType(CType(s(2), CodeAssignStatement).Right, CodeSnippetExpression).Value)
    End Sub

    <Fact>
    Public Sub CodeThatDoesNotParseGivesNothing()
        ' Unbalanced parentheses give no unit at all.
        Assert.Null(Parse("Me.Micro.Start_SpeechRecognition(("))
    End Sub
End Class
