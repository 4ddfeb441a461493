''' <summary>
''' The project being edited: its folder (which holds its VB files, forms among them), its kind,
''' its variables and its settings.
''' </summary>
Public Class Projet
    Public Enum Types
        ''' <summary>A Windows program: the generated code uses VB's My namespace.</summary>
        WindowsForms = 0
        ''' <summary>
        ''' A class library: the generated code reaches the computer and the application through
        ''' _computer and _manager instead of My.Computer and My.Application.
        ''' </summary>
        [Class]
        ''' <summary>A program on the .NET Framework alone, without the plug-ins' class code.</summary>
        DotNetFramework
    End Enum

    Public Enum Cpus
        AVR
    End Enum

    Public Sub New(ByVal path As String, ByVal type As Types)
        Me.Path = path
        Me.Type = type
    End Sub

    ''' <summary>The project's folder.</summary>
    Public ReadOnly Property Path As String
    Public ReadOnly Property Type As Types
    Public ReadOnly Property Cpu As Cpus
    Public ReadOnly Property Variables As New List(Of Variable)
    Public ReadOnly Property Parametres As New List(Of Parametre)
End Class
