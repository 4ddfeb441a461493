' Defines a workflow action whose generated code assigns
' CyvoLio_SQLServerPlugin.GetColumnsList_SQLServer(...) to the project variable named by Param1,
' with Param2 supplying the argument text after TransformKeyVariables. It follows the same flow as
' the database-list action. The constructor loads the toolbox metadata and the System.Data
' reference, and Main and Modify run Liste_Colonnes_Table_SQL_Server_Form and copy both parameters
' and the editor state back only on OK. GetVBCode builds the statement from that state, and
' ResolveError handles BC30311 and BC30451. Each entry point repoints the shared Variables.RM at
' this action's resource set before reading strings.
Imports CyvoLio.Plugins4
Imports CyvoLio.SZVB.Projet
Imports System.Reflection
Imports System.CodeDom
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Activities.Presentation
Imports System.Activities.Presentation.Model
Imports System.Activities.Presentation.View
Imports System.Activities.Presentation.Services
Imports System.Windows
Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.Globalization
Imports System.Resources

''' <summary>
''' The designer attribute ties the canvas view to Liste_Colonnes_Table_SQL_Server_Designer, in the
''' same way the database-list action names its own.
''' </summary>
<Designer(GetType(Liste_Colonnes_Table_SQL_Server_Designer))> _
Public Class Liste_Colonnes_Table_SQL_Server
    Inherits CyvoLio.Plugins4.Action

#Region "Handle Variables"
    Public Sub New()

        MyBase.new()

        ' The culture is set first so that every GetString call below returns strings for
        ' Other.CurrentCulture.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        ' This resource name differs from the database-list action's, which is why each entry
        ' point reassigns the shared Variables.RM instead of trusting its current value.
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Liste_Colonnes_Table_SQL_Server", GetType(Liste_Colonnes_Table_SQL_Server).Assembly)

        With Me
            .DisplayName = Variables.RM.GetString("DisplayName")
            .Description = Variables.RM.GetString("Description")
            .Category = Variables.RM.GetString("Category")
            .ToolBoxImage = My.Resources.table_columns_list
            ' These flags agree with GetVBCode, which produces a statement only when fromFunction
            ' is True.
            .CompatibleClass = False
            .CompatibleFonctions = True
            .FileHelp = Variables.RM.GetString("Help_File")

            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary1"))
            .Voice_Recognition_Dictionary.Add(Variables.RM.GetString("Dictionary2"))

            'References
            .ClassCode = "CyvoLio.SQLServerPlugin.vb"
            ' The generated statement calls into CyvoLio_SQLServerPlugin, so the shared class file
            ' and this reference travel with the action.
            .References.Add("System.Data, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")

        End With
    End Sub
#End Region


#Region "Form"
    ''' <summary>
    ''' For a new action, neither parameter is passed to the form. Both parameters and the editor
    ''' state are taken over only on OK, and a cancel returns False with the action unchanged.
    ''' </summary>
    Public Overrides Function Main() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Liste_Colonnes_Table_SQL_Server", GetType(Liste_Colonnes_Table_SQL_Server).Assembly)

        Using MyActionForm As New Liste_Colonnes_Table_SQL_Server_Form
            MyActionForm.Tools = Tools
            If MyActionForm.ShowDialog() = DialogResult.OK Then
                UseCustomVBCode = MyActionForm.CodeEditor_Used
                CustomVBCode = New CodeSnippetStatement(MyActionForm.CodeEditor_Text)
                Param1 = MyActionForm.Param1
                ' Param2 is copied together with Param1, so an accepted dialog always updates both
                ' parameters at once.
                Param2 = MyActionForm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function

    ''' <summary>
    ''' Both parameters are handed to the form before ShowDialog, so it opens showing the values
    ''' saved last time.
    ''' </summary>
    Public Overrides Function Modify() As Boolean
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Liste_Colonnes_Table_SQL_Server", GetType(Liste_Colonnes_Table_SQL_Server).Assembly)

        Using MyActionForm As New Liste_Colonnes_Table_SQL_Server_Form
            MyActionForm.Tools = Tools
            MyActionForm.Param1 = Param1
            MyActionForm.Param2 = Param2
            MyActionForm.CodeEditor_Shown = UseCustomVBCode
            MyActionForm.CodeEditor_Used = UseCustomVBCode

            ' Code Editor Management
            Dim Generator As CodeDomProvider = CodeDomProvider.CreateProvider("VB")
            Dim MyWriter As New StringWriter()
            ' If no custom code was ever stored, nothing is rendered and the editor opens with the
            ' writer's empty content.
            If CustomVBCode IsNot Nothing Then Generator.GenerateCodeFromStatement(CustomVBCode, MyWriter, New CodeGeneratorOptions())
            MyWriter.Close()
            MyActionForm.CodeEditor_Text = MyWriter.ToString

            If MyActionForm.ShowDialog() = DialogResult.OK Then
                UseCustomVBCode = MyActionForm.CodeEditor_Used
                ' The editor text is saved even when the editor is switched off, so a later Modify
                ' can show it again. GetVBCode ignores it unless UseCustomVBCode is True.
                CustomVBCode = New CodeSnippetStatement(MyActionForm.CodeEditor_Text)
                Param1 = MyActionForm.Param1
                Param2 = MyActionForm.Param2

                Return True
            Else
                Return False
            End If
        End Using
    End Function
