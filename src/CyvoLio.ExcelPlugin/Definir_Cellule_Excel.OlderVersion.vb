' Defines an action that writes a value into a worksheet cell. Main and Modify show
' Definir_Cellule_Excel_Form as a modal dialog and copy its results into Param1 (the variable
' name), Param2 (the cell) and Param3 (the value), or into CustomVBCode when the user edited the
' code by hand. GetVBCode turns those fields into a SetCellValue call, and ResolveError adds
' explanations when that code fails to compile. Each entry point resets the UI culture and RM
' first, so the resource strings come out in the current language.
Imports System.Windows.Forms
Imports System.CodeDom
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

Public Class Definir_Cellule_Excel
    Inherits Action
    ''' <summary>
    ''' The culture is set before RM is created and read, because ResourceManager.GetString picks
    ''' strings by the thread's CurrentUICulture.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)
        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.cellule
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = RM.GetString("Help_File")
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))
            .Voice_Recognition_Expressions_Dictionary.Add(RM.GetString("DictionaryExpression1"))
            .References.Add("CyvoLio.ExcelLib.dll")
        End With
    End Sub
    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)
        Using Form As New Definir_Cellule_Excel_Form()
            Form.Tools = Tools
            ' On Cancel nothing is copied, so the stored fields stay as they were and Main returns
            ' False.
            If Form.ShowDialog() = Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                ' The editor text is wrapped as a snippet even when UseCustomVBCode is False, but
                ' GetVBCode only returns it when that flag is set.
                CustomVBCode = New CodeDom.CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Param2 = Form.Param2
                Param3 = Form.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    Public Overrides Function Modify() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)
        Using Form As New Definir_Cellule_Excel_Form()
            Form.Tools = Tools
            Form.Param1 = Param1
            Form.Param2 = Param2
            Form.Param3 = Param3
            Form.CodeEditor_Shown = UseCustomVBCode
            Form.CodeEditor_Used = UseCustomVBCode
            ' Turns the stored snippet back into text for the editor; with no snippet the writer
            ' stays empty, so the editor gets an empty string.
            Dim writer As New IO.StringWriter()
            If CustomVBCode IsNot Nothing Then
                System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, writer, New System.CodeDom.Compiler.CodeGeneratorOptions())
            End If
            writer.Close()
            Form.CodeEditor_Text = writer.ToString()

            If Form.ShowDialog = Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                CustomVBCode = New CodeDom.CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Param2 = Form.Param2
                Param3 = Form.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject
        ' A hand-edited snippet replaces the generated call entirely.
        If UseCustomVBCode = True Then Return CustomVBCode
        If fromFunction = True Then
            ' With Param1 = "Feuille", Param2 = "A1" and Param3 = "Total", this builds
            ' Feuille.SetCellValue(x, y), where x and y are whatever Tools.TransformKeyVariables
            ' makes of "A1" and "Total"; both go in as raw snippets, not quoted literals.
            Return New CodeMethodInvokeExpression(New CodeVariableReferenceExpression(Param1), "SetCellValue", New CodeSnippetExpression(Tools.TransformKeyVariables(Param2, True, True)), New CodeSnippetExpression(Tools.TransformKeyVariables(Param3, True, True)))
        End If
        Return Nothing
    End Function
    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As System.EventArgs) As Boolean
        Dim NoError As Integer = 0
        Dim cpt As Integer = 0
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        RM = New System.Resources.ResourceManager("CyvoLio.ExcelPlugin.Definir_Cellule_Excel", GetType(Definir_Cellule_Excel).Assembly)
        If errorToResole.Type = Erreur.ErrorType.VBCode Then
            ' BC30311 is the VB conversion error; it only gets explanatory text and returns False,
            ' and the project is left unchanged.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                           RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                                   RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' BC30451 means a name is not declared; Param1 is added to the project variables
                ' only when no existing variable has that exact name, so repeated calls add no
                ' duplicates.
                Dim Ok As Boolean = False
                For Each V In Tools.GetCurrentProjectVariableList
                    If V.Name = Param1 Then
                        Ok = True
                    End If
                Next
                If Not Ok Then
                    Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False))
                End If
                errorToResole.ErrorExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                           RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(System.Globalization.CultureInfo.InvariantCulture,
                                                                   RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                ' True is returned only on this path, after the variable list may have been
                ' extended.
                Return True
            End If
            Return False
        End If
    End Function
End Class
