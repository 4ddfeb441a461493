' STAND-IN for the tool's VB parser (CyvoLio.SZC.VBNetParser). It hands the parsing on to Roslyn
' (Microsoft.CodeAnalysis.VisualBasic); Visitors.CodeDomVisitor turns the syntax tree into CodeDom.
Imports System.IO
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic
Imports Microsoft.CodeAnalysis.VisualBasic.Syntax

Namespace VBNetParser
    Public Interface IParser
        Inherits IDisposable
        ''' <summary>Parses the source; Errors then holds the syntax errors found.</summary>
        Sub Parse()
        ReadOnly Property Errors As List(Of String)
        ReadOnly Property CompilationUnit As CompilationUnitSyntax
    End Interface

    Public NotInheritable Class ParserFactory
        Private Sub New()
        End Sub

        ''' <summary>A parser of the VB file at that path.</summary>
        Public Shared Function CreateParser(ByVal fileName As String) As IParser
            Return New Parser(File.ReadAllText(fileName))
        End Function

        ''' <summary>A parser of VB source text.</summary>
        Public Shared Function CreateParser(ByVal source As TextReader) As IParser
            Return New Parser(source.ReadToEnd())
        End Function
    End Class

    Friend NotInheritable Class Parser
        Implements IParser

        Private ReadOnly _source As String

        Public Sub New(ByVal source As String)
            _source = source
        End Sub

        Public ReadOnly Property Errors As New List(Of String) Implements IParser.Errors
        Public Property CompilationUnit As CompilationUnitSyntax Implements IParser.CompilationUnit

        Public Sub Parse() Implements IParser.Parse
            Dim tree As SyntaxTree = VisualBasicSyntaxTree.ParseText(_source)
            CompilationUnit = CType(tree.GetRoot(), CompilationUnitSyntax)
            Errors.Clear()
            For Each d As Diagnostic In tree.GetDiagnostics()
                If d.Severity = DiagnosticSeverity.Error Then Errors.Add(d.ToString())
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
