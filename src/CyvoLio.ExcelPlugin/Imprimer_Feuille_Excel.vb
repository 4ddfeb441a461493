' Defines a toolbox action that prints one worksheet or all worksheets of a workbook variable,
' chosen through Imprimer_Feuille_Excel_Form. Main and Modify reload the shared Variables.RM and
' show the form, then copy the variable name into Param1, the all-sheets choice into Param2 and
' any custom code into CustomVBCode. GetVBCode turns those values into a CodeDom method call, or
' returns the custom snippet when one is in use. ResolveError adds localized explanations to two
' compilation errors and, for an undeclared name, can add Param1 to the project's variable list.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB
Imports System.CodeDom.Compiler
Imports System.Globalization
Imports System.IO
Imports System.Resources
Imports System.Threading
Imports System.Windows.Forms

<System.ComponentModel.Designer(GetType(Imprimer_Feuille_Excel_Designer))> _
Public Class Imprimer_Feuille_Excel
    Inherits Action

    Sub New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        ' The resource set is named after this class; each later GetString reads from whatever
        ' Variables.RM holds at that moment.
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Imprimer_Feuille_Excel", GetType(Imprimer_Feuille_Excel).Assembly)
        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")
            .ToolBoxImage = My.Resources.imprimer_feuille_excel

            .CompatibleClass = False
            .CompatibleFonctions = True

            .FileHelp = Variables.RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"))

            .Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"))

            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        ' Reloading Variables.RM is needed because other actions replace it with their own
        ' resource sets.
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Imprimer_Feuille_Excel", GetType(Imprimer_Feuille_Excel).Assembly)
        Using FonctionForm = New Imprimer_Feuille_Excel_Form
            FonctionForm.Tools = Tools
            If FonctionForm.ShowDialog() = DialogResult.OK Then
                UseCustomVBCode = FonctionForm.CodeEditor_Used
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Param1 = FonctionForm.Param1
                Param2 = FonctionForm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Imprimer_Feuille_Excel", GetType(Imprimer_Feuille_Excel).Assembly)
        Using FonctionForm = New Imprimer_Feuille_Excel_Form
            FonctionForm.Tools = Tools
            FonctionForm.Param1 = Param1
            FonctionForm.Param2 = Param2

            FonctionForm.CodeEditor_Shown = UseCustomVBCode
            FonctionForm.CodeEditor_Used = UseCustomVBCode
            Dim writer As New System.IO.StringWriter
            ' When there is no custom snippet, the editor starts with empty text.
            If CustomVBCode IsNot Nothing Then System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, writer, New System.CodeDom.Compiler.CodeGeneratorOptions)
            writer.Close()
            FonctionForm.CodeEditor_Text = writer.ToString

            If FonctionForm.ShowDialog() = DialogResult.OK Then
                UseCustomVBCode = FonctionForm.CodeEditor_Used
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(FonctionForm.CodeEditor_Text)
                Param1 = FonctionForm.Param1
                Param2 = FonctionForm.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Custom code takes priority over the generated call. Without it, a call is built only when
    ''' fromFunction is True, and Nothing is returned otherwise.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                ' Example: Param1 "Classeur" with Param2 True produces
                ' Classeur.PrintAllWorksheets(1), and with Param2 False produces
                ' Classeur.PrintWorksheet(1).
                If CType(Param2, Boolean) Then
                    Return New System.CodeDom.CodeMethodInvokeExpression(New System.CodeDom.CodeVariableReferenceExpression(Param1), "PrintAllWorksheets", New System.CodeDom.CodeExpression() {New System.CodeDom.CodePrimitiveExpression(1)})
                Else
                    Return New System.CodeDom.CodeMethodInvokeExpression(New System.CodeDom.CodeVariableReferenceExpression(Param1), "PrintWorksheet", New System.CodeDom.CodeExpression() {New System.CodeDom.CodePrimitiveExpression(1)})
                End If
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns True only for BC30451, after it may have added a variable. Every other case leaves
    ''' the project unchanged and returns False.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        Dim Variable_Existe_BC30451 As Boolean = False
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Imprimer_Feuille_Excel", GetType(Imprimer_Feuille_Excel).Assembly)

        If errorToResole.Type = Projet.Erreur.ErrorType.Compilation Then
            If errorToResole.ErrorNumber = "BC30311" Then
                ' The resource key is built from the error number, so "BC30311" reads
                ' "Error_Explain_BC30311", with Param1 placed into its {0} slot.
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString(String.Format("Error_Explain_{0}", errorToResole.ErrorNumber)), Param1)
                ' No argument is passed here, so this text has no slot filled with Param1.
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString(String.Format("Error_Solution_Explain_{0}", errorToResole.ErrorNumber)))
                Return False

            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' The loop scans the whole list and sets the flag on any name equal to Param1, so
                ' duplicates still count as one match.
                For Each Variable As SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If Variable.Name = Param1 Then
                        Variable_Existe_BC30451 = True
                    End If
                Next
                ' Param1 is added only when no variable with that name was found, so repeated
                ' resolutions do not add duplicates.
                If Not Variable_Existe_BC30451 Then Tools.GetCurrentProjectVariableList.Add(New SZVB.Projet.Variable(Param1, False))

                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString(String.Format("Error_Explain_{0}", errorToResole.ErrorNumber)), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString(String.Format("Error_Solution_Explain_{0}", errorToResole.ErrorNumber)), Param1)
                Return True

            End If
        End If
        ' Runtime errors and any other compilation error numbers fall through to here without
        ' explanation text.
        Return False
    End Function

End Class
