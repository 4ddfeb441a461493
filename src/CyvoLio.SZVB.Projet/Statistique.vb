''' <summary>
''' Holds one data point: an X and Y value pair tagged as a build success or failure, set either
''' through the three-argument constructor or property by property.
''' </summary>
Public Class Statistique
    Public Enum Type
        BuildSuccess = 0
        BuildFail = 1
    End Enum

    ''' <summary>
    ''' Leaves XValue and YValue at 0 and TypeValue at BuildSuccess, the enum member whose value is
    ''' 0, until they are assigned.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal X_Value As Double, ByVal Y_Value As Double, ByVal Type_Value As Type)
        Me.XValue = X_Value
        Me.YValue = Y_Value
        Me.TypeValue = Type_Value
    End Sub

    Private _XValue As Double
    Public Property XValue() As Double
        Get
            Return _XValue
        End Get
        Set(ByVal value As Double)
            _XValue = value
        End Set
    End Property


    Private _YValue As Double
    Public Property YValue() As Double
        Get
            Return _YValue
        End Get
        Set(ByVal value As Double)
            _YValue = value
        End Set
    End Property

    Private _TypeValue As Type
    Public Property TypeValue() As Type
        Get
            Return _TypeValue
        End Get
        Set(ByVal value As Type)
            _TypeValue = value
        End Set
    End Property
End Class
