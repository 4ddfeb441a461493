Imports System.CodeDom
Imports System.Collections.Specialized

''' <summary>
''' A list of the controls of the project's windows whose type is among ControlsTypesToShow, each
''' named as the generated code reaches it ("Me.X" on the current window).
''' </summary>
Public Class ControlsComboBox
    Inherits ProjectComboBox

    ''' <summary>Full type names of the controls to list.</summary>
    Public Property ControlsTypesToShow As New StringCollection()
    Public Property CanSelectNoControl As Boolean

    Protected Overrides ReadOnly Property CanSelectNone As Boolean
        Get
            Return CanSelectNoControl
        End Get
    End Property

    Protected Overrides Function ListNames() As IEnumerable(Of String)
        Return Tools.GetCurrentProjectWindowsControls().
            Where(Function(o) o.ObjectType Is GetType(CodeMemberField) AndAlso ControlsTypesToShow.Contains(CType(o.Object, CodeMemberField).Type.BaseType)).
            Select(Function(o) o.FullName)
    End Function

    ''' <summary>Lists the controls again, after Tools and ControlsTypesToShow are set.</summary>
    Public Sub ReloadControlsList()
        Reload()
    End Sub

    ''' <summary>The chosen control's name, "" when none.</summary>
    Public Function GetSelectedControl() As String
        Return SelectedName()
    End Function

    ''' <summary>
    ''' Chooses the control of that name, or else the control of another window that bears it (the
    ''' code reaches it as Variables.Window.name); False when neither is listed.
    ''' </summary>
    Public Function SetSelectedControl(ByVal name As String) As Boolean
        If SelectName(name) Then Return True
        Dim other As String = Items.Cast(Of String)().FirstOrDefault(Function(item) Not item.StartsWith("Me.") AndAlso item.EndsWith("." & name))
        Return other IsNot Nothing AndAlso SelectName(other)
    End Function
End Class
