''' <summary>
''' One error of the generated program that the host's error manager maps back to an action. The
''' host hands it to Action.ResolveError, which may fill ErrorExplain and ErrorSolutionExplain.
''' </summary>
Public Class Erreur
    Public Enum ErrorType
        ''' <summary>An error the VB compiler reports in the generated code (a BCnnnnn number).</summary>
        Compilation = 0
        ''' <summary>A warning the VB compiler reports in the generated code.</summary>
        Warning
        ''' <summary>An error of the build outside the code (project, references, output).</summary>
        Build
    End Enum

    Public Sub New(ByVal type As ErrorType, ByVal errorNumber As String, ByVal errorText As String)
        Me.Type = type
        Me.ErrorNumber = errorNumber
        Me.ErrorText = errorText
    End Sub

    Public ReadOnly Property Type As ErrorType
    ''' <summary>The compiler's number, such as "BC30451".</summary>
    Public ReadOnly Property ErrorNumber As String
    ''' <summary>The compiler's own message, which quotes the name it is about.</summary>
    Public ReadOnly Property ErrorText As String
    ''' <summary>What the action says the error means, in place of the compiler's message.</summary>
    Public Property ErrorExplain As String
    ''' <summary>What the action proposes to do about it.</summary>
    Public Property ErrorSolutionExplain As String
End Class
