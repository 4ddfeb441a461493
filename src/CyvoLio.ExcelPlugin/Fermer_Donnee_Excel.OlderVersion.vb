' Defines a toolbox action whose creation and editing both run through Fermer_Donnee_Excel_Form,
' and which stores the dialog's results in Param1, Param2, UseCustomVBCode and CustomVBCode. The
' constructor reads display name, description, category, help file and voice dictionary entries
' from the resource set named after the class. Main and Modify first reset the UI culture and the
' shared Variables.RM, because the form reads its strings from Variables.RM while loading. Modify
' also turns the stored CustomVBCode statement back into VB text so the editor starts with the
' previous custom code.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Resources
Imports System.Threading
Imports System.Windows.Forms

<ComponentModel.Designer(GetType(Fermer_Donnee_Excel_Designer))> _
Public Class Fermer_Donnee_Excel
    Inherits Action

    ''' <summary>
    ''' Variables.RM must be assigned before any GetString call below, since every localized
    ''' property of the action reads from it.
    ''' </summary>
    Sub New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = CyvoLio.Plugins4.Other.CurrentCulture
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)
        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")
            .ToolBoxImage = My.Resources.Fermer_un_Classeur_Excel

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
        ' Variables.RM is shared with other actions that point it at their own resource sets, so
        ' it is reloaded here before the form uses it.
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)
        Using FonctionForm = New Fermer_Donnee_Excel_Form
            FonctionForm.Tools = Tools
            ' Properties are written only when the dialog returns OK, so a cancelled dialog leaves
            ' the action unchanged and Main returns False.
            If FonctionForm.ShowDialog() = DialogResult.OK Then
                UseCustomVBCode = FonctionForm.CodeEditor_Used
                ' The editor text is stored as a snippet even when CodeEditor_Used is False, so it
                ' stays available for a later Modify.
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
        Variables.RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)
        Using FonctionForm = New Fermer_Donnee_Excel_Form
            FonctionForm.Tools = Tools
            FonctionForm.Param1 = Param1
            FonctionForm.Param2 = Param2

            ' The code editor opens visible and enabled only when the action already uses custom
            ' code.
            FonctionForm.CodeEditor_Shown = UseCustomVBCode
            FonctionForm.CodeEditor_Used = UseCustomVBCode
            Dim writer As New System.IO.StringWriter
            ' When CustomVBCode is Nothing, nothing is written and the editor receives the empty
            ' contents of the writer.
            If CustomVBCode IsNot Nothing Then System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, writer, New System.CodeDom.Compiler.CodeGeneratorOptions)
            writer.Close()
            FonctionForm.CodeEditor_Text = writer.ToString

            ' The same OK or cancel handling as Main applies, so returning False means the stored
            ' values were kept.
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

End Class
