' Stand-in for ADODB on PostgreSQL: rewrites the T-SQL the program sends into PostgreSQL statements.
' Each batch is parsed with ScriptDom, split into its statements, and the forms PostgreSQL reads
' otherwise are changed on the parsed tokens; the rest of the text goes through as written.
Imports System.IO
Imports System.Text
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Namespace ADODB

    Friend Class SqlRewriter
        Inherits TSqlFragmentVisitor

        Private Toks As IList(Of TSqlParserToken)
        Private ReadOnly Rep As New Dictionary(Of Integer, String)    ' token index -> new text
        Private ReadOnly After As New Dictionary(Of Integer, String)  ' token index -> text added after it
        Private ReadOnly Later As New List(Of Action)                 ' edits that need their inner edits first

        ''' Turns the "?" markers outside quotes into @p1, @p2, ... (bound by position).
        Public Shared Function NameMarkers(ByVal sql As String) As String
            Dim sb As New StringBuilder()
            Dim inQuote As Boolean = False
            Dim n As Integer = 0
            For Each ch As Char In sql
                If ch = "'"c Then inQuote = Not inQuote
                If ch = "?"c AndAlso Not inQuote Then
                    n += 1
                    sb.Append("@p" & n)
                Else
                    sb.Append(ch)
                End If
            Next
            Return sb.ToString()
        End Function

        ''' The PostgreSQL statements of one T-SQL batch. A batch ScriptDom can't read goes through as it is.
        Public Shared Function Translate(ByVal sql As String) As List(Of String)
            Dim errors As IList(Of ParseError) = Nothing
            Dim script As TSqlScript = DirectCast(New TSql160Parser(True).Parse(New StringReader(sql), errors), TSqlScript)
            If errors.Count > 0 Then Return New List(Of String) From {sql}
            Dim r As New SqlRewriter With {.Toks = script.ScriptTokenStream}
            For i As Integer = 0 To r.Toks.Count - 1
                r.TokenEdit(i)
            Next
            script.Accept(r)
            For i As Integer = r.Later.Count - 1 To 0 Step -1
                r.Later(i)()
            Next
            Dim result As New List(Of String)
            For Each b As TSqlBatch In script.Batches
                For Each st As TSqlStatement In b.Statements
                    Dim s As String = r.Statement(st).Trim().TrimEnd(";"c)
                    If s <> "" Then result.Add(s)
                Next
            Next
            Return result
        End Function

        ' N'x' -> 'x'; dbo.name -> name (search_path finds the dbo schema).
        Private Sub TokenEdit(ByVal i As Integer)
            Dim t As TSqlParserToken = Toks(i)
            Select Case t.TokenType
                Case TSqlTokenType.UnicodeStringLiteral
                    Rep(i) = t.Text.Substring(1)
                Case TSqlTokenType.Identifier
                    If t.Text.Equals("dbo", StringComparison.OrdinalIgnoreCase) AndAlso i + 1 < Toks.Count AndAlso Toks(i + 1).TokenType = TSqlTokenType.Dot Then
                        Rep(i) = ""
                        Rep(i + 1) = ""
                    End If
            End Select
        End Sub

        Private Function Text(ByVal first As Integer, ByVal last As Integer) As String
            Dim sb As New StringBuilder()
            For i As Integer = first To last
                sb.Append(If(Rep.ContainsKey(i), Rep(i), Toks(i).Text))
                If After.ContainsKey(i) Then sb.Append(After(i))
            Next
            Return sb.ToString()
        End Function

        Private Function Text(ByVal f As TSqlFragment) As String
            Return Text(f.FirstTokenIndex, f.LastTokenIndex)
        End Function

        Private Sub Replace(ByVal f As TSqlFragment, ByVal s As String)
            For i As Integer = f.FirstTokenIndex To f.LastTokenIndex
                Rep(i) = ""
                If i < f.LastTokenIndex Then After.Remove(i)
            Next
            Rep(f.FirstTokenIndex) = s
        End Sub

        ' SELECT TOP n ... -> SELECT ... LIMIT n
        Public Overrides Sub Visit(ByVal node As QuerySpecification)
            Dim top As TopRowFilter = node.TopRowFilter
            If top Is Nothing Then Return
            Later.Add(Sub()
                          Dim n As String = Text(top.Expression)
                          Replace(top, " ")
                          After(node.LastTokenIndex) = If(After.ContainsKey(node.LastTokenIndex), After(node.LastTokenIndex), "") & " LIMIT " & n
                      End Sub)
        End Sub

        ' SQL Server sorts NULLs below every value, PostgreSQL above.
        Public Overrides Sub Visit(ByVal node As ExpressionWithSortOrder)
            After(node.LastTokenIndex) = If(node.SortOrder = SortOrder.Descending, " NULLS LAST", " NULLS FIRST")
        End Sub

        ' isnull(a, b) -> coalesce(a, b); the other built-ins come from sqlserver.sql.
        Public Overrides Sub Visit(ByVal node As FunctionCall)
            If node.FunctionName.Value.Equals("isnull", StringComparison.OrdinalIgnoreCase) Then Rep(node.FunctionName.FirstTokenIndex) = "coalesce"
        End Sub

        ' convert(type, x [, style]) -> CAST(x AS pgtype). The program converts only to datetime, with
        ' style 102, an ISO form that PostgreSQL reads without one.
        Public Overrides Sub Visit(ByVal node As ConvertCall)
            Later.Add(Sub() Replace(node, "CAST(" & Text(node.Parameter) & " AS " & PgType(node.DataType) & ")"))
        End Sub

        Private Function PgType(ByVal t As DataTypeReference) As String
            Dim s As SqlDataTypeReference = TryCast(t, SqlDataTypeReference)
            If s IsNot Nothing AndAlso s.SqlDataTypeOption = SqlDataTypeOption.DateTime Then Return "timestamp"
            Return Text(t)
        End Function

        ' SQL Server compares a text column with a number by converting; quoting the number lets
        ' PostgreSQL give it the type of the other side (Depart_id<>00, grp_id=01, amt>0).
        Public Overrides Sub Visit(ByVal node As BooleanComparisonExpression)
            QuoteNumber(node.FirstExpression)
            QuoteNumber(node.SecondExpression)
        End Sub

        Public Overrides Sub Visit(ByVal node As InPredicate)
            For Each v As ScalarExpression In node.Values
                QuoteNumber(v)
            Next
        End Sub

        Private Sub QuoteNumber(ByVal e As ScalarExpression)
            If TypeOf e Is IntegerLiteral Then Rep(e.FirstTokenIndex) = "'" & Toks(e.FirstTokenIndex).Text & "'"
        End Sub

        ' LIKE ignores case, as under SQL Server's usual collation.
        Public Overrides Sub Visit(ByVal node As LikePredicate)
            Dim i As Integer = node.FirstExpression.LastTokenIndex
            Do
                i += 1
            Loop Until Toks(i).TokenType = TSqlTokenType.Like
            Rep(i) = "ILIKE"
        End Sub

        Private Function Statement(ByVal st As TSqlStatement) As String
            If TypeOf st Is UpdateStatement Then
                Dim u As UpdateSpecification = DirectCast(st, UpdateStatement).UpdateSpecification
                Dim sets As New List(Of String)
                For Each c As SetClause In u.SetClauses
                    Dim a As AssignmentSetClause = TryCast(c, AssignmentSetClause)
                    If a IsNot Nothing AndAlso a.Column IsNot Nothing Then
                        ' SET t.col = ... -> SET col = ...
                        Dim ids As IList(Of Identifier) = a.Column.MultiPartIdentifier.Identifiers
                        sets.Add(Text(ids(ids.Count - 1)) & " = " & Text(a.NewValue))
                    Else
                        sets.Add(Text(c))
                    End If
                Next
                Return Compose("UPDATE ", u.Target, " SET " & String.Join(", ", sets), u.FromClause, " FROM ", u.WhereClause)
            End If
            If TypeOf st Is DeleteStatement Then
                Dim d As DeleteSpecification = DirectCast(st, DeleteStatement).DeleteSpecification
                Return Compose("DELETE FROM ", d.Target, "", d.FromClause, " USING ", d.WhereClause)
            End If
            Return Text(st)
        End Function

        ' UPDATE/DELETE t ... FROM t [alias] JOIN u ON c, v WHERE w -> PostgreSQL's form: the target
        ' (with its alias) is named once, the other tables follow FROM/USING, the ON conditions join WHERE.
        Private Function Compose(ByVal head As String, ByVal target As TableReference, ByVal sets As String, ByVal from As FromClause, ByVal fromWord As String, ByVal where As WhereClause) As String
            Dim tgt As String = Text(target)
            Dim items As New List(Of TableReference)
            Dim conds As New List(Of String)
            If from IsNot Nothing Then
                For Each t As TableReference In from.TableReferences
                    Flatten(t, items, conds)
                Next
                Dim name As String = DirectCast(target, NamedTableReference).SchemaObject.BaseIdentifier.Value
                Dim found As TableReference = items.Find(Function(t) Named(t, name, True))
                If found Is Nothing Then found = items.Find(Function(t) Named(t, name, False))
                If found IsNot Nothing Then
                    tgt = Text(found)
                    items.Remove(found)
                End If
            End If
            If where IsNot Nothing Then conds.Add("(" & Text(where.SearchCondition) & ")")
            Dim s As String = head & tgt & sets
            If items.Count > 0 Then s &= fromWord & String.Join(", ", items.ConvertAll(Function(t) Text(t)))
            If conds.Count > 0 Then s &= " WHERE " & String.Join(" AND ", conds)
            Return s
        End Function

        Private Sub Flatten(ByVal t As TableReference, ByVal items As List(Of TableReference), ByVal conds As List(Of String))
            Dim q As QualifiedJoin = TryCast(t, QualifiedJoin)
            Dim u As UnqualifiedJoin = TryCast(t, UnqualifiedJoin)
            If q IsNot Nothing AndAlso q.QualifiedJoinType = QualifiedJoinType.Inner Then
                Flatten(q.FirstTableReference, items, conds)
                Flatten(q.SecondTableReference, items, conds)
                conds.Add("(" & Text(q.SearchCondition) & ")")
            ElseIf u IsNot Nothing AndAlso u.UnqualifiedJoinType = UnqualifiedJoinType.CrossJoin Then
                Flatten(u.FirstTableReference, items, conds)
                Flatten(u.SecondTableReference, items, conds)
            Else
                items.Add(t)
            End If
        End Sub

        Private Shared Function Named(ByVal t As TableReference, ByVal name As String, ByVal byAlias As Boolean) As Boolean
            Dim n As NamedTableReference = TryCast(t, NamedTableReference)
            If n Is Nothing Then Return False
            Dim id As Identifier = If(byAlias, n.Alias, n.SchemaObject.BaseIdentifier)
            Return id IsNot Nothing AndAlso id.Value.Equals(name, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

End Namespace
