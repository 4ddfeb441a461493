Module Variables
    ''' <summary>
    ''' The resources of the action at work, read by Obtenir_Tous_Element_Selectionnes_CheckedListBox_Form:
    ''' the action that opens it sets it before showing it.
    ''' </summary>
    Public RM As System.Resources.ResourceManager = Nothing
End Module
