' Defines the workflow action that stores the row count of an SQL Server table in a project
' variable, by emitting a call to CyvoLio_SQLServerPlugin.GetRowsCountTable_SQLServer. The
' constructor sets the localized toolbox metadata, the injected helper file and the System.Data
' reference. Main and Modify run Nombre_Elements_Table_SQL_Server_Form to fill Param1 (the target
' variable), Param2 (the table argument) and the optional custom code, committing them only on OK.
' GetVBCode turns that state into CodeDom, and ResolveError reacts to two compiler error numbers.
' Each entry point resets the culture and Variables.RM first, since that resource manager is
' shared with the column-count action.
Imports CyvoLio.Plugins4
Imports System.IO
Imports CyvoLio.SZVB.Projet
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports System.Threading
Imports System.Globalization
Imports System.Resources
Imports System.Text


''' <summary>
''' Links the action to the designer that shows its two parameters inline on the workflow surface.
''' </summary>
<ComponentModel.Designer(GetType(Nombre_Elements_Table_SQL_Server_Designer))>
Public Class Nombre_Elements_Table_SQL_Server
    Inherits Action

    Sub New()

        ' Sets the UI culture before any GetString call, because resource lookup follows
        ' CurrentUICulture. RM is then pointed at this action's resources, replacing whatever
        ' another action left in it.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Nombre_Elements_Table_SQL_Server",
        GetType(Nombre_Elements_Table_SQL_Server).Assembly)

        '// Nom de l'executeur
        Me.DisplayName = Variables.RM.GetString("DisplayName")

        '// Description
        Me.Description = Variables.RM.GetString("Description")

        '// Catégorie
        Me.Category = Variables.RM.GetString("Category")

        '// Image
        Me.ToolBoxImage = My.Resources.table_rows

        '// Compatibilité du executeur avec le mode classe
        Me.CompatibleClass = False

        '// Compatibilité du executeur avec le mode fonction
        Me.CompatibleFonctions = True

        '// Chemin du fichier aide
        Me.FileHelp = Variables.RM.GetString("Help_File")

        '// Dictonnaire de reconnaissance vocale
        Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
        Me.Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

        '// Fichier Contenant le code qui sera injecter au projet
        Me.ClassCode = "CyvoLio.SQLServerPlugin.vb"

        '// Ajout des références
        Me.References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")

    End Sub

    ''' <summary>
    ''' First placement of the action. The dialog opens empty, reads Variables.RM set just above,
    ''' and returns True only when the user confirms.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Nombre_Elements_Table_SQL_Server",
        GetType(Nombre_Elements_Table_SQL_Server).Assembly)

        Using form As New Nombre_Elements_Table_SQL_Server_Form
            form.Tools = Tools

            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = form.CodeEditor_Used
                ' The editor text is stored even when the editor is off. UseCustomVBCode alone
                ' decides whether GetVBCode uses it.
                CustomVBCode = New CodeSnippetStatement(form.CodeEditor_Text)
                Param1 = form.Param1
                Param2 = form.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Nombre_Elements_Table_SQL_Server",
        GetType(Nombre_Elements_Table_SQL_Server).Assembly)

        ' Modify preloads the form with the saved parameters and custom-code state, so OK without
        ' edits writes the same values back.
        Using form As New Nombre_Elements_Table_SQL_Server_Form
            form.Tools = Tools
            form.Param1 = Param1
            form.Param2 = Param2
            form.CodeEditor_Shown = UseCustomVBCode
            form.CodeEditor_Used = UseCustomVBCode

            Dim sw As New StringWriter
            If CustomVBCode IsNot Nothing Then
                ' Regenerates VB text from the saved snippet. If CustomVBCode is Nothing, the
                ' StringWriter yields an empty string for the editor.
                CodeDomProvider.CreateProvider("VB").GenerateCodeFromStatement(CustomVBCode, sw, New CodeGeneratorOptions())
            End If
            sw.Close()
            form.CodeEditor_Text = sw.ToString()

            If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                UseCustomVBCode = form.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(form.CodeEditor_Text)
                Param1 = form.Param1
                Param2 = form.Param2
                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Custom code always takes precedence. Otherwise an assignment is produced only in function
    ''' mode, e.g. Param1 "nb" gives nb =
    ''' CyvoLio_SQLServerPlugin.GetRowsCountTable_SQLServer(&lt;table expression&gt;).
    ''' </summary>
    Public Overrides Function GetVBCode(fromFunction As Boolean) As CodeDom.CodeObject

        '// Le code personaliser est celui obtenue via le editeur de code personeliser
        '// du formulaire
        If UseCustomVBCode Then
            ' Custom code wins over both modes, including class mode.
            Return CustomVBCode
        End If

        '// Test si le code est pour une fonction
        If fromFunction Then

            '// Simulation du code suivant: Variable = GetRowsCountTable_SQLServer()
            Return New CodeAssignStatement(New CodeVariableReferenceExpression(Param1),
                                        New CodeSnippetExpression("CyvoLio_SQLServerPlugin.GetRowsCountTable_SQLServer(" & Tools.TransformKeyVariables(Param2, True) & ")"))
            '//

        End If

        ' Class mode gets Nothing, consistent with the constructor declaring the action
        ' incompatible with classes.
        Return Nothing

    End Function

    ''' <summary>
    ''' Gives the host localized text for compiler errors on this action's code. True comes back
    ''' only from the BC30451 branch, which may add a project variable.
    ''' </summary>
    Public Overrides Function ResolveError(errorToResole As SZVB.Projet.Erreur, e As System.EventArgs) As Boolean
        Dim IDError As Integer = 0
        Dim TryResolve As Integer = 0

        '// Change le Thread courant pour la langue du logiciel
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture

        '// Actualise le gestionnaire de ressource
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Nombre_Elements_Table_SQL_Server",
        GetType(Nombre_Elements_Table_SQL_Server).Assembly)

        If errorToResole.Type = SZVB.Projet.Erreur.ErrorType.Compilation Then

            '// Paramètre facultatif manquante
            If errorToResole.ErrorNumber = "BC30311" Then

                ' Formats the explanation with Param1. The solution string has no placeholder, and
                ' returning False leaves the project untouched.
                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))

                Return False

            ElseIf errorToResole.ErrorNumber = "BC30451" Then
                Dim TestVariable As Boolean = False

                ' Scans every project variable for one named Param1. If none matches, for example
                ' when the target "nb" was never declared, a variable of that name is added.
                For Each mVariable As Variable In Tools.GetCurrentProjectVariableList
                    If mVariable.Name = Param1 Then
                        TestVariable = True
                    End If
                Next

                If TestVariable = False Then
                    Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))
                End If

                errorToResole.ErrorExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1)

                ' Reports success whether the variable was just added or already present.
                Return True

            Else
                Return False
            End If

        Else
            Return False
        End If

    End Function

End Class
