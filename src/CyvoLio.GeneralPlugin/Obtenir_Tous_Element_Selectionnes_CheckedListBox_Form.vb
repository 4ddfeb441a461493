Namespace CyvoLio.GeneralPlugin

Public Class Obtenir_Tous_Element_Selectionnes_CheckedListBox_Form


    Private Sub FonctionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .CancelButtonText = RM.GetString("CancelButtonText")
            .Title = RM.GetString("DisplayName")
            .Help_File = RM.GetString("Help_File")
            .ParseCode_Button_Visible = True

            .Boutons_ComboBox.Items.Clear()

            ' A member is listed only if it is recorded as a CodeMemberField whose declared type
            ' name is exactly one of the two checked list box types. Its FullName is stored, and
            ' that name later decides the prefix used at code generation.
            For Each Bouton As CyvoLio.Plugins4.Windows.Core.Object In .Tools.GetCurrentProjectWindowsControls
                If Bouton.ObjectType = GetType(System.CodeDom.CodeMemberField) Then

                    If DirectCast(Bouton.Object, System.CodeDom.CodeMemberField).Type.BaseType = "System.Windows.Forms.CheckedListBox" OrElse _
                        DirectCast(Bouton.Object, System.CodeDom.CodeMemberField).Type.BaseType = "ComponentFactory.Krypton.Toolkit.KryptonCheckedListBox" Then

                        .Boutons_ComboBox.Items.Add(Bouton.FullName)
                    End If

                End If
            Next

            .ComboBox1.Items.Clear()

            ' Only variables whose Array flag is set become possible assignment targets.
            For Each Variable As CyvoLio.SZVB.Projet.Variable In .Tools.GetCurrentProjectVariableList
                If Variable.Array Then

                    .ComboBox1.Items.Add(Variable.Name)

                End If
            Next

            ' This is skipped when no value was saved; otherwise the earlier choice of control is
            ' restored.
            If .Param1 <> Nothing Then
                ' FindStringExact matches the item equal to the saved text and ignores case. A
                ' stored choice is restored only while that control still exists in the project.
                If .Boutons_ComboBox.FindStringExact(.Param1) <> -1 Then
                    .Boutons_ComboBox.Text = .Boutons_ComboBox.Items(.Boutons_ComboBox.FindStringExact(.Param1))
                End If
            End If
            If .Param2 <> Nothing Then
                ' The same rule restores the target variable saved in Param2.
                If .ComboBox1.FindStringExact(.Param2) <> -1 Then
                    .ComboBox1.Text = .ComboBox1.Items(.ComboBox1.FindStringExact(.Param2))
                End If
            End If
        End With

    End Sub

    Private Sub FonctionForm_OnOKButtonClicked(sender As Object, e As EventArgs) Handles Me.OnOKButtonClicked
        With Me
            ' Both choices are required. If either is empty, the incomplete-form message is shown,
            ' and the dialog stays open with Param1 and Param2 unchanged.
            If .Boutons_ComboBox.Text = "" OrElse .ComboBox1.Text = "" Then
                MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            .Param1 = .Boutons_ComboBox.Text
            .Param2 = .ComboBox1.Text

            ' DialogResult is set before Close so that the code showing the dialog sees OK.
            .DialogResult = DialogResult.OK
            .Close()
        End With
    End Sub

    Private Sub FonctionForm_OnCancelButtonClicked(sender As Object, e As EventArgs) Handles Me.OnCancelButtonClicked
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FonctionForm_OnRefreshCodeButtonClick(sender As Object, e As EventArgs) Handles Me.OnRefreshCodeButtonClick
        ' This is the same check as OK, so no code is generated from a half-filled form.
        If Boutons_ComboBox.Text = "" OrElse ComboBox1.Text = "" Then
            MsgBox(RM.GetString("Formulaire_Incomplet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim objSw As New System.IO.StringWriter
        Dim expr As System.CodeDom.CodeSnippetExpression

        ' A name that already starts with Me. is used as is; any other name is reached through
        ' Variables. Both forms end in .SelectedItems.
        If Boutons_ComboBox.Text.StartsWith("Me.") Then

            expr = New System.CodeDom.CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(" & Boutons_ComboBox.Text & ".SelectedItems))")

        Else

            expr = New System.CodeDom.CodeSnippetExpression("New System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of Object)(Variables." & Boutons_ComboBox.Text & ".SelectedItems))")

        End If


        ' The snippet is emitted verbatim as the right side of an assignment to the chosen
        ' variable. With ListeChoix and Me.CheckedListBox1, the output is ListeChoix = New
        ' System.Collections.Generic.List(Of Object)(System.Linq.Enumerable.Cast(Of
        ' Object)(Me.CheckedListBox1.SelectedItems)).
        System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(ComboBox1.Text), expr), objSw, New System.CodeDom.Compiler.CodeGeneratorOptions)

        ' StringWriter keeps its buffer after Close, so ToString still returns the generated text.
        objSw.Close()
        CodeEditor_Text = objSw.ToString

    End Sub

    ''' <summary>
    ''' This is the inverse of the refresh handler. It walks the statements of the first member of
    ''' the first type in the first namespace, looking for the assignment shape produced there.
    ''' </summary>
    Private Sub FonctionForm_OnParseCodeButtonClick(ByVal sender As System.CodeDom.CodeCompileUnit, ByVal e As System.EventArgs) Handles Me.OnParseCodeButtonClick
        If sender IsNot Nothing Then
            If sender.Namespaces.Count > 0 Then
                For Each Statement As System.CodeDom.CodeStatement In DirectCast(sender.Namespaces(0).Types(0).Members(0), System.CodeDom.CodeMemberMethod).Statements
                    If TypeOf Statement Is System.CodeDom.CodeAssignStatement Then
                        If TypeOf DirectCast(Statement, System.CodeDom.CodeAssignStatement).Left Is System.CodeDom.CodeVariableReferenceExpression Then
                            If TypeOf DirectCast(Statement, System.CodeDom.CodeAssignStatement).Right Is System.CodeDom.CodeObjectCreateExpression Then
                                ' The target variable is taken as soon as the right side is any
                                ' object creation, even if the inner Cast call does not match
                                ' below.
                                ComboBox1.Text = DirectCast(DirectCast(Statement, System.CodeDom.CodeAssignStatement).Left, System.CodeDom.CodeVariableReferenceExpression).VariableName

                                ' The object creation must have exactly one constructor argument,
                                ' and it must be a method call such as the generated
                                ' Enumerable.Cast wrapper.
                                If DirectCast(DirectCast(Statement, System.CodeDom.CodeAssignStatement).Right, System.CodeDom.CodeObjectCreateExpression).Parameters.Count = 1 AndAlso
                                    TypeOf DirectCast(DirectCast(Statement, System.CodeDom.CodeAssignStatement).Right, System.CodeDom.CodeObjectCreateExpression).Parameters(0) Is System.CodeDom.CodeMethodInvokeExpression Then
                                    With DirectCast(DirectCast(DirectCast(Statement, System.CodeDom.CodeAssignStatement).Right, System.CodeDom.CodeObjectCreateExpression).Parameters(0), System.CodeDom.CodeMethodInvokeExpression)
                                        If .Method.MethodName = "Cast" AndAlso .Parameters.Count = 1 AndAlso
                                            TypeOf .Parameters(0) Is System.CodeDom.CodePropertyReferenceExpression AndAlso
                                           DirectCast(.Parameters(0), System.CodeDom.CodePropertyReferenceExpression).PropertyName = "SelectedItems" Then

                                            ' The argument's target must itself be a property
                                            ' reference such as Me.X or Variables.X, and its
                                            ' property name is tried with each prefix. FindString
                                            ' is a case-insensitive prefix match that returns the
                                            ' first item starting with the text. When both
                                            ' prefixes match, the Variables. assignment below
                                            ' wins.
                                            If Boutons_ComboBox.FindString("Me." & DirectCast(DirectCast(.Parameters(0), System.CodeDom.CodePropertyReferenceExpression).TargetObject, System.CodeDom.CodePropertyReferenceExpression).PropertyName) <> -1 Then

                                                Boutons_ComboBox.Text = Boutons_ComboBox.Items(Boutons_ComboBox.FindString("Me." & DirectCast(DirectCast(.Parameters(0), System.CodeDom.CodePropertyReferenceExpression).TargetObject, System.CodeDom.CodePropertyReferenceExpression).PropertyName))

                                            End If

                                            If Boutons_ComboBox.FindString("Variables." & DirectCast(DirectCast(.Parameters(0), System.CodeDom.CodePropertyReferenceExpression).TargetObject, System.CodeDom.CodePropertyReferenceExpression).PropertyName) <> -1 Then

                                                Boutons_ComboBox.Text = Boutons_ComboBox.Items(Boutons_ComboBox.FindString("Variables." & DirectCast(DirectCast(.Parameters(0), System.CodeDom.CodePropertyReferenceExpression).TargetObject, System.CodeDom.CodePropertyReferenceExpression).PropertyName))

                                            End If

                                        End If
                                    End With
                                End If

                            End If
                        End If
                    End If
                Next

            End If
        End If
    End Sub

End Class

End Namespace 'CyvoLio.GeneralPlugin
