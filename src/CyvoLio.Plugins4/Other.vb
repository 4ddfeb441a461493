Imports System.Globalization

''' <summary>Settings of the host that every plug-in reads.</summary>
Public Module Other
    ''' <summary>The host's language: plug-ins set it as the UI culture before reading their resources.</summary>
    Public Property CurrentCulture As CultureInfo = CultureInfo.CurrentUICulture
End Module
