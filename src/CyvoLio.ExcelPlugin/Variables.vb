' Holds the resource manager shared by the plugin's forms for localized text.
Imports CyvoLio.Plugins4

Module Variables
    Public RM As System.Resources.ResourceManager = Nothing
End Module
