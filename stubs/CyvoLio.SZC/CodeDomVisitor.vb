' STAND-IN for the tool's CyvoLio.SZC.VBNetParser.Visitors.CodeDomVisitor: turns a VB syntax tree
' (parsed by Roslyn) into CodeDom. Namespaces, types, fields, properties and methods become their
' CodeDom members; the statements and expressions that the plug-ins write and read back become
' their CodeDom nodes, and anything else a snippet of its source text.
Imports System.CodeDom
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic
Imports Microsoft.CodeAnalysis.VisualBasic.Syntax

Namespace VBNetParser.Visitors
    Public Class CodeDomVisitor
        Public codeCompileUnit As New CodeCompileUnit()

        Public Function VisitCompilationUnit(ByVal unit As CompilationUnitSyntax, ByVal data As Object) As Object
            Dim outside As New CodeNamespace()
            For Each member As StatementSyntax In unit.Members
                If TypeOf member Is NamespaceBlockSyntax Then
                    Dim block As NamespaceBlockSyntax = CType(member, NamespaceBlockSyntax)
                    Dim ns As New CodeNamespace(block.NamespaceStatement.Name.ToString())
                    AddTypes(ns.Types, block.Members)
                    codeCompileUnit.Namespaces.Add(ns)
                Else
                    AddTypes(outside.Types, {member})
                End If
            Next
            If outside.Types.Count > 0 Then codeCompileUnit.Namespaces.Add(outside)
            Return codeCompileUnit
        End Function

        Private Sub AddTypes(ByVal types As CodeTypeDeclarationCollection, ByVal members As IEnumerable(Of StatementSyntax))
            For Each member As StatementSyntax In members
                Dim block As TypeBlockSyntax = TryCast(member, TypeBlockSyntax)
                If block IsNot Nothing Then types.Add(VisitType(block))
            Next
        End Sub

        Private Function VisitType(ByVal block As TypeBlockSyntax) As CodeTypeDeclaration
            Dim type As New CodeTypeDeclaration(block.BlockStatement.Identifier.ValueText)
            type.IsStruct = TypeOf block Is StructureBlockSyntax
            type.IsInterface = TypeOf block Is InterfaceBlockSyntax
            For Each inherit As InheritsStatementSyntax In block.Inherits
                For Each t As TypeSyntax In inherit.Types
                    type.BaseTypes.Add(TypeOf_(t))
                Next
            Next
            For Each member As StatementSyntax In block.Members
                Dim codeMember As CodeTypeMember = VisitMember(member)
                If codeMember IsNot Nothing Then type.Members.Add(codeMember)
                If TypeOf member Is FieldDeclarationSyntax Then
                    For Each field As CodeMemberField In VisitFields(CType(member, FieldDeclarationSyntax))
                        type.Members.Add(field)
                    Next
                End If
            Next
            Return type
        End Function

        Private Function VisitMember(ByVal member As StatementSyntax) As CodeTypeMember
            If TypeOf member Is TypeBlockSyntax Then Return VisitType(CType(member, TypeBlockSyntax))
            If TypeOf member Is MethodBlockSyntax Then
                Dim block As MethodBlockSyntax = CType(member, MethodBlockSyntax)
                Dim method As New CodeMemberMethod() With {.Name = block.SubOrFunctionStatement.Identifier.ValueText}
                If block.SubOrFunctionStatement.AsClause IsNot Nothing Then method.ReturnType = TypeOf_(block.SubOrFunctionStatement.AsClause.Type)
                AddParameters(method.Parameters, block.SubOrFunctionStatement.ParameterList)
                method.Statements.AddRange(VisitStatements(block.Statements))
                Return method
            End If
            If TypeOf member Is ConstructorBlockSyntax Then
                Dim block As ConstructorBlockSyntax = CType(member, ConstructorBlockSyntax)
                Dim constructor As New CodeConstructor()
                AddParameters(constructor.Parameters, block.SubNewStatement.ParameterList)
                constructor.Statements.AddRange(VisitStatements(block.Statements))
                Return constructor
            End If
            Dim statement As PropertyStatementSyntax = TryCast(member, PropertyStatementSyntax)
            If TypeOf member Is PropertyBlockSyntax Then statement = CType(member, PropertyBlockSyntax).PropertyStatement
            If statement IsNot Nothing Then
                Dim prop As New CodeMemberProperty() With {.Name = statement.Identifier.ValueText}
                Dim asClause As AsClauseSyntax = statement.AsClause
                If TypeOf asClause Is SimpleAsClauseSyntax Then prop.Type = TypeOf_(CType(asClause, SimpleAsClauseSyntax).Type)
                If TypeOf asClause Is AsNewClauseSyntax Then prop.Type = TypeOf_(CType(CType(asClause, AsNewClauseSyntax).NewExpression, ObjectCreationExpressionSyntax).Type)
                Dim readOnly_ As Boolean = statement.Modifiers.Any(Function(m) m.IsKind(SyntaxKind.ReadOnlyKeyword))
                Dim writeOnly_ As Boolean = statement.Modifiers.Any(Function(m) m.IsKind(SyntaxKind.WriteOnlyKeyword))
                prop.HasGet = Not writeOnly_
                prop.HasSet = Not readOnly_
                AddParameters(prop.Parameters, statement.ParameterList)
                Return prop
            End If
            Return Nothing
        End Function

        Private Function VisitFields(ByVal declaration As FieldDeclarationSyntax) As List(Of CodeMemberField)
            Dim fields As New List(Of CodeMemberField)
            For Each declarator As VariableDeclaratorSyntax In declaration.Declarators
                For Each name As ModifiedIdentifierSyntax In declarator.Names
                    Dim field As New CodeMemberField(DeclaredType(declarator), name.Identifier.ValueText)
                    If declarator.Initializer IsNot Nothing Then field.InitExpression = VisitExpression(declarator.Initializer.Value)
                    fields.Add(field)
                Next
            Next
            Return fields
        End Function

        Private Function DeclaredType(ByVal declarator As VariableDeclaratorSyntax) As CodeTypeReference
            If TypeOf declarator.AsClause Is SimpleAsClauseSyntax Then Return TypeOf_(CType(declarator.AsClause, SimpleAsClauseSyntax).Type)
            If TypeOf declarator.AsClause Is AsNewClauseSyntax Then
                Dim creation As ObjectCreationExpressionSyntax = TryCast(CType(declarator.AsClause, AsNewClauseSyntax).NewExpression, ObjectCreationExpressionSyntax)
                If creation IsNot Nothing Then Return TypeOf_(creation.Type)
            End If
            Return New CodeTypeReference(GetType(Object))
        End Function

        Private Sub AddParameters(ByVal parameters As CodeParameterDeclarationExpressionCollection, ByVal list As ParameterListSyntax)
            If list Is Nothing Then Return
            For Each p As ParameterSyntax In list.Parameters
                Dim type As CodeTypeReference = If(p.AsClause Is Nothing, New CodeTypeReference(GetType(Object)), TypeOf_(p.AsClause.Type))
                parameters.Add(New CodeParameterDeclarationExpression(type, p.Identifier.Identifier.ValueText))
            Next
        End Sub

        Private Function VisitStatements(ByVal statements As SyntaxList(Of StatementSyntax)) As CodeStatement()
            Dim result As New List(Of CodeStatement)
            For Each s As StatementSyntax In statements
                If TypeOf s Is LocalDeclarationStatementSyntax Then
                    For Each declarator As VariableDeclaratorSyntax In CType(s, LocalDeclarationStatementSyntax).Declarators
                        For Each name As ModifiedIdentifierSyntax In declarator.Names
                            Dim local As New CodeVariableDeclarationStatement(DeclaredType(declarator), name.Identifier.ValueText)
                            If declarator.Initializer IsNot Nothing Then local.InitExpression = VisitExpression(declarator.Initializer.Value)
                            If TypeOf declarator.AsClause Is AsNewClauseSyntax Then local.InitExpression = VisitExpression(CType(declarator.AsClause, AsNewClauseSyntax).NewExpression)
                            result.Add(local)
                        Next
                    Next
                Else
                    result.Add(VisitStatement(s))
                End If
            Next
            Return result.ToArray()
        End Function

        Private Function VisitStatement(ByVal s As StatementSyntax) As CodeStatement
            If s.IsKind(SyntaxKind.SimpleAssignmentStatement) Then
                Dim assignment As AssignmentStatementSyntax = CType(s, AssignmentStatementSyntax)
                Dim right As CodeExpression = VisitExpression(assignment.Right)
                ' A value on the right (a literal, a name, a sum, a concatenation) stays the source text.
                If TypeOf right Is CodePrimitiveExpression OrElse TypeOf right Is CodeVariableReferenceExpression OrElse TypeOf right Is CodeBinaryOperatorExpression Then right = New CodeSnippetExpression(assignment.Right.ToString().Trim())
                Return New CodeAssignStatement(VisitExpression(assignment.Left), right)
            End If
            If TypeOf s Is ExpressionStatementSyntax Then
                ' A name alone on its line is a call without parentheses.
                Dim expression As ExpressionSyntax = CType(s, ExpressionStatementSyntax).Expression
                If TypeOf expression Is MemberAccessExpressionSyntax OrElse TypeOf expression Is IdentifierNameSyntax Then expression = SyntaxFactory.InvocationExpression(expression)
                Return New CodeExpressionStatement(VisitExpression(expression))
            End If
            If TypeOf s Is CallStatementSyntax Then Return New CodeExpressionStatement(VisitExpression(CType(s, CallStatementSyntax).Invocation))
            If TypeOf s Is ReturnStatementSyntax AndAlso CType(s, ReturnStatementSyntax).Expression IsNot Nothing Then
                Return New CodeMethodReturnStatement(VisitExpression(CType(s, ReturnStatementSyntax).Expression))
            End If
            Return New CodeSnippetStatement(s.ToString().Trim())
        End Function

        Private Function VisitExpression(ByVal e As ExpressionSyntax) As CodeExpression
            Select Case True
                Case TypeOf e Is ParenthesizedExpressionSyntax
                    Return VisitExpression(CType(e, ParenthesizedExpressionSyntax).Expression)
                Case TypeOf e Is LiteralExpressionSyntax
                    Return New CodePrimitiveExpression(CType(e, LiteralExpressionSyntax).Token.Value)
                Case e.IsKind(SyntaxKind.UnaryMinusExpression) AndAlso CType(e, UnaryExpressionSyntax).Operand.IsKind(SyntaxKind.NumericLiteralExpression)
                    Return New CodePrimitiveExpression(-CType(CType(e, UnaryExpressionSyntax).Operand, LiteralExpressionSyntax).Token.Value)
                Case TypeOf e Is MeExpressionSyntax
                    Return New CodeThisReferenceExpression()
                Case TypeOf e Is MyBaseExpressionSyntax
                    Return New CodeBaseReferenceExpression()
                Case TypeOf e Is IdentifierNameSyntax
                    Return New CodeVariableReferenceExpression(CType(e, IdentifierNameSyntax).Identifier.ValueText)
                Case TypeOf e Is MemberAccessExpressionSyntax AndAlso CType(e, MemberAccessExpressionSyntax).Expression IsNot Nothing
                    Dim access As MemberAccessExpressionSyntax = CType(e, MemberAccessExpressionSyntax)
                    If ParameterlessMethods.Contains(access.Name.Identifier.ValueText) Then Return VisitInvocation(SyntaxFactory.InvocationExpression(access))
                    Return New CodePropertyReferenceExpression(TargetOf(access.Expression), access.Name.Identifier.ValueText)
                Case TypeOf e Is InvocationExpressionSyntax
                    Return VisitInvocation(CType(e, InvocationExpressionSyntax))
                Case TypeOf e Is ObjectCreationExpressionSyntax
                    Dim creation As ObjectCreationExpressionSyntax = CType(e, ObjectCreationExpressionSyntax)
                    Return New CodeObjectCreateExpression(TypeOf_(creation.Type), Arguments(creation.ArgumentList))
                Case TypeOf e Is CastExpressionSyntax
                    Dim cast As CastExpressionSyntax = CType(e, CastExpressionSyntax)
                    Return New CodeCastExpression(TypeOf_(cast.Type), VisitExpression(cast.Expression))
                Case TypeOf e Is GetTypeExpressionSyntax
                    Return New CodeTypeOfExpression(TypeOf_(CType(e, GetTypeExpressionSyntax).Type))
                Case TypeOf e Is BinaryExpressionSyntax
                    Dim binary As BinaryExpressionSyntax = CType(e, BinaryExpressionSyntax)
                    Dim op As CodeBinaryOperatorType
                    If Operators.TryGetValue(binary.Kind(), op) Then
                        Return New CodeBinaryOperatorExpression(VisitExpression(binary.Left), op, VisitExpression(binary.Right))
                    End If
            End Select
            Return New CodeSnippetExpression(e.ToString().Trim())
        End Function

        Private Function VisitInvocation(ByVal invocation As InvocationExpressionSyntax) As CodeExpression
            Dim target As CodeExpression = Nothing
            Dim name As String
            If TypeOf invocation.Expression Is MemberAccessExpressionSyntax AndAlso CType(invocation.Expression, MemberAccessExpressionSyntax).Expression IsNot Nothing Then
                Dim access As MemberAccessExpressionSyntax = CType(invocation.Expression, MemberAccessExpressionSyntax)
                target = TargetOf(access.Expression)
                name = access.Name.Identifier.ValueText
                Dim generic As GenericNameSyntax = TryCast(access.Name, GenericNameSyntax)
                If generic IsNot Nothing Then
                    Return New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(target, name, generic.TypeArgumentList.Arguments.Select(AddressOf TypeOf_).ToArray()), Arguments(invocation.ArgumentList))
                End If
            ElseIf TypeOf invocation.Expression Is IdentifierNameSyntax Then
                name = CType(invocation.Expression, IdentifierNameSyntax).Identifier.ValueText
            Else
                Return New CodeSnippetExpression(invocation.ToString().Trim())
            End If
            Return New CodeMethodInvokeExpression(New CodeMethodReferenceExpression(target, name), Arguments(invocation.ArgumentList))
        End Function

        ''' <summary>
        ''' What a member is reached on: a chain of names such as My.Computer.FileSystem or
        ''' System.Console is a type; the project's Variables module, and anything else, an expression.
        ''' </summary>
        Private Function TargetOf(ByVal e As ExpressionSyntax) As CodeExpression
            Dim names As New List(Of String)
            Dim part As ExpressionSyntax = e
            While TypeOf part Is MemberAccessExpressionSyntax AndAlso CType(part, MemberAccessExpressionSyntax).Expression IsNot Nothing
                names.Insert(0, CType(part, MemberAccessExpressionSyntax).Name.Identifier.ValueText)
                part = CType(part, MemberAccessExpressionSyntax).Expression
            End While
            If names.Count > 0 AndAlso TypeOf part Is IdentifierNameSyntax Then
                Dim root As String = CType(part, IdentifierNameSyntax).Identifier.ValueText
                If Not String.Equals(root, "Variables", StringComparison.OrdinalIgnoreCase) Then
                    Return New CodeTypeReferenceExpression(root & "." & String.Join(".", names))
                End If
            End If
            Return VisitExpression(e)
        End Function

        Private Function Arguments(ByVal list As ArgumentListSyntax) As CodeExpression()
            If list Is Nothing Then Return New CodeExpression() {}
            Return list.Arguments.Select(Function(a) If(a.IsOmitted, CType(New CodeSnippetExpression(""), CodeExpression), VisitExpression(a.GetExpression()))).ToArray()
        End Function

        Private Shared Function TypeOf_(ByVal type As TypeSyntax) As CodeTypeReference
            Return New CodeTypeReference(type.ToString().Trim())
        End Function

        ''' <summary>Members that VB code names without parentheses and that are calls all the same.</summary>
        Private Shared ReadOnly ParameterlessMethods As New HashSet(Of String) From {"GetType", "ToString", "GetHashCode"}

        Private Shared ReadOnly Operators As New Dictionary(Of SyntaxKind, CodeBinaryOperatorType) From {
            {SyntaxKind.AddExpression, CodeBinaryOperatorType.Add},
            {SyntaxKind.SubtractExpression, CodeBinaryOperatorType.Subtract},
            {SyntaxKind.MultiplyExpression, CodeBinaryOperatorType.Multiply},
            {SyntaxKind.DivideExpression, CodeBinaryOperatorType.Divide},
            {SyntaxKind.ModuloExpression, CodeBinaryOperatorType.Modulus},
            {SyntaxKind.EqualsExpression, CodeBinaryOperatorType.ValueEquality},
            {SyntaxKind.NotEqualsExpression, CodeBinaryOperatorType.IdentityInequality},
            {SyntaxKind.LessThanExpression, CodeBinaryOperatorType.LessThan},
            {SyntaxKind.LessThanOrEqualExpression, CodeBinaryOperatorType.LessThanOrEqual},
            {SyntaxKind.GreaterThanExpression, CodeBinaryOperatorType.GreaterThan},
            {SyntaxKind.GreaterThanOrEqualExpression, CodeBinaryOperatorType.GreaterThanOrEqual},
            {SyntaxKind.AndAlsoExpression, CodeBinaryOperatorType.BooleanAnd},
            {SyntaxKind.OrElseExpression, CodeBinaryOperatorType.BooleanOr},
            {SyntaxKind.AndExpression, CodeBinaryOperatorType.BitwiseAnd},
            {SyntaxKind.OrExpression, CodeBinaryOperatorType.BitwiseOr},
            {SyntaxKind.IsExpression, CodeBinaryOperatorType.IdentityEquality}}
    End Class
End Namespace
