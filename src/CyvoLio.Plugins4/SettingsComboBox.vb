''' <summary>A list of the project's settings to choose one from.</summary>
Public Class SettingsComboBox
    Inherits ProjectComboBox

    Public Enum SettingType
        ''' <summary>The settings that hold one value.</summary>
        [STRING]
        ''' <summary>The settings that hold a list of values.</summary>
        Some_Array
    End Enum

    Public Property SettingsToShow As SettingType
    Public Property CanSelectNoSetting As Boolean

    Protected Overrides ReadOnly Property CanSelectNone As Boolean
        Get
            Return CanSelectNoSetting
        End Get
    End Property

    Protected Overrides Function ListNames() As IEnumerable(Of String)
        Return Tools.GetCurrentProjectSettings().Where(Function(p) p.Array = (SettingsToShow = SettingType.Some_Array)).Select(Function(p) p.Name)
    End Function

    Public Function GetSelectedSettingName() As String
        Return SelectedName()
    End Function

    Public Sub SetSelectedSettingName(ByVal name As String)
        SelectName(name)
    End Sub
End Class
