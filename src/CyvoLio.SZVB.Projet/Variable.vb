''' <summary>
''' A variable of the project. The project's list of them is live: an action that adds one
''' declares it (ResolveError does so for BC30451).
''' </summary>
Public Class Variable
    Public Sub New(ByVal name As String, ByVal isArray As Boolean)
        Me.Name = name
        Me.Array = isArray
    End Sub

    ''' <summary>
    ''' The plug-ins always pass Nothing, Nothing, False for the three last values, the tool's own
    ''' declaration options, which this model does not hold.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal isArray As Boolean, ByVal typeName As String, ByVal initialValue As Object, ByVal isConstant As Boolean)
        Me.New(name, isArray)
    End Sub

    Public ReadOnly Property Name As String
    ''' <summary>True for an array variable.</summary>
    Public ReadOnly Property Array As Boolean
End Class
