Imports System.CodeDom
Imports CyvoLio.SZVB.Projet

''' <summary>
''' An action of the toolbox. The host creates it, hands it the project's Tools, then calls Main
''' when the action is dropped on a workflow, Modify when the user edits it, GetVBCode when the
''' program is generated and ResolveError for each compiler error mapped back to it.
''' </summary>
Public Class Action
    Public Delegate Sub OnActionChangedEventHandler(ByVal sender As Object, ByVal propertyName As String, ByVal e As EventArgs)
    ''' <summary>Raised when a ParamN changes, with the property's name ("Param1").</summary>
    Public Event ActionChanged As OnActionChangedEventHandler

    ''' <summary>Where the generated code of the action can run.</summary>
    Public Enum Compatibility
        All = 0
        SevenVista
        Visual_Basic_Only
    End Enum

    Private ReadOnly _params(7) As String

    Private Function GetParam(ByVal index As Integer) As String
        Return _params(index - 1)
    End Function

    Private Sub SetParam(ByVal index As Integer, ByVal value As String)
        _params(index - 1) = value
        RaiseEvent ActionChanged(Me, "Param" & index, EventArgs.Empty)
    End Sub

    Public Property Param1 As String
        Get
            Return GetParam(1)
        End Get
        Set(ByVal value As String)
            SetParam(1, value)
        End Set
    End Property
    Public Property Param2 As String
        Get
            Return GetParam(2)
        End Get
        Set(ByVal value As String)
            SetParam(2, value)
        End Set
    End Property
    Public Property Param3 As String
        Get
            Return GetParam(3)
        End Get
        Set(ByVal value As String)
            SetParam(3, value)
        End Set
    End Property
    Public Property Param4 As String
        Get
            Return GetParam(4)
        End Get
        Set(ByVal value As String)
            SetParam(4, value)
        End Set
    End Property
    Public Property Param5 As String
        Get
            Return GetParam(5)
        End Get
        Set(ByVal value As String)
            SetParam(5, value)
        End Set
    End Property
    Public Property Param6 As String
        Get
            Return GetParam(6)
        End Get
        Set(ByVal value As String)
            SetParam(6, value)
        End Set
    End Property
    Public Property Param7 As String
        Get
            Return GetParam(7)
        End Get
        Set(ByVal value As String)
            SetParam(7, value)
        End Set
    End Property
    Public Property Param8 As String
        Get
            Return GetParam(8)
        End Get
        Set(ByVal value As String)
            SetParam(8, value)
        End Set
    End Property

    ''' <summary>True when GetVBCode gives CustomVBCode, the code the user edited, in place of its own.</summary>
    Public Property UseCustomVBCode As Boolean
    Public Property CustomVBCode As CodeObject
    ''' <summary>The project's services, set by the host.</summary>
    Public Property Tools As Tools

    ' What the toolbox shows of the action.
    Public Property DisplayName As String
    Public Property Description As String
    Public Property Category As String
    Public Property ToolBoxImage As Image
    ''' <summary>The action may stand at class level (GetVBCode(False)).</summary>
    Public Property CompatibleClass As Boolean
    ''' <summary>The action may stand inside a function (GetVBCode(True)).</summary>
    Public Property CompatibleFonctions As Boolean
    Public Property FileHelp As String
    Public Property TargetCompatibility As Compatibility
    ''' <summary>Words that choose the action by voice.</summary>
    Public ReadOnly Property Voice_Recognition_Dictionary As New List(Of String)
    Public ReadOnly Property Voice_Recognition_Expressions_Dictionary As New List(Of String)
    ''' <summary>Assemblies the generated program must reference.</summary>
    Public ReadOnly Property References As New List(Of String)
    ''' <summary>Name of a code file that the generated program must hold.</summary>
    Public Property ClassCode As String

    ''' <summary>Asks the user for the action's settings; False undoes the drop.</summary>
    Public Overridable Function Main() As Boolean
        Return True
    End Function

    ''' <summary>Lets the user change the action's settings; True when they changed.</summary>
    Public Overridable Function Modify() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' The action's code: a CodeStatement or CodeExpression inside a function (fromFunction True),
    ''' a CodeTypeMember at class level, or Nothing.
    ''' </summary>
    Public Overridable Function GetVBCode(ByVal fromFunction As Boolean) As CodeObject
        Return Nothing
    End Function

    ''' <summary>
    ''' Explains, and where it can repairs, an error of the generated program that comes from this
    ''' action; True when it is repaired and the code should be generated again.
    ''' </summary>
    Public Overridable Function ResolveError(ByVal errorToResole As Erreur, ByVal e As EventArgs) As Boolean
        Return False
    End Function
End Class
