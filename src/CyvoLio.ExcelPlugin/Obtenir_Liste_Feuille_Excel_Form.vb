Imports System.IO
Imports System.CodeDom.Compiler
Imports System.CodeDom
Imports CyvoLio.Plugins4

''' <summary>
''' Formulaire permettant de paramétrer l'action "Obtenir la liste des feuilles Excel" : Param1
''' reçoit le classeur, Param3 le tableau qui reçoit les noms des feuilles.
''' </summary>
Public Class Obtenir_Liste_Feuille_Excel_Form

    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")

            ' Boutons_ComboBox shows the workbook (Param1) and ComboBox1 the array variable
            ' (Param3). This dialog never reads or writes Param2.
            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param3)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both variables are required. If either is missing, nothing is stored and the form is
            ' not closed.
            If .Boutons_ComboBox.GetSelectedVariableName = "" OrElse
                 .ComboBox1.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Else
                ' Only Param1 and Param3 are written, so Param2 keeps whatever the caller set.
                .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
                .Param3 = .ComboBox1.GetSelectedVariableName()

                ' This is set before Close so that ShowDialog returns OK and the caller takes the
                ' settings.
                .DialogResult = System.Windows.Forms.DialogResult.OK
                .Close()
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        ' On cancel, Param1 and Param3 stay as they were.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same test as the OK button, so the editor is filled only when both variables
        ' are chosen.
        If Boutons_ComboBox.GetSelectedVariableName() = "" OrElse
                 ComboBox1.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else
            Dim TextString As New StringWriter
            ' The names come from a property, so no argument is passed. With workbook wb and array
            ' noms, the editor shows noms = wb.WorksheetNames.
            Dim cas As New CodeAssignStatement(New CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()),
                New CodePropertyReferenceExpression(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), "WorksheetNames"))
            ' The statement form is needed because the code is an assignment.
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(cas, TextString, New CodeGeneratorOptions())
            ' A StringWriter keeps its text after Close, so ToString below still returns the
            ' generated line.
            TextString.Close()

            CodeEditor_Text = TextString.ToString()
        End If
    End Sub

    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            ' Statements are taken from the first member of the first type in the first namespace,
            ' cast to a method.
            For Each Statement As CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod).Statements
                ' Only assignments from a property read are candidates.
                If TypeOf Statement Is CodeAssignStatement AndAlso TypeOf DirectCast(Statement, CodeAssignStatement).Right Is CodePropertyReferenceExpression Then
                    With DirectCast(Statement, CodeAssignStatement)
                        Dim cpre As CodePropertyReferenceExpression = DirectCast(.Right, CodePropertyReferenceExpression)
                        ' Unlike the cell dialog, both sides must be variable references before
                        ' either combo changes, so the two are always updated together. A later
                        ' matching statement overwrites an earlier one.
                        If cpre.PropertyName = "WorksheetNames" AndAlso TypeOf .Left Is CodeVariableReferenceExpression AndAlso TypeOf cpre.TargetObject Is CodeVariableReferenceExpression Then
                            ComboBox1.SetSelectedVariableName(DirectCast(.Left, CodeVariableReferenceExpression).VariableName)
                            Boutons_ComboBox.SetSelectedVariableName(DirectCast(cpre.TargetObject, CodeVariableReferenceExpression).VariableName)
                        End If
                    End With
                End If
            Next
        End If
    End Sub
End Class
