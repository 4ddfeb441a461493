Imports CyvoLio.SZVB.Projet

''' <summary>A list of the project's variables (and settings) to choose one from.</summary>
Public Class VariablesComboBox
    Inherits ProjectComboBox

    <Flags()>
    Public Enum VariableType
        ''' <summary>The variables that are not arrays.</summary>
        Variables = 1
        ''' <summary>The array variables.</summary>
        Array = 2
        ''' <summary>The project's settings.</summary>
        Parameters = 4
        All = Variables Or Array
    End Enum

    Public Property VariablesToShow As VariableType = VariableType.Variables
    Public Property CanSelectNoVariable As Boolean

    Protected Overrides ReadOnly Property CanSelectNone As Boolean
        Get
            Return CanSelectNoVariable
        End Get
    End Property

    Protected Overrides Function ListNames() As IEnumerable(Of String)
        Dim names As IEnumerable(Of String) = Tools.GetCurrentProjectVariableList().
            Where(Function(v) VariablesToShow.HasFlag(If(v.Array, VariableType.Array, VariableType.Variables))).Select(Function(v) v.Name)
        If VariablesToShow.HasFlag(VariableType.Parameters) Then names = names.Concat(Tools.GetCurrentProjectSettings().Select(Function(p) p.Name))
        Return names
    End Function

    ''' <summary>The chosen name, "" when none.</summary>
    Public Function GetSelectedVariableName() As String
        Return SelectedName()
    End Function

    Public Sub SetSelectedVariableName(ByVal name As String)
        SelectName(name)
    End Sub
End Class
