Imports System.CodeDom
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports CyvoLio.SZC.VBNetParser
Imports CyvoLio.SZC.VBNetParser.Visitors
Imports CyvoLio.SZVB.Projet

''' <summary>
''' The project's services, which the host hands to each action, and the actions to their dialogs
''' and controls. The lists it gives are the project's own: adding to them changes the project.
''' </summary>
Public Class Tools
    ''' <summary>A key in the user's text: %(VARIABLE=name)% or %(APPLICATION=APPLICATION_PATH)%.</summary>
    Private Shared ReadOnly KeyPattern As New Regex("%\((\w+)=([^)]*)\)%")
    Private Const ApplicationPath As String = "My.Application.Info.DirectoryPath"

    Private ReadOnly _projet As Projet
    Private ReadOnly _documentName As String
    Private ReadOnly _actions As New Dictionary(Of String, List(Of Action))

    ''' <param name="documentName">The window (form class) whose code is being edited.</param>
    Public Sub New(ByVal projet As Projet, ByVal documentName As String)
        _projet = projet
        _documentName = documentName
    End Sub

    Public Function GetCurrentProjectVariableList() As List(Of Variable)
        Return _projet.Variables
    End Function

    Public Function GetCurrentProjectSettings() As List(Of Parametre)
        Return _projet.Parametres
    End Function

    Public Function GetCurrentProjectType() As Projet.Types
        Return _projet.Type
    End Function

    Public Function GetCurrentProjectCPU() As Projet.Cpus
        Return _projet.Cpu
    End Function

    Public Function GetCurrentProjectPath() As String
        Return _projet.Path
    End Function

    Public Function GetCurrentDocumentName() As String
        Return _documentName
    End Function

    ''' <summary>The actions placed in that document; the list is the document's own.</summary>
    Public Function GetActionsOfFuntion(ByVal documentName As String) As List(Of Action)
        If Not _actions.ContainsKey(documentName) Then _actions(documentName) = New List(Of Action)
        Return _actions(documentName)
    End Function

    ''' <summary>The project's VB files, relative to its folder.</summary>
    Public Function GetCurrentProjectVBNetFiles() As IEnumerable(Of String)
        Return Directory.GetFiles(_projet.Path, "*.vb", SearchOption.AllDirectories).
            Select(Function(f) f.Substring(_projet.Path.TrimEnd(Path.DirectorySeparatorChar).Length + 1)).ToList()
    End Function

    ''' <summary>
    ''' The project's windows: each class of its VB files that inherits a form, as its
    ''' CodeTypeDeclaration named by the class name. The callers all pass False for withControls:
    ''' the windows are listed without their controls.
    ''' </summary>
    Public Function GetCurrentProjectWindows(ByVal withControls As Boolean) As IEnumerable(Of Windows.Core.Object)
        Return ReadWindows().Select(Function(window) New Windows.Core.Object(window.Value(0), window.Key)).ToList()
    End Function

    ''' <summary>
    ''' The controls and components of the project's windows, each as the CodeMemberField that
    ''' declares it, named "Me.X" on the current document's window and "Window.X" on the others.
    ''' </summary>
    Public Function GetCurrentProjectWindowsControls() As List(Of Windows.Core.Object)
        Dim result As New List(Of Windows.Core.Object)
        For Each window As KeyValuePair(Of String, List(Of CodeTypeDeclaration)) In ReadWindows()
            result.AddRange(ControlsOf(window.Key, window.Value))
        Next
        Return result
    End Function

    Private Function ControlsOf(ByVal windowName As String, ByVal parts As List(Of CodeTypeDeclaration)) As IEnumerable(Of Windows.Core.Object)
        Dim prefix As String = If(windowName = _documentName, "Me", windowName)
        Return parts.SelectMany(Function(part) part.Members.OfType(Of CodeMemberField)()).
            Select(Function(field) New Windows.Core.Object(field, prefix & "." & field.Name))
    End Function

    ''' <summary>The classes of the project's VB files that inherit a form, each with all its parts.</summary>
    Private Function ReadWindows() As Dictionary(Of String, List(Of CodeTypeDeclaration))
        Dim classes As New Dictionary(Of String, List(Of CodeTypeDeclaration))
        For Each file As String In GetCurrentProjectVBNetFiles()
            Using parser As IParser = ParserFactory.CreateParser(Path.Combine(_projet.Path, file))
                parser.Parse()
                Dim visitor As New CodeDomVisitor()
                visitor.VisitCompilationUnit(parser.CompilationUnit, Nothing)
                For Each ns As CodeNamespace In visitor.codeCompileUnit.Namespaces
                    For Each type As CodeTypeDeclaration In ns.Types
                        If Not classes.ContainsKey(type.Name) Then classes(type.Name) = New List(Of CodeTypeDeclaration)
                        classes(type.Name).Add(type)
                    Next
                Next
            End Using
        Next
        Return classes.Where(Function(c) c.Value.Any(Function(part) part.BaseTypes.Cast(Of CodeTypeReference)().Any(Function(b) b.BaseType.EndsWith("Form")))).
            ToDictionary(Function(c) c.Key, Function(c) c.Value)
    End Function

    ''' <summary>The public properties of the type of that name, among the loaded assemblies; none for no name.</summary>
    Public Function GetPropertyList(ByVal typeName As String) As List(Of PropertyInfo)
        If String.IsNullOrEmpty(typeName) Then Return New List(Of PropertyInfo)
        For Each assembly As Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Dim type As Type = assembly.GetType(typeName, False)
            If type IsNot Nothing Then Return type.GetProperties().ToList()
        Next
        Return New List(Of PropertyInfo)
    End Function

    ''' <summary>
    ''' Turns the user's text into VB source. Each %(VARIABLE=name)% key becomes the variable; with
    ''' applicationKeys, %(APPLICATION=APPLICATION_PATH)% becomes the program's folder. With isText
    ''' the rest of the text is quoted and the pieces are joined with &amp; ("a" &amp; x); otherwise
    ''' it is kept as code (Items(i)).
    ''' </summary>
    Public Function TransformKeyVariables(ByVal text As String, ByVal isText As Boolean, Optional ByVal applicationKeys As Boolean = False) As String
        If text Is Nothing Then text = ""
        Dim pieces As New List(Of String)
        Dim literal As New StringBuilder()
        Dim position As Integer = 0
        For Each key As Match In KeyPattern.Matches(text)
            literal.Append(text, position, key.Index - position)
            position = key.Index + key.Length
            Dim code As String = Nothing
            If key.Groups(1).Value = "VARIABLE" Then code = key.Groups(2).Value
            If key.Groups(1).Value = "APPLICATION" AndAlso key.Groups(2).Value = "APPLICATION_PATH" AndAlso applicationKeys Then code = ApplicationPath
            If code Is Nothing Then
                literal.Append(key.Value)
            Else
                AddLiteral(pieces, literal, isText)
                pieces.Add(code)
            End If
        Next
        literal.Append(text.Substring(position))
        AddLiteral(pieces, literal, isText)
        If Not isText Then Return String.Concat(pieces)
        Return If(pieces.Count = 0, """""", String.Join(" & ", pieces))
    End Function

    Private Shared Sub AddLiteral(ByVal pieces As List(Of String), ByVal literal As StringBuilder, ByVal isText As Boolean)
        If literal.Length = 0 Then Return
        pieces.Add(If(isText, """" & literal.ToString().Replace("""", """""") & """", literal.ToString()))
        literal.Clear()
    End Sub

    ''' <summary>
    ''' The other way: VB source made of quoted text and names joined with &amp; gives back the user's
    ''' text, each name as its %(VARIABLE=name)% key. Source of another form is given back as it is.
    ''' </summary>
    Public Function ReverseKeyVariable(ByVal code As String) As String
        If code Is Nothing Then Return Nothing
        Dim text As New StringBuilder()
        For Each piece As String In SplitConcatenation(code)
            If piece.Length >= 2 AndAlso piece.StartsWith("""") AndAlso piece.EndsWith("""") Then
                text.Append(piece.Substring(1, piece.Length - 2).Replace("""""", """"))
            ElseIf piece = ApplicationPath Then
                text.Append("%(APPLICATION=APPLICATION_PATH)%")
            ElseIf Regex.IsMatch(piece, "^[\p{L}_][\p{L}\p{N}_]*$") Then
                text.Append("%(VARIABLE=" & piece & ")%")
            Else
                Return code
            End If
        Next
        Return text.ToString()
    End Function

    ''' <summary>The operands of a chain of &amp;, each trimmed; an &amp; within quotes does not split.</summary>
    Private Shared Function SplitConcatenation(ByVal code As String) As List(Of String)
        Dim pieces As New List(Of String)
        Dim start As Integer = 0
        Dim quoted As Boolean = False
        For i As Integer = 0 To code.Length - 1
            If code(i) = """"c Then quoted = Not quoted
            If code(i) = "&"c AndAlso Not quoted Then
                pieces.Add(code.Substring(start, i - start).Trim())
                start = i + 1
            End If
        Next
        pieces.Add(code.Substring(start).Trim())
        Return pieces
    End Function
End Class
