' Supplies a project action that closes a variable by calling Close on it. The action is either a
' generated call or custom VB text typed in an editor. Main creates the action through a dialog,
' and Modify reopens that dialog preloaded with the stored values. GetVBCode turns the stored
' state (Param1, UseCustomVBCode, CustomVBCode) into a CodeDom object. ResolveError reads the same
' Param1 to explain two compiler errors, and for an undeclared name it registers that name as a
' project variable.
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.ComponentModel
<Designer(GetType(Fermer_Donnee_Excel_Designer))>
Public Class Fermer_Donnee_Excel
    Inherits Action

    Public Sub New()
        ' The UI culture is set before the ResourceManager is built, so every GetString call
        ' returns strings for Plugins4.Other.CurrentCulture.
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.fermer_donnee_excel
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary3"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub

    Public Overloads Overrides Function Main() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)
        Using A As New Fermer_Donnee_Excel_Form
            A.Tools = Tools
            If A.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = A.CodeEditor_Used
                ' The snippet is rebuilt from the editor text even when the editor was not used,
                ' but GetVBCode returns it only while UseCustomVBCode is True.
                CustomVBCode = New CodeSnippetStatement(A.CodeEditor_Text)
                Param1 = A.Param1

                Return True
            Else
                Return False
            End If

        End Using

    End Function

    Public Overloads Overrides Function Modify() As Boolean
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)

        Using A As New Fermer_Donnee_Excel_Form
            A.Tools = Tools
            A.Param1 = Param1
            A.CodeEditor_Shown = UseCustomVBCode
            A.CodeEditor_Used = UseCustomVBCode
            ' This renders the stored statement back to VB text so the editor shows the current
            ' custom code. When CustomVBCode is Nothing, the writer stays empty and the editor
            ' gets an empty string.
            Dim sr As New System.IO.StringWriter()
            If CustomVBCode IsNot Nothing Then CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sr, New CodeDom.Compiler.CodeGeneratorOptions())
            sr.Close()
            A.CodeEditor_Text = sr.ToString
            If A.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = A.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(A.CodeEditor_Text)
                Param1 = A.Param1

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overloads Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                ' The generated call is Param1 followed by ".Close()", so Param1 = "wb" yields
                ' wb.Close(). Param1 is used as a raw variable name, with no check that it exists.
                Return New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Param1), "Close")
            Else
                ' Outside a function, the non-custom path emits no code at all.
                Return Nothing
            End If
        End If
    End Function

    Public Overloads Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As EventArgs) As Boolean
        Dim a = 0
        Dim intCompteur = 0
        Threading.Thread.CurrentThread.CurrentUICulture = Plugins4.Other.CurrentCulture
        RM = New Resources.ResourceManager("CyvoLio.ExcelPlugin.Fermer_Donnee_Excel", GetType(Fermer_Donnee_Excel).Assembly)

        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' BC30311 is the VB compiler's type-conversion error. It is only explained here, and
            ' False reports that it is not resolved.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                Dim Bv = False
                ' The whole list is scanned to see whether any variable already carries the name
                ' Param1, so that the name is never added twice.
                For Each V In Tools.GetCurrentProjectVariableList()
                    If V.Name = Param1 Then
                        Bv = True
                    End If
                Next
                ' BC30451 means a name is not declared. Adding Param1 as a project variable lets
                ' the next compile find it, which is why this branch returns True.
                If Bv = False Then Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            Else
                Return False
            End If

        End If
    End Function

End Class
