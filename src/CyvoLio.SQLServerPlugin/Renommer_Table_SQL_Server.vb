' Defines a toolbox action that renames a SQL Server table and emits VB code calling
' CyvoLio_SQLServerPlugin.RenameTable_SQLServer. Main and Modify show the rename form, storing
' Param1 (result variable), Param2, Param3 and any editor code on OK. Each entry point first
' resets the UI culture and the shared resource manager. GetVBCode turns the stored parameters
' into an assignment or a bare call. ResolveError explains compile errors BC30311 and BC30451, and
' for BC30451 it creates the missing result variable.
Imports System.Windows.Forms
Imports System.Resources
Imports System.ComponentModel.Design
Imports CyvoLio.SZVB.Projet
Imports CyvoLio.Plugins4

<System.ComponentModel.Designer(GetType(Renommer_Table_SQL_Server_Designer))> _
Public Class Renommer_Table_SQL_Server
    Inherits Action

    Public Sub New()

        ' Variables.RM is shared, so every entry point reloads this action's resources before any
        ' RM.GetString lookup, which includes lookups made by the form it opens.
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Renommer_Table_SQL_Server", GetType(Renommer_Table_SQL_Server).Assembly)

        With Me
            .DisplayName = RM.GetString("DisplayName")
            .Description = RM.GetString("Description")
            .Category = RM.GetString("Category")
            .ToolBoxImage = My.Resources.rename_table
            ' These flags match GetVBCode, which yields code only when called for a function.
            .CompatibleClass = False
            .CompatibleFonctions = True

            .FileHelp = RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(RM.GetString("Dictionary2"))

            .ClassCode = "CyvoLio.SQLServerPlugin.vb"
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")
        End With
    End Sub

    Public Overrides Function Main() As Boolean
        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Renommer_Table_SQL_Server", GetType(Renommer_Table_SQL_Server).Assembly)

        ' A new action opens a blank form. Cancel returns False and leaves all stored values
        ' untouched.
        Using Form As New Renommer_Table_SQL_Server_Form
            Form.Tools = Tools
            If Form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                ' CustomVBCode is replaced with the editor text even when the editor is unused;
                ' only UseCustomVBCode decides whether it is emitted.
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text)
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
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Renommer_Table_SQL_Server", GetType(Renommer_Table_SQL_Server).Assembly)

        Using Form As New Renommer_Table_SQL_Server_Form
            Form.Tools = Tools
            Form.Param1 = Param1
            Form.Param2 = Param2
            Form.Param3 = Param3
            Form.CodeEditor_Shown = UseCustomVBCode
            Form.CodeEditor_Used = UseCustomVBCode

            Dim stringWriter As New System.IO.StringWriter
            ' Rendering a snippet statement writes out its stored text, so the saved editor code
            ' returns to the form unchanged. With no saved code the editor starts empty.
            If CustomVBCode IsNot Nothing Then System.CodeDom.Compiler.CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, stringWriter, New System.CodeDom.Compiler.CodeGeneratorOptions())
            stringWriter.Close()
            Form.CodeEditor_Text = stringWriter.ToString()

            If Form.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = Form.CodeEditor_Used
                CustomVBCode = New System.CodeDom.CodeSnippetStatement(Form.CodeEditor_Text)
                Param1 = Form.Param1
                Param2 = Form.Param2
                Param3 = Form.Param3
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As System.CodeDom.CodeObject
        ' Custom code takes priority whether or not fromFunction is set.
        If UseCustomVBCode Then Return CustomVBCode

        If fromFunction Then
            ' If Param1 is "r", the result is r =
            ' CyvoLio_SQLServerPlugin.RenameTable_SQLServer(p2, p3). An empty or Nothing Param1
            ' yields only the call expression, with its result discarded.
            If Param1 <> Nothing Then
                Return New System.CodeDom.CodeAssignStatement(New System.CodeDom.CodeVariableReferenceExpression(Param1), New System.CodeDom.CodeSnippetExpression("CyvoLio_SQLServerPlugin.RenameTable_SQLServer(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, True, False) & ")"))
            Else
                Return New System.CodeDom.CodeSnippetExpression("CyvoLio_SQLServerPlugin.RenameTable_SQLServer(" & Tools.TransformKeyVariables(Param2, True, False) & ", " & Tools.TransformKeyVariables(Param3, True, False) & ")")
            End If
        Else
            ' Outside a function context this action contributes no code.
            Return Nothing
        End If
    End Function

    Public Overrides Function ResolveError(ByVal errorToResole As Erreur, ByVal e As System.EventArgs) As Boolean
        Dim ErrorCounter As Integer = 0
        Dim NumberVariableToCreate As Integer = 0

        System.Threading.Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Renommer_Table_SQL_Server", GetType(Renommer_Table_SQL_Server).Assembly)

        If errorToResole.Type = Erreur.ErrorType.Compilation Then
            ' It fills in the explanation using Param1 but returns False, so this error stays
            ' unresolved.
            If errorToResole.ErrorNumber = "BC30311" Then
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30311"))
                Return False
            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                ' BC30451 is handled by adding Param1 to the project variables when Param1 is set
                ' and no variable has that name yet; True reports the error as resolved.
                If Param1 = Nothing Then Return False
                Dim Exist As Boolean = False

                ' The whole list is scanned before adding, so a repeated resolve never creates a
                ' duplicate variable.
                For Each Variable As Variable In Tools.GetCurrentProjectVariableList()
                    If Variable.Name = Param1 Then Exist = True
                Next
                If Not Exist Then Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))

                ' The explanations are set whether the variable was just created or already
                ' existed.
                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                Return True
            Else
                Return False
            End If
        End If
    End Function

End Class
