Namespace Windows.Core
    ''' <summary>
    ''' One element of the project's windows as the tools list it: the CodeDom node that declares it,
    ''' and the name the generated code reaches it by.
    ''' </summary>
    Public Class [Object]
        Public Sub New(ByVal node As System.Object, ByVal fullName As String)
            Me.Object = node
            Me.FullName = fullName
        End Sub

        ''' <summary>The CodeDom node, such as the CodeMemberField of a control.</summary>
        Public ReadOnly Property [Object] As System.Object
        ''' <summary>"Me.Name" for an element of the current document's window, "Window.Name" otherwise.</summary>
        Public ReadOnly Property FullName As String

        Public ReadOnly Property ObjectType As Type
            Get
                Return Me.Object.GetType()
            End Get
        End Property
    End Class
End Namespace
