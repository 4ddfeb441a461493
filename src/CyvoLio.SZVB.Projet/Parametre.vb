''' <summary>
''' A setting of the project (My.Settings). The project's list of them is live, as the variables'.
''' </summary>
Public Class Parametre
    ''' <summary>
    ''' The one caller passes Nothing for the value, which this model does not hold.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal isArray As Boolean, ByVal value As Object)
        Me.Name = name
        Me.Array = isArray
    End Sub

    Public ReadOnly Property Name As String
    ''' <summary>True for a setting that holds a list of values.</summary>
    Public ReadOnly Property Array As Boolean
End Class
