' Defines a workflow action that reads one cell value from a workbook variable into another
' variable. The constructor fills the toolbox metadata from resources. Main and Modify show
' Obtenir_Cellule_Excel_Form and, on OK, copy its three parameters and its code-editor state into
' the action. GetVBCode later turns that state into a CodeDom statement, and ResolveError explains
' compiler errors tied to Param1. Each entry point first resets the UI culture and RM, so resource
' strings follow Plugins4.Other.CurrentCulture on whichever thread calls it.
Imports CyvoLio.Plugins4

<System.ComponentModel.Designer(GetType(Obtenir_Cellule_Excel_Designer))>
Public Class Obtenir_Cellule_Excel
    Inherits Plugins4.Action

    Public Sub New()
        MyBase.New

        'Culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture

        'Resource manager
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Cellule_Excel", GetType(Obtenir_Cellule_Excel).Assembly)

        'Action Info
        With Me
            ' DisplayName, Description, Category and the dictionary entries are looked up in RM,
            ' which is built after the culture change above, so they come out in the current UI
            ' language.
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.cellule
            .CompatibleClass = False
            .CompatibleFonctions = True
            ' The help file name is read from Variables.RM rather than from this class's RM.
            .FileHelp = Variables.RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary3"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub

#Region "Primary method"

    Public Overrides Function Main() As Boolean
        'Culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        'Resource manager
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Cellule_Excel", GetType(Obtenir_Cellule_Excel).Assembly)

        ' Show main dialog
        Using MyAction As New Obtenir_Cellule_Excel_Form

            'Set ActionForm parameters
            MyAction.Tools = Tools

            'Show ActionForm
            If MyAction.ShowDialog = DialogResult.OK Then

                'Update Use SZ Code
                UseCustomVBCode = MyAction.CodeEditor_Used
                ' The editor text is wrapped verbatim as a snippet statement, and GetVBCode
                ' returns it as is; Modify turns it back into text for editing.
                CustomVBCode = New CodeDom.CodeSnippetStatement(MyAction.CodeEditor_Text)

                'Get parameters
                Param1 = MyAction.Param1
                Param2 = MyAction.Param2
                Param3 = MyAction.Param3

                ' True reports that the settings were accepted; on Cancel no field of the action
                ' is touched.
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        'Culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        'Resource manager
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Cellule_Excel", GetType(Obtenir_Cellule_Excel).Assembly)

        ' Show main dialog
        Using MyAction As New Obtenir_Cellule_Excel_Form

            'Set ActionForm parameters
            MyAction.Tools = Tools

            'Set saved parameters
            MyAction.Param1 = Param1
            MyAction.Param2 = Param2
            MyAction.Param3 = Param3
            ' Both flags follow the saved choice, so reopening an action that used custom code
            ' shows that code again.
            MyAction.CodeEditor_Shown = UseCustomVBCode
            MyAction.CodeEditor_Used = UseCustomVBCode

            'Convert custom vb code to string
            Dim writer As New System.IO.StringWriter()
            ' CustomVBCode is still Nothing until a dialog has been confirmed, and the editor then
            ' gets an empty string; otherwise the VB generator writes the snippet's text back out.
            If CustomVBCode IsNot Nothing Then
                CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, writer, New CodeDom.Compiler.CodeGeneratorOptions())
            End If
            writer.Close()
            MyAction.CodeEditor_Text = writer.ToString()

            'Show ActionForm
            If MyAction.ShowDialog = DialogResult.OK Then

                'Update Use SZ Code
                UseCustomVBCode = MyAction.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(MyAction.CodeEditor_Text)

                'Get parameters
                Param1 = MyAction.Param1
                Param2 = MyAction.Param2
                Param3 = MyAction.Param3

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Picks the statement emitted for this action. If custom code is on, it returns the saved
    ''' snippet. Otherwise, only when called from a function, it builds Param3 =
    ''' Param1.GetCellValue(key), where key is Param2 after Tools.TransformKeyVariables, inserted as
    ''' a raw expression. Example: Param1 "wb" and Param3 "v" give v = wb.GetCellValue(...). In any
    ''' other case it returns Nothing, so no code is produced.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        If UseCustomVBCode Then
            'Return custom vb code
            Return CustomVBCode
        ElseIf fromFunction Then
            'Code from function
            Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param3), New CodeDom.CodeMethodInvokeExpression(New CodeDom.CodeVariableReferenceExpression(Param1), "GetCellValue", New CodeDom.CodeExpression() {New CodeDom.CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True))}))
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills in explanation texts for two compiler error numbers and returns whether this action
    ''' changed the project to repair the error.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As SZVB.Projet.Erreur, e As EventArgs) As Boolean
        'Culture
        System.Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        'Resource manager
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Obtenir_Cellule_Excel", GetType(Obtenir_Cellule_Excel).Assembly)

        Select Case errorToResole.Type
            Case SZVB.Projet.Erreur.ErrorType.Compilation
                Select Case errorToResole.ErrorNumber
                    ' The explanation names Param1; False keeps the error unresolved because
                    ' nothing in the project is changed.
                    Case "BC30311"
                        errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                        errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                        Return False

                    Case "BC30451"
                        ' Scans every project variable without stopping early; a name equal to
                        ' Param1 marks it as present.
                        Dim varisfound As Boolean
                        For Each var As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                            If var.Name = Param1 Then
                                varisfound = True
                            End If
                        Next

                        ' Param1 is declared as a new project variable only when absent, so
                        ' resolving the same error twice adds it once.
                        If Not varisfound Then
                            Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                        End If

                        errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                        errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                        ' True is returned only here, once the variable list is known to hold
                        ' Param1.
                        Return True
                End Select

            ' Build errors are not handled and fall through to False.
            Case SZVB.Projet.Erreur.ErrorType.Build
        End Select
        ' Build errors, other compilation numbers and any other error type end here as unresolved.
        Return False
    End Function
#End Region
End Class
