Module Variables
    ''' <summary>
    ''' The resources of the action at work: each entry point of the action, its dialog and its
    ''' designer sets it before reading its strings.
    ''' </summary>
    Public RM As System.Resources.ResourceManager = Nothing
End Module
