' Dialog behind the database-list action, opened by Main and Modify, which read Param1 and the
' code editor state back after it closes. Load relies on the caller having set Variables.RM
' already, and it selects Param1 in the variable combo. OK and Refresh both refuse an empty
' selection. Refresh writes the assignment the action would generate into the editor, and Parse
' reads an edited compile unit back into the combo selection, keeping the two in step.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Activities
Imports System.Activities.Expressions
Imports System.Activities.Presentation
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports System.Activities.Presentation.Services
Imports System.Windows
Imports Microsoft.VisualBasic
Imports System.Resources

Public Class Liste_Base_de_Donnees_SQL_Server_Form
    Inherits CyvoLio.Plugins4.ActionForm

    ''' <summary>
    ''' Runs during ShowDialog, after Modify has assigned Param1, so the saved variable is selected.
    ''' From Main, Param1 keeps the form's own initial value.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = Variables.RM.GetString("CancelButtonText")
            .Title = Variables.RM.GetString("DisplayName")
            .Help_File = Variables.RM.GetString("Help_File")

            ' The combo needs Tools before it can resolve variable names, so it is assigned before
            ' the selection is set.
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' An empty selection keeps the dialog open. Returning here leaves Param1 and
            ' DialogResult untouched.
            If .Boutons_ComboBox.GetSelectedVariableName = "" Then
                MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Return
            End If

            ' Param1 must be copied before DialogResult and Close, since Main and Modify read it
            ' as soon as ShowDialog returns OK.
            .Param1 = .Boutons_ComboBox.GetSelectedVariableName
            .DialogResult = System.Windows.Forms.DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' Cancel makes ShowDialog return Cancel, so Main and Modify return False and keep the
        ' action's previous values.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' Refresh uses the same check as OK, because an empty variable name would produce an
        ' assignment with no target.
        If Boutons_ComboBox.GetSelectedVariableName = "" Then
            MsgBox(Variables.RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Return
        End If

        ' Code Editor Management
        Dim assign As New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName), _
                                        New CodeDom.CodeSnippetExpression("CyvoLio_SQLServerPlugin.GetDatabases_SQLServer()"))
        ' Builds the same statement as GetVBCode so the editor shows what would be generated.
        ' Example: "Bases" gives "Bases = CyvoLio_SQLServerPlugin.GetDatabases_SQLServer()".
        Dim Generator As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
        Dim MyWriter As New StringWriter()
        ' Rendering through the VB provider gives the editor the same text the host would get from
        ' GetVBCode's statement for this variable.
        Generator.GenerateCodeFromStatement(assign, MyWriter, New CodeGeneratorOptions())
        MyWriter.Close()
        Me.CodeEditor_Text = MyWriter.ToString

    End Sub

    ''' <summary>
    ''' Reverse of the refresh: restores the selected variable from edited code. It expects the
    ''' first member of the first type in the first namespace to be a method. Only assignments whose
    ''' right side is a call of GetDatabases_SQLServer count, other statements are
    ''' ignored, and the last match wins.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(sender As CodeDom.CodeCompileUnit, e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        ' Parsing can hand over Nothing or a unit with no namespaces, for example when the edited
        ' code yields nothing usable. In those cases the selection is left as it was.
        If sender IsNot Nothing Then
            If sender.Namespaces.Count > 0 Then
                ' Only the first method is scanned, so statements in any further members are not
                ' considered.
                For Each statement As CodeDom.CodeStatement In CType(sender.Namespaces.Item(0).Types(0).Members(0), CodeDom.CodeMemberMethod).Statements
                    If TypeOf statement Is CodeDom.CodeAssignStatement Then
                        If TypeOf CType(statement, CodeDom.CodeAssignStatement).Right Is CodeDom.CodeMethodInvokeExpression Then
                            Dim temp As CodeDom.CodeMethodInvokeExpression = CType(statement, CodeDom.CodeAssignStatement).Right
                            ' Only the method name is compared, so the call matches whatever
                            ' object qualifies it. For example, "Bases =
                            ' CyvoLio_SQLServerPlugin.GetDatabases_SQLServer()" selects Bases.
                            If temp.Method.MethodName = "GetDatabases_SQLServer" Then
                                ' Targets that are fields, properties or array elements are
                                ' skipped, since the combo holds plain variable names only.
                                If TypeOf CType(statement, CodeDom.CodeAssignStatement).Left Is CodeDom.CodeVariableReferenceExpression Then
                                    Boutons_ComboBox.SetSelectedVariableName(CType(CType(statement, CodeDom.CodeAssignStatement).Left, CodeDom.CodeVariableReferenceExpression).VariableName)
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        End If
    End Sub
End Class
