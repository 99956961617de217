' Stand-in for System.Data.Services.Client.DataServiceQuery as the parts use it on table storage: a LINQ query over
' the entities of one table. When it runs, equality conditions on PartitionKey and RowKey in its Where clauses go to
' the server as the table query's filter (WindowsAzure.Storage 9.3.3); the whole query is then evaluated on the rows
' that came back, so every other condition, ordering and projection gives the same results as on the server.
Imports System.Linq.Expressions
Imports System.Reflection
Imports Microsoft.WindowsAzure.StorageClient
Imports AzTable = Microsoft.WindowsAzure.Storage.Table
Imports Expr = System.Linq.Expressions.Expression

Namespace System.Data.Services.Client

    ''' <summary>A query of a data services context.</summary>
    Public MustInherit Class DataServiceQuery
        Friend Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' ToString is not overridden here, so it gives the type name, where the library's
    ''' DataServiceQuery gives the request URI of the query.
    ''' </summary>
    Public Class DataServiceQuery(Of TElement)
        Inherits DataServiceQuery
        Implements IOrderedQueryable(Of TElement)

        Private ReadOnly m_Provider As TableQueryProvider
        Private ReadOnly m_Expression As Expr

        ''' <summary>A query over the provider's table (no expression), or the given LINQ expression over it.</summary>
        Friend Sub New(provider As TableQueryProvider, expression As Expr)
            m_Provider = provider
            m_Expression = If(expression, Expr.Constant(Me))
        End Sub

        ''' <summary>Table rows have no linked entities to expand: the same query.</summary>
        Public Function Expand(path As String) As DataServiceQuery(Of TElement)
            ' The path is dropped: the library returns a new query that adds the path to the
            ' request as an $expand option, while this copy keeps the same provider and
            ' expression.
            Return New DataServiceQuery(Of TElement)(m_Provider, m_Expression)
        End Function

        Public Function Execute() As IEnumerable(Of TElement)
            ' The library sends the request and returns a QueryOperationResponse(Of TElement) that
            ' carries the response headers and any continuation token; here the result is a plain
            ' in-memory query, so a cast to QueryOperationResponse does not succeed and no
            ' continuation is ever offered.
            Return m_Provider.RunSequence(Of TElement)(m_Expression)
        End Function

        Private ReadOnly Property ElementType As Type Implements IQueryable.ElementType
            Get
                Return GetType(TElement)
            End Get
        End Property

        Private ReadOnly Property Expression As Expr Implements IQueryable.Expression
            Get
                Return m_Expression
            End Get
        End Property

        Private ReadOnly Property Provider As IQueryProvider Implements IQueryable.Provider
            Get
                Return m_Provider
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of TElement) Implements IEnumerable(Of TElement).GetEnumerator
            Return Execute().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>Runs the LINQ queries over one table of a context.</summary>
    Friend NotInheritable Class TableQueryProvider
        Implements IQueryProvider

        Private ReadOnly m_Context As DataServiceContext
        Private ReadOnly m_Table As String
        Private ReadOnly m_EntityType As Type

        Friend Sub New(context As DataServiceContext, table As String, entityType As Type)
            m_Context = context
            m_Table = table
            m_EntityType = entityType
        End Sub

        Public Function CreateQuery(Of TElement)(expression As Expr) As IQueryable(Of TElement) Implements IQueryProvider.CreateQuery
            Return New DataServiceQuery(Of TElement)(Me, expression)
        End Function

        Public Function CreateQuery(expression As Expr) As IQueryable Implements IQueryProvider.CreateQuery
            Dim queryType As Type = GetType(DataServiceQuery(Of )).MakeGenericType(ElementTypeOf(expression.Type))
            Return CType(Activator.CreateInstance(queryType, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Object() {Me, expression}, Nothing), IQueryable)
        End Function

        Public Function Execute(Of TResult)(expression As Expr) As TResult Implements IQueryProvider.Execute
            Dim local As IQueryable = ReadTable(expression)
            Return local.Provider.Execute(Of TResult)(ToLocal(expression, local))
        End Function

        Public Function Execute(expression As Expr) As Object Implements IQueryProvider.Execute
            Dim local As IQueryable = ReadTable(expression)
            Return local.Provider.Execute(ToLocal(expression, local))
        End Function

        Friend Function RunSequence(Of TElement)(expression As Expr) As IEnumerable(Of TElement)
            Dim local As IQueryable = ReadTable(expression)
            Return local.Provider.CreateQuery(Of TElement)(ToLocal(expression, local))
        End Function

        ''' <summary>The rows the query needs, read from the server into an in-memory query.</summary>
        Private Function ReadTable(expression As Expr) As IQueryable
            Dim rows As IList = m_Context.ReadRows(m_Table, m_EntityType, ServerFilter(expression))
            Return CType(Activator.CreateInstance(GetType(EnumerableQuery(Of )).MakeGenericType(m_EntityType), New Object() {rows}), IQueryable)
        End Function

        ''' <summary>The query with the in-memory rows in place of the table.</summary>
        Private Function ToLocal(expression As Expr, local As IQueryable) As Expr
            Return New RootReplacer(Expr.Constant(local, GetType(IQueryable(Of )).MakeGenericType(m_EntityType))).Visit(expression)
        End Function

        Private NotInheritable Class RootReplacer
            Inherits ExpressionVisitor
            Private ReadOnly m_Local As Expr

            Public Sub New(local As Expr)
                m_Local = local
            End Sub

            Protected Overrides Function VisitConstant(node As ConstantExpression) As Expr
                If TypeOf node.Value Is DataServiceQuery Then Return m_Local
                Return node
            End Function
        End Class

        ''' <summary>
        ''' The table filter for the key equalities of the Where clauses (and First/Single/Any/Count predicates) that apply
        ''' straight to the table: those under no Select, Take or Skip.
        ''' </summary>
        Private Shared Function ServerFilter(expression As Expr) As String
            Dim predicates As New List(Of LambdaExpression)
            Dim e As Expr = expression
            Do While TypeOf e Is MethodCallExpression
                Dim c As MethodCallExpression = CType(e, MethodCallExpression)
                If c.Method.DeclaringType IsNot GetType(Queryable) OrElse c.Arguments.Count = 0 Then Exit Do
                Select Case c.Method.Name
                    Case "Where", "First", "FirstOrDefault", "Single", "SingleOrDefault", "Any", "Count", "LongCount"
                        If c.Arguments.Count = 2 Then
                            Dim lambda As LambdaExpression = StripQuotes(c.Arguments(1))
                            If lambda IsNot Nothing AndAlso lambda.Parameters.Count = 1 Then predicates.Add(lambda)
                        End If
                    Case "OrderBy", "OrderByDescending", "ThenBy", "ThenByDescending"
                    Case Else
                        ' The library throws NotSupportedException when the query runs if it holds
                        ' a method it cannot turn into a request (GroupBy or Last, for example);
                        ' the stub accepts such a method and evaluates it over the rows in memory.
                        predicates.Clear()
                End Select
                e = c.Arguments(0)
            Loop
            If Not (TypeOf e Is ConstantExpression AndAlso TypeOf CType(e, ConstantExpression).Value Is DataServiceQuery) Then Return ""

            Dim partitionKey As String = Nothing
            Dim rowKey As String = Nothing
            For Each lambda As LambdaExpression In predicates
                For Each condition As Expr In Conjuncts(lambda.Body)
                    Dim column As String = Nothing
                    Dim value As String = Nothing
                    If KeyEquality(condition, lambda.Parameters(0), column, value) Then
                        If column = "PartitionKey" AndAlso partitionKey Is Nothing Then partitionKey = value
                        If column = "RowKey" AndAlso rowKey Is Nothing Then rowKey = value
                    End If
                Next
            Next
            Dim filter As String = ""
            If partitionKey IsNot Nothing Then filter = AzTable.TableQuery.GenerateFilterCondition("PartitionKey", AzTable.QueryComparisons.Equal, partitionKey)
            If rowKey IsNot Nothing Then
                Dim rowFilter As String = AzTable.TableQuery.GenerateFilterCondition("RowKey", AzTable.QueryComparisons.Equal, rowKey)
                filter = If(filter = "", rowFilter, AzTable.TableQuery.CombineFilters(filter, AzTable.TableOperators.And, rowFilter))
            End If
            Return filter
        End Function

        Private Shared Function StripQuotes(e As Expr) As LambdaExpression
            Do While e.NodeType = ExpressionType.Quote
                e = CType(e, UnaryExpression).Operand
            Loop
            Return TryCast(e, LambdaExpression)
        End Function

        Private Shared Iterator Function Conjuncts(e As Expr) As IEnumerable(Of Expr)
            If e.NodeType = ExpressionType.AndAlso OrElse (e.NodeType = ExpressionType.And AndAlso e.Type Is GetType(Boolean)) Then
                Dim b As BinaryExpression = CType(e, BinaryExpression)
                For Each c As Expr In Conjuncts(b.Left)
                    Yield c
                Next
                For Each c As Expr In Conjuncts(b.Right)
                    Yield c
                Next
            Else
                Yield e
            End If
        End Function

        ''' <summary>
        ''' Recognises "entity.PartitionKey = value" and "entity.RowKey = value" with a value that does not depend on the
        ''' entity, in the forms Visual Basic (a binary CompareString = 0) and C# (==, String.Equals) give them.
        ''' </summary>
        Private Shared Function KeyEquality(condition As Expr, entity As ParameterExpression, ByRef column As String, ByRef value As String) As Boolean
            Dim a As Expr = Nothing, b As Expr = Nothing
            If condition.NodeType = ExpressionType.Equal Then
                Dim eq As BinaryExpression = CType(condition, BinaryExpression)
                Dim compare As MethodCallExpression = TryCast(eq.Left, MethodCallExpression)
                Dim zero As ConstantExpression = TryCast(eq.Right, ConstantExpression)
                If compare Is Nothing Then
                    compare = TryCast(eq.Right, MethodCallExpression)
                    zero = TryCast(eq.Left, ConstantExpression)
                End If
                If compare IsNot Nothing AndAlso zero IsNot Nothing AndAlso compare.Method.Name = "CompareString" AndAlso compare.Arguments.Count = 3 Then
                    Dim textCompare As ConstantExpression = TryCast(compare.Arguments(2), ConstantExpression)
                    If Not Equals(zero.Value, 0) OrElse textCompare Is Nothing OrElse Not Equals(textCompare.Value, False) Then Return False
                    a = compare.Arguments(0) : b = compare.Arguments(1)
                ElseIf eq.Left.Type Is GetType(String) AndAlso eq.Right.Type Is GetType(String) Then
                    a = eq.Left : b = eq.Right
                End If
            ElseIf condition.NodeType = ExpressionType.Call Then
                Dim c As MethodCallExpression = CType(condition, MethodCallExpression)
                If c.Method.Name = "Equals" AndAlso c.Method.DeclaringType Is GetType(String) Then
                    If c.Object Is Nothing AndAlso c.Arguments.Count = 2 Then
                        a = c.Arguments(0) : b = c.Arguments(1)
                    ElseIf c.Object IsNot Nothing AndAlso c.Arguments.Count = 1 Then
                        a = c.Object : b = c.Arguments(0)
                    End If
                End If
            End If
            If a Is Nothing Then Return False
            column = KeyColumn(a, entity)
            Dim other As Expr = b
            If column Is Nothing Then
                column = KeyColumn(b, entity)
                other = a
            End If
            If column Is Nothing OrElse UsesParameter(other, entity) Then Return False
            value = TryCast(Expr.Lambda(Of Func(Of Object))(Expr.Convert(other, GetType(Object))).Compile()(), String)
            Return value IsNot Nothing
        End Function

        Private Shared Function KeyColumn(e As Expr, entity As ParameterExpression) As String
            Do While e.NodeType = ExpressionType.Convert
                e = CType(e, UnaryExpression).Operand
            Loop
            Dim m As MemberExpression = TryCast(e, MemberExpression)
            If m Is Nothing OrElse m.Expression IsNot entity Then Return Nothing
            If m.Member.Name = "PartitionKey" OrElse m.Member.Name = "RowKey" Then Return m.Member.Name
            Return Nothing
        End Function

        Private Shared Function UsesParameter(e As Expr, parameter As ParameterExpression) As Boolean
            Dim finder As New ParameterFinder(parameter)
            finder.Visit(e)
            Return finder.Found
        End Function

        Private NotInheritable Class ParameterFinder
            Inherits ExpressionVisitor
            Private ReadOnly m_Parameter As ParameterExpression
            Public Found As Boolean

            Public Sub New(parameter As ParameterExpression)
                m_Parameter = parameter
            End Sub

            Protected Overrides Function VisitParameter(node As ParameterExpression) As Expr
                If node Is m_Parameter Then Found = True
                Return node
            End Function
        End Class

        Private Shared Function ElementTypeOf(sequenceType As Type) As Type
            For Each i As Type In If(sequenceType.IsInterface, {sequenceType}.Concat(sequenceType.GetInterfaces()), sequenceType.GetInterfaces())
                If i.IsGenericType AndAlso i.GetGenericTypeDefinition() Is GetType(IEnumerable(Of )) Then Return i.GetGenericArguments()(0)
            Next
            Return sequenceType
        End Function
    End Class

End Namespace
