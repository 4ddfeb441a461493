' Defines a workflow action whose dialog captures a target variable name (Param1), two further
' values (Param2, Param3) and optional hand-written VB code. It then emits code that assigns a new
' CyvoLio.ExcelLib.Wrapper to that variable. Main creates the settings, and Modify reopens the
' dialog pre-filled with them. GetVBCode later turns the settings into a CodeDom object, or
' returns the custom code instead when the user chose it. ResolveError explains two compiler
' errors tied to Param1, and for an undeclared name it also declares Param1 as a project variable.
Imports System.CodeDom
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.Globalization


''' <summary>
''' Attaches Ouvrir_Fichier_Excel_Designer as the workflow designer surface for this action.
''' </summary>
<ComponentModel.Designer(GetType(Ouvrir_Fichier_Excel_Designer))> _
Public Class Ouvrir_Fichier_Excel
    Inherits Action

    ''' <summary>
    ''' The UI culture is set before the ResourceManager is built, so every GetString below returns
    ''' the localized display text, help file name and voice-recognition words.
    ''' </summary>
    Public Sub New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Ouvrir_Fichier_Excel", GetType(Ouvrir_Fichier_Excel).Assembly)

        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")
            .ToolBoxImage = My.Resources.ouvrir_fichier_excel
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = Variables.RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary3"))
            .Voice_Recognition_Expressions_Dictionary.Add(Variables.RM.GetString("DictionaryExpression1"))
            ' Generated code constructs CyvoLio.ExcelLib.Wrapper, so the project must reference
            ' this library.
            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub


    ''' <summary>
    ''' On OK, the dialog's values are copied back and the method returns True; on cancel, no
    ''' property changes and it returns False. The editor text is stored as a snippet even when
    ''' custom code is not in use, so Modify can show it again later.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        ' Variables.RM is reassigned in every entry point rather than kept from the constructor,
        ' so lookups use this action's resource set under the culture just applied.
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Ouvrir_Fichier_Excel", GetType(Ouvrir_Fichier_Excel).Assembly)

        Using frm As New Ouvrir_Fichier_Excel_Form
            frm.Tools = Tools
            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3
                Return True
            End If
        End Using
        Return False
    End Function

    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Ouvrir_Fichier_Excel", GetType(Ouvrir_Fichier_Excel).Assembly)


        Using frm As New Ouvrir_Fichier_Excel_Form
            frm.Tools = Tools
            frm.Param1 = Param1
            frm.Param2 = Param2
            frm.Param3 = Param3
            ' Shows the code editor only when custom code was chosen before.
            frm.CodeEditor_Shown = Me.UseCustomVBCode
            frm.CodeEditor_Used = Me.UseCustomVBCode

            ' Turns the stored snippet back into source text for the editor; when no code is
            ' stored, the writer stays empty and the editor opens blank.
            Dim sw As New System.IO.StringWriter
            If Me.CustomVBCode IsNot Nothing Then
                Dim provider As System.CodeDom.Compiler.CodeDomProvider = Microsoft.VisualBasic.VBCodeProvider.CreateProvider("VB")
                provider.GenerateCodeFromStatement(CustomVBCode, sw, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            sw.Close()
            frm.CodeEditor_Text = sw.ToString

            If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.UseCustomVBCode = frm.CodeEditor_Used
                Me.CustomVBCode = New CodeSnippetStatement(frm.CodeEditor_Text)
                Param1 = frm.Param1
                Param2 = frm.Param2
                Param3 = frm.Param3
                Return True
            End If
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Custom code takes priority whatever fromFunction is. Otherwise, with Param1 = xl and Param2
    ''' = True, the result is xl = New CyvoLio.ExcelLib.Wrapper(&lt;Param3 after
    ''' TransformKeyVariables&gt;, True); Param2 is spliced in as raw text. When fromFunction is
    ''' False and no custom code is used, no code is produced.
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As System.CodeDom.CodeObject
        If Me.UseCustomVBCode Then
            Return Me.CustomVBCode
        End If
        If fromFunction Then
            Return New CodeAssignStatement(New CodeVariableReferenceExpression(Param1), New CodeSnippetExpression("New CyvoLio.ExcelLib.Wrapper(" + Tools.TransformKeyVariables(Param3, True, True) + ", " + Param2 + ")"))
        End If
        Return Nothing
    End Function

    Public Overrides Function ResolveError(errorToResole As Erreur, e As EventArgs) As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Ouvrir_Fichier_Excel", GetType(Ouvrir_Fichier_Excel).Assembly)

        ' Error types other than Compilation fall through and return False, the function's default.
        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' BC30311 only receives explanation texts, formatted with Param1, and is reported
            ' unresolved (False).
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' For BC30451, the code scans the whole project variable list for a name equal to
                ' Param1, so the variable is added at most once, and then reports the error as
                ' resolved (True).
                Dim exist As Boolean = False
                For Each projVariable As CyvoLio.SZVB.Projet.Variable In Tools.GetCurrentProjectVariableList
                    If projVariable.Name = Param1 Then
                        exist = True
                    End If
                Next
                If Not exist Then
                    Tools.GetCurrentProjectVariableList.Add(New CyvoLio.SZVB.Projet.Variable(Param1, False, Nothing, Nothing, False))
                End If
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            Else
                Return False
            End If
        End If
    End Function
End Class
