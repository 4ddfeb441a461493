Imports CyvoLio.SZVB.Projet
Imports System.IO
Imports System.Windows.Forms
Imports System.CodeDom.Compiler
Imports System.CodeDom
Imports CyvoLio.Plugins4

''' <summary>
''' Formulaire permettant de paramétrer l'action "Obtenir la feuille Excel courante".
''' </summary>
Public Class Obtenir_Feuille_Excel_Form

    ''' <summary>
    ''' On load, the form takes its title, cancel label and help file from RM, gives both variable
    ''' pickers the plugin's Tools, and preselects Param1 in Boutons_ComboBox and Param3 in
    ''' ComboBox1.
    ''' </summary>
    Private Sub FonctionForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")

            .Help_File = RM.GetString("Help_File")

            .Boutons_ComboBox.Tools = .Tools
            .Boutons_ComboBox.SetSelectedVariableName(.Param1)

            .ComboBox1.Tools = .Tools
            .ComboBox1.SetSelectedVariableName(.Param3)
        End With
    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both pickers must hold a variable. Otherwise a warning is shown, the form stays
            ' open, and Param1 and Param3 keep their loaded values.
            If .Boutons_ComboBox.GetSelectedVariableName = "" OrElse
                 .ComboBox1.GetSelectedVariableName = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Else
                ' Param1 is the object whose CurrentWorksheet is read, and Param3 is the variable
                ' that receives it. The caller reads both once ShowDialog returns OK.
                .Param1 = .Boutons_ComboBox.GetSelectedVariableName()
                .Param3 = .ComboBox1.GetSelectedVariableName()

                .DialogResult = System.Windows.Forms.DialogResult.OK
                .Close()
            End If
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same completeness check as the OK button, so code is never generated with an
        ' empty variable name.
        If Boutons_ComboBox.GetSelectedVariableName() = "" OrElse
                 ComboBox1.GetSelectedVariableName() = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
        Else
            Dim TextString As New StringWriter
            Dim cas As CodeAssignStatement
            ' This builds the statement "Param3 = Param1.CurrentWorksheet". For example, with
            ' Classeur picked in Boutons_ComboBox and Feuille in ComboBox1, the VB generator
            ' writes "Feuille = Classeur.CurrentWorksheet".
            cas = New CodeAssignStatement(New CodeVariableReferenceExpression(ComboBox1.GetSelectedVariableName()), _
                New CodePropertyReferenceExpression(New CodeVariableReferenceExpression(Boutons_ComboBox.GetSelectedVariableName()), "CurrentWorksheet"))
            CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement( _
                cas, TextString, New CodeGeneratorOptions())
            ' The StringWriter keeps its buffered text after Close, so ToString below still
            ' returns the generated code.
            TextString.Close()

            ' The generated text replaces whatever the code editor held.
            CodeEditor_Text = TextString.ToString()
        End If
    End Sub

    ''' <summary>
    ''' This is the reverse of the refresh handler. Only the first member of the first type in the
    ''' first namespace is read, and DirectCast raises InvalidCastException if that member is not a
    ''' CodeMemberMethod.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If Not sender Is Nothing AndAlso sender.Namespaces.Count > 0 Then
            Dim cms As CodeMemberMethod = DirectCast(sender.Namespaces(0).Types(0).Members(0), CodeMemberMethod)
            ' Each assignment whose right side is any property reference updates the pickers, so
            ' when several statements match, the last one wins.
            For Each Statement As CodeStatement In cms.Statements
                If TypeOf (Statement) Is CodeAssignStatement AndAlso _
TypeOf (DirectCast(Statement, CodeAssignStatement).Right) Is CodePropertyReferenceExpression Then
                    With DirectCast(Statement, CodeAssignStatement)
                        ' Each side is applied only when it is a plain variable name. For example,
                        ' "Feuille = Classeur.CurrentWorksheet" selects Feuille in ComboBox1 and
                        ' Classeur in Boutons_ComboBox.
                        If TypeOf (.Left) Is CodeVariableReferenceExpression Then
                            ComboBox1.SetSelectedVariableName(DirectCast(.Left, CodeVariableReferenceExpression).VariableName)
                        End If
                    End With
                    Dim cas As CodePropertyReferenceExpression = DirectCast(DirectCast(Statement, CodeAssignStatement).Right, CodePropertyReferenceExpression)
                    If TypeOf (cas.TargetObject) Is CodeVariableReferenceExpression Then
                        Boutons_ComboBox.SetSelectedVariableName(DirectCast(cas.TargetObject, CodeVariableReferenceExpression).VariableName)
                    End If
                End If
            Next
        End If
    End Sub
End Class
