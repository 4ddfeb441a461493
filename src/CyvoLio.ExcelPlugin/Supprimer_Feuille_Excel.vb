' Workflow action that deletes a worksheet through a CyvoLio.ExcelLib wrapper held in a project
' variable. The constructor sets toolbox metadata, voice recognition entries and the ExcelLib
' reference. Main and Modify show Supprimer_Feuille_Excel_Form to create or edit the action, then
' copy Param1 (the wrapper variable), Param2 (the DeleteWorksheet argument) and the custom code
' state back from it. GetVBCode emits either the edited code or a DeleteWorksheet call.
' ResolveError explains two compiler errors and can declare the missing variable.
Imports CyvoLio.Plugins4
Imports System.Threading.Thread
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom
Imports System.CodeDom.Compiler

<System.ComponentModel.Designer(GetType(Supprimer_Feuille_Excel_Designer))> _
Public Class Supprimer_Feuille_Excel
    Inherits Action

    Public Sub New()
        ' Variables.RM is a shared slot that every entry point here reassigns, so later lookups
        ' come from this action's resources whatever another action stored last; the UI culture is
        ' set first so those lookups use the culture held by Other.
        CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Supprimer_Feuille_Excel", GetType(Supprimer_Feuille_Excel).Assembly)

        Me.DisplayName = Variables.RM.GetString("DisplayName")
        Me.Description = Variables.RM.GetString("Description")
        Me.Category = Variables.RM.GetString("Category")
        Me.ToolBoxImage = My.Resources.supprimer_feuille_excel
        ' The action is offered only inside functions, which matches GetVBCode returning Nothing
        ' outside one.
        Me.CompatibleClass = False
        Me.CompatibleFonctions = True
        Me.FileHelp = Variables.RM.GetString("Help_File")
        Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
        Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))
        Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"))
        Me.Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"))
        Me.References.Add("CyvoLio.ExcelLib.dll")
    End Sub

    Overrides Function Main() As Boolean
        CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Supprimer_Feuille_Excel", GetType(Supprimer_Feuille_Excel).Assembly)
        Using form As New Supprimer_Feuille_Excel_Form
            form.Tools = Me.Tools
            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = form.CodeEditor_Used
                ' CustomVBCode is replaced on every OK even when the editor was not used;
                ' GetVBCode ignores it unless UseCustomVBCode is set.
                Me.CustomVBCode = New CodeSnippetStatement(form.CodeEditor_Text)
                Me.Param1 = form.Param1
                Me.Param2 = form.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Overrides Function Modify() As Boolean
        CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Supprimer_Feuille_Excel", GetType(Supprimer_Feuille_Excel).Assembly)
        Using form As New Supprimer_Feuille_Excel_Form
            form.Tools = Me.Tools
            form.Param1 = Me.Param1
            form.Param2 = Me.Param2
            form.CodeEditor_Shown = Me.UseCustomVBCode
            form.CodeEditor_Used = Me.UseCustomVBCode
            ' The stored snippet is turned back into text for the editor; with no snippet the
            ' editor receives an empty string.
            Dim VBClass As New IO.StringWriter
            If Not Me.CustomVBCode Is Nothing Then
                Dim generator As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
                generator.GenerateCodeFromStatement(CType(Me.CustomVBCode, CodeStatement), VBClass, New CodeGeneratorOptions())
            End If
            VBClass.Close()
            form.CodeEditor_Text = VBClass.ToString()
            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = form.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(form.CodeEditor_Text)
                Me.Param1 = form.Param1
                Me.Param2 = form.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeObject
        ' Custom code takes priority over the parameters.
        If Me.UseCustomVBCode = True Then
            Return Me.CustomVBCode
        Else
            If fromFunction = True Then
                ' Builds Param1.DeleteWorksheet(arg), where arg is the text TransformKeyVariables
                ' returns for Param2, inserted verbatim as a snippet; with Param1 set to Classeur
                ' the result reads Classeur.DeleteWorksheet(arg).
                Return New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Me.Param1), "DeleteWorksheet", New CodeExpression() {New CodeSnippetExpression(Tools.TransformKeyVariables(Me.Param2, True, True))})
            Else
                Return Nothing
            End If
        End If
    End Function

    Overrides Function ResolveError(ByVal errorToResole As [Erreur], ByVal e As EventArgs) As Boolean
        Dim ValueXCoord As Integer = 0
        Dim ValueYCoord As Integer = 0
        CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Supprimer_Feuille_Excel", GetType(Supprimer_Feuille_Excel).Assembly)
        ' Errors other than compilation errors reach the end without a Return and so yield False.
        If errorToResole.Type = CyvoLio.SZVB.Projet.Erreur.ErrorType.Compilation Then
            If errorToResole.ErrorNumber = "BC30311" Then 'Value of type x cannot be converted to y
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
                ' False leaves the error unresolved; only the explanation texts are filled in.
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then 'Name x is not declared. It may be inaccessible due to its protection level
                ' Param1 is searched by name among the project variables and added only when
                ' absent, so repeated calls create no duplicate.
                Dim estDeclare As Boolean = False
                For Each Variable As CyvoLio.SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList()
                    If Variable.Name = Me.Param1 Then
                        estDeclare = True
                    End If
                Next
                If estDeclare = False Then
                    Tools.GetCurrentProjectVariableList.Add(New CyvoLio.SZVB.Projet.Variable(Me.Param1, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Me.Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Me.Param1)
                ' True reports the error as handled once the variable is declared.
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Class