#End Region


#Region "Code Generation"
    ''' <summary>
    ''' Custom editor code takes precedence over both parameters. Without custom code and outside a
    ''' function, Nothing is returned. Param2 goes through TransformKeyVariables and is spliced
    ''' between the parentheses as it comes back. Example: Param1 "Cols" gives "Cols =
    ''' CyvoLio_SQLServerPlugin.GetColumnsList_SQLServer(" plus the transformed Param2 plus ")".
    ''' </summary>
    Public Overrides Function GetVBCode(ByVal fromFunction As Boolean) As CodeDom.CodeObject
        If UseCustomVBCode Then
            Return CustomVBCode
        Else
            If fromFunction Then
                ' The transformed Param2 is concatenated without quoting, so whatever
                ' TransformKeyVariables returns must already be valid VB argument text. The
                ' snippet is emitted as is and is checked only when the host compiles it.
                Return New CodeDom.CodeAssignStatement(New CodeDom.CodeVariableReferenceExpression(Param1), _
                                        New CodeDom.CodeSnippetExpression("CyvoLio_SQLServerPlugin.GetColumnsList_SQLServer(" & _
                                        Tools.TransformKeyVariables(Param2, True, False) & ")"))
            End If
        End If
    End Function
#End Region

#Region "Error Management"
    ''' <summary>
    ''' Returns True only for BC30451. Every other error number, and every error whose type is not
    ''' Compilation, returns False.
    ''' </summary>
    Public Overrides Function ResolveError(ByVal errorToResole As CyvoLio.SZVB.Projet.Erreur, ByVal e As System.EventArgs) As Boolean
        Dim errorCharNo As Integer = 0
        Dim errorLineNo As Integer = 0


        ' ResolveError can run long after another action has reassigned Variables.RM, so the
        ' culture and resources are reset before the error texts are read.
        Thread.CurrentThread.CurrentUICulture = Other.CurrentCulture
        Variables.RM = New ResourceManager("CyvoLio.SQLServerPlugin.Liste_Colonnes_Table_SQL_Server", GetType(Liste_Colonnes_Table_SQL_Server).Assembly)

        If errorToResole.Type = Erreur.ErrorType.Compilation Then '0

            ' BC30311 is only explained. The explanation is formatted with Param1 alone, and False
            ' leaves the error for the user to correct.
            If errorToResole.ErrorNumber = "BC30311" Then

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30311"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30311"))
                Return False

            ElseIf errorToResole.ErrorNumber = "BC30451" Then 'Object Variable Does not exist => Create it !

                ' Only Param1 is looked up and possibly created. Param2 is not inspected here.
                Dim FoundOne As Boolean = False
                For Each MyVar As Variable In Tools.GetCurrentProjectVariableList()
                    If MyVar.Name = Param1 Then
                        FoundOne = True
                    End If
                Next
                ' The variable is added only when no existing entry has the same name, so
                ' resolving the same error repeatedly adds at most one variable.
                If Not FoundOne Then Tools.GetCurrentProjectVariableList.Add(New Variable(Param1, False, Nothing, Nothing, False))

                errorToResole.ErrorExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Explain_BC30451"), Param1)
                errorToResole.ErrorSolutionExplain = String.Format(Globalization.CultureInfo.InvariantCulture, Variables.RM.GetString("Error_Solution_Explain_BC30451"), Param1)
                ' True tells the host the error was resolved, with both explanation texts filled
                ' in for display.
                Return True

            Else
                ' Any other compilation error number is left unresolved without setting
                ' explanation text.
                Return False
            End If
        End If

    End Function
#End Region

End Class
