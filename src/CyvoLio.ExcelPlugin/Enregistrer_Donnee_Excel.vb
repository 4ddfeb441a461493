Imports System.CodeDom
Imports System.Windows.Forms
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

''' <summary>
''' Ties this action to its workflow designer view.
''' </summary>
<System.ComponentModel.Designer(GetType(Enregistrer_Donnee_Excel_Designer))>
Public Class Enregistrer_Donnee_Excel
    Inherits Action
    ''' <summary>
    ''' Sets the action's toolbox text, image, help file, voice dictionaries and reference from the
    ''' resource set RM opens. The UI culture is assigned first, so each RM.GetString below returns
    ''' the strings for Other.CurrentCulture.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Enregistrer_Donnee_Excel", GetType(Enregistrer_Donnee_Excel).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.enregistrer_donnee_excel
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            ' Three dictionary entries and one expression entry are added, and each is read from
            ' its own resource key.
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary3"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub
    ''' <summary>
    ''' Shows the form empty, since no fields are copied into it here, unlike in Modify. The
    ''' action's fields are written only on OK, so a cancel leaves them as they were and returns
    ''' False.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' The form reads RM, so RM must be set, after the UI culture, before the form is created.
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Enregistrer_Donnee_Excel", GetType(Enregistrer_Donnee_Excel).Assembly)
        ' The Using block disposes the form on both the OK return and the cancel return.
        Using Form As New Enregistrer_Donnee_Excel_Form()
            Form.Tools = Tools
            If Form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' CustomVBCode is stored even when the editor is unused. GetVBCode returns it only
                ' while UseCustomVBCode is True.
                UseCustomVBCode = Form.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Param2 = Form.Param2
                Param3 = Form.Param3
                Param4 = Form.Param4
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    ''' <summary>
    ''' Follows the same dialog flow as Main, except that the form is first filled from the current
    ''' Param1 to Param4 and the custom code. On OK, every field is overwritten with whatever the
    ''' user left in the form.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Enregistrer_Donnee_Excel", GetType(Enregistrer_Donnee_Excel).Assembly)
        Using Form As New Enregistrer_Donnee_Excel_Form()
            Form.Tools = Tools
            Form.Param1 = Param1
            Form.Param2 = Param2
            Form.Param3 = Param3
            Form.Param4 = Param4
            ' The editor is opened and flagged as used only when custom code is already active.
            Form.CodeEditor_Shown = UseCustomVBCode
            Form.CodeEditor_Used = UseCustomVBCode
            ' Turns the stored snippet back into editor text. With nothing stored, the text is
            ' empty.
            Dim writer As IO.StringWriter = New IO.StringWriter()
            If CustomVBCode IsNot Nothing Then
                ' The VB CodeDomProvider renders the stored statement as VB source text into
                ' writer.
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, writer, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            writer.Close()
            ' StringWriter.ToString still returns the written text after Close.
            Form.CodeEditor_Text = writer.ToString()
            If Form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Param2 = Form.Param2
                Param3 = Form.Param3
                Param4 = Form.Param4
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    ''' <summary>
    ''' When custom code is active, it replaces the generated call for either value of fromFunction.
    ''' Otherwise a call is built only when fromFunction is True, and Nothing is returned in the
    ''' other case. Example: Param1 "wb", Param2 True, Param4 False and Param3 "path" give
    ''' wb.SaveAs2003(path), with path after TransformKeyVariables.
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject
        If UseCustomVBCode Then Return CustomVBCode
        If fromFunction Then
            Dim Method As String
            ' Param2 False gives Save(). Param2 True with Param4 True gives SaveAs2007(Param3),
            ' and with Param4 False gives SaveAs2003(Param3).
            If Param2 Then
                If Param4 Then
                    Method = "As2007"
                Else
                    Method = "As2003"
                End If
            Else
                ' The empty suffix is never appended, because Param2 False takes the plain Save
                ' branch below.
                Method = ""
            End If
            If Param2 = False Then
                ' Param1 is used as the name of the variable the call is made on, so it must name
                ' a variable in scope in the generated code.
                Return New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Param1), "Save")
            Else
                ' Param3 is pasted as VB source after TransformKeyVariables, not quoted as a
                ' literal.
                Return New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Param1), "Save" & Method,
                                                      New CodeSnippetExpression(Tools.TransformKeyVariables(Param3, True, True)))
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Only compilation errors BC30311 and BC30451 get explanation texts. Only BC30451 is reported
    ''' as resolved, by returning True. The explanation texts place Param1 in their {0} placeholder.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As System.EventArgs) As Boolean
        Dim NoError As Integer = 0
        Dim cpt As Integer = 0
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Enregistrer_Donnee_Excel", GetType(Enregistrer_Donnee_Excel).Assembly)
        ' Errors that are not of type Compilation reach the end of the function and return False.
        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' BC30311 is explained only, so it stays unresolved.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                           RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                                   RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                Dim Ok = False
                ' Scans the whole list without stopping early, and Ok becomes True if any variable
                ' name equals Param1.
                For Each V In Tools.GetCurrentProjectVariableList
                    If V.Name = Param1 Then
                        Ok = True
                    End If
                Next
                If Not Ok Then
                    ' Param1 is added as a project variable only when it is absent, so resolving
                    ' the same error again adds no duplicate.
                    Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                           RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                                   RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            End If
            ' Any other compilation error number gets no explanation and stays unresolved.
            Return False
        End If
    End Function
End Class
