' Stand-in for ADODB (ADO) on PostgreSQL: Connection, Recordset, Command and Field hand on to Npgsql.
' The T-SQL the program sends is rewritten for PostgreSQL by SqlRewriter.vb; sqlserver.sql adds the
' SQL Server built-ins PostgreSQL lacks. Recordsets are client-side: all rows are read at once.
Imports System.Data
Imports Microsoft.VisualBasic.CompilerServices
Imports Npgsql

Namespace ADODB

    Public Enum DataTypeEnum
        adVarChar = 200
        adVarWChar = 202
        adVarBinary = 204
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Enum CommandTypeEnum
        adCmdText = 1
    End Enum

    Public Class Connection
        Private Db As NpgsqlConnection
        Private Tx As NpgsqlTransaction

        ''' 1 when open, 0 when closed (ObjectStateEnum).
        Public ReadOnly Property State As Integer
            Get
                Return If(Db IsNot Nothing AndAlso Db.State = ConnectionState.Open, 1, 0)
            End Get
        End Property

        ''' Takes an ADO/OLE DB string (Data Source, Initial Catalog, User ID, Password) and opens it through Npgsql.
        Public Sub Open(ByVal ConnectionString As String)
            Dim ado As New Common.DbConnectionStringBuilder()
            ado.ConnectionString = ConnectionString
            Dim pg As New NpgsqlConnectionStringBuilder()
            For Each key As String In ado.Keys
                Dim v As String = CStr(ado(key))
                ' Only these four keys are read; Provider and any other key are ignored, whereas
                ' ADO uses Provider to choose the OLE DB driver.
                Select Case key.ToLowerInvariant()
                    Case "data source"
                        Dim hp() As String = v.Split(","c)
                        pg.Host = hp(0).Trim()
                        If hp.Length > 1 Then pg.Port = CInt(hp(1))
                    Case "initial catalog" : pg.Database = v
                    Case "user id" : pg.Username = v
                    Case "password" : pg.Password = v
                End Select
            Next
            Db = New NpgsqlConnection(pg.ConnectionString)
            Db.Open()
            ' Dates the program writes as text are read as SQL Server (us_english) reads them.
            Using c As New NpgsqlCommand("SET DateStyle = 'ISO, MDY'; SET search_path = dbo, public", Db)
                c.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If Db IsNot Nothing Then Db.Close()
            ' Closing a connection that is already closed does nothing here; ADO raises an error
            ' for that.
            Db = Nothing
            Tx = Nothing
        End Sub

        ''' The rows of the batch's first row-returning statement; a closed Recordset when there are none.
        ''' RecordsAffected gets the count of rows that the batch's statements changed.
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing) As Recordset
            Dim rs As New Recordset()
            RecordsAffected = Run(CommandText, Nothing, rs)
            Return rs
        End Function

        Public Function BeginTrans() As Integer
            Tx = Db.BeginTransaction()
            ' Always returns 1; ADO returns the nesting level of the new transaction.
            Return 1
        End Function

        Public Sub CommitTrans()
            Tx.Commit()
            Tx = Nothing
        End Sub

        Public Sub RollbackTrans()
            Tx.Rollback()
            Tx = Nothing
        End Sub

        Private Shared ReadOnly YearAlone As New Text.RegularExpressions.Regex("type timestamp[^""]*""(\d{4})""$")

        ''' Runs each statement of the rewritten batch; the first one that returns rows fills rs.
        ''' Returns the count of rows that the statements changed.
        Friend Function Run(ByVal sql As String, ByVal params As List(Of Parameter), ByVal rs As Recordset) As Integer
            Dim n As Integer = 0
            rs.Clear()
            If params IsNot Nothing AndAlso params.Count > 0 Then sql = SqlRewriter.NameMarkers(sql)
            For Each stmt As String In SqlRewriter.Translate(sql)
                Try
                    Try
                        n += RunOne(stmt, params, rs)
                    Catch ex As PostgresException When ex.SqlState = PostgresErrorCodes.InvalidDatetimeFormat AndAlso YearAlone.IsMatch(ex.MessageText)
                        ' SQL Server reads a date given as a year alone as its 1 January (date_work = '2025'). Only the
                        ' server knows that the text meets a date (acc_code = '1191' stays a text), so it is mended once refused.
                        Savepoint("ROLLBACK TO")
                        Dim y As String = YearAlone.Match(ex.MessageText).Groups(1).Value
                        stmt = stmt.Replace("'" & y & "'", "'" & y & "-01-01'")
                        n += RunOne(stmt, params, rs)
                    End Try
                Catch ex As NpgsqlException
                    Throw New Exception(ex.Message & vbCrLf & "SQL: " & stmt, ex)
                End Try
            Next
            Return n
        End Function

        Private Shared ReadOnly EmptyInteger As New Text.RegularExpressions.Regex("type (smallint|integer|bigint): """"$")

        ''' Inside a transaction a refused statement aborts it: each statement runs after a savepoint, so that a
        ''' statement mended once refused can run again.
        Private Sub Savepoint(ByVal verb As String)
            If Tx Is Nothing Then Return
            Using c As New NpgsqlCommand(verb & " SAVEPOINT adodb_stmt", Db, Tx)
                c.ExecuteNonQuery()
            End Using
        End Sub

        Private Function RunOne(ByVal stmt As String, ByVal params As List(Of Parameter), ByVal rs As Recordset) As Integer
            Try
                Savepoint("")
                Using c As New NpgsqlCommand(stmt, Db, Tx)
                    If params IsNot Nothing Then
                        For i As Integer = 0 To params.Count - 1
                            Dim v As Object = If(params(i).Value, DBNull.Value)
                            Dim p As New NpgsqlParameter("p" & (i + 1), v)
                            ' Strings go as untyped text: the server converts them to the column's type, as SQL Server does.
                            If TypeOf v Is String Then p.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Unknown
                            c.Parameters.Add(p)
                        Next
                    End If
                    Using r As NpgsqlDataReader = c.ExecuteReader()
                        Dim rows As Boolean = r.FieldCount > 0
                        If rows AndAlso rs.State = 0 Then rs.Load(r)
                        r.Close()
                        Dim n As Integer = If(rows, 0, Math.Max(r.RecordsAffected, 0))
                        Savepoint("RELEASE")
                        Return n
                    End Using
                End Using
            Catch ex As PostgresException When ex.SqlState = PostgresErrorCodes.InvalidTextRepresentation AndAlso EmptyInteger.IsMatch(ex.MessageText) AndAlso ex.Position > 0 AndAlso Mid(stmt, ex.Position, 2) = "''"
                ' SQL Server reads '' as 0 where an integer is wanted (List_id = ''); PostgreSQL refuses it and
                ' points at the literal, which becomes 0 before the statement runs again.
                Savepoint("ROLLBACK TO")
                Return RunOne(stmt.Remove(ex.Position - 1, 2).Insert(ex.Position - 1, "0"), params, rs)
            End Try
        End Function
    End Class

    Public Class Recordset
        Private ReadOnly Rows As New List(Of Object())
        Private Names() As String = {}
        Private Pos As Integer
        Private Opened As Boolean
        Private FieldList As Fields

        ''' Runs Source on the connection and loads every row into this same object, dropping what it held.
        Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection)
            ' Opening a recordset that is already open refills it, since Run clears it first; ADO
            ' raises an error unless it is closed first. Cursor and lock arguments are not taken.
            ActiveConnection.Run(Source, Nothing, Me)
        End Sub

        Friend Sub Clear()
            Rows.Clear()
            Names = New String() {}
            FieldList = Nothing
            Opened = False
            Pos = 0
        End Sub

        Friend Sub Load(ByVal r As NpgsqlDataReader)
            ReDim Names(r.FieldCount - 1)
            For i As Integer = 0 To r.FieldCount - 1
                Names(i) = r.GetName(i)
            Next
            Do While r.Read()
                Dim row(r.FieldCount - 1) As Object
                r.GetValues(row)
                Rows.Add(row)
            Loop
            Opened = True
            Pos = 0
        End Sub

        Public Sub Close()
            ' Closing a closed recordset does nothing here, where ADO raises an error.
            Clear()
        End Sub

        ''' 1 when open, 0 when closed (ObjectStateEnum).
        Public ReadOnly Property State As Integer
            Get
                Return If(Opened, 1, 0)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                ' This is the count of loaded rows however the recordset was opened; ADO gives -1
                ' for the default forward-only cursor.
                Return Rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return Pos >= Rows.Count
            End Get
        End Property

        ''' 1-based number of the current row.
        Public Property AbsolutePosition As Integer
            Get
                Return Pos + 1
            End Get
            Set(ByVal value As Integer)
                Pos = value - 1
            End Set
        End Property

        Public Sub MoveFirst()
            Pos = 0
        End Sub

        Public Sub MoveNext()
            Move(1)
        End Sub

        Public Sub Move(ByVal NumRecords As Integer)
            ' The position stops one before the first row or at the count instead of failing; ADO
            ' raises an error for MoveNext when EOF is already True.
            Pos = Math.Max(-1, Math.Min(Rows.Count, Pos + NumRecords))
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                If FieldList Is Nothing Then
                    Dim list As New List(Of Field)
                    For i As Integer = 0 To Names.Length - 1
                        list.Add(New Field(Me, i, Names(i)))
                    Next
                    FieldList = New Fields(list)
                End If
                Return FieldList
            End Get
        End Property

        ''' rs("name"), rs(0) and rs!name give the Field; used as a value, a Field acts as its Value.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return Fields(Index)
            End Get
        End Property

        Friend Function CurrentValue(ByVal col As Integer) As Object
            If Pos < 0 OrElse Pos >= Rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return Rows(Pos)(col)
        End Function
    End Class

    ''' The name the interop assembly gives the creatable Recordset.
    Public Class RecordsetClass
        Inherits Recordset
    End Class

    Public Class Fields
        Private ReadOnly List As List(Of Field)

        Friend Sub New(ByVal list As List(Of Field))
            Me.List = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' By position or by name; names are matched without regard to case.
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                If TypeOf Index Is String Then
                    For Each f As Field In List
                        If String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return f
                    Next
                    Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & CStr(Index))
                End If
                Return List(CInt(Index))
            End Get
        End Property
    End Class

    ''' A column of the current row. Used as a value (Trim(rs!x), CDate(rs!x), rs!x = "a") it acts as its Value.
    Public Class Field
        Implements IConvertible
        Private ReadOnly Owner As Recordset
        Private ReadOnly Col As Integer
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal owner As Recordset, ByVal col As Integer, ByVal name As String)
            Me.Owner = owner
            Me.Col = col
            Me.Name = name
        End Sub

        Public ReadOnly Property Value As Object
            Get
                Return Owner.CurrentValue(Col)
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Returns the text of the current value; on ADO's interop Field, ToString gives the
            ' type name instead.
            Return Value.ToString()
        End Function

        ' Mono's late binder looks for these when a Field meets a value in a comparison or sum (RSC!amt > 0).
        Private Shared Function V(ByVal x As Object) As Object
            Return If(TypeOf x Is Field, DirectCast(x, Field).Value, x)
        End Function
        Public Shared Operator =(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.CompareObjectEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator =(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.CompareObjectEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator <>(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.CompareObjectNotEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator <>(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.CompareObjectNotEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator <(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.CompareObjectLess(V(a), V(b), False)
        End Operator
        Public Shared Operator <(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.CompareObjectLess(V(a), V(b), False)
        End Operator
        Public Shared Operator >(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.CompareObjectGreater(V(a), V(b), False)
        End Operator
        Public Shared Operator >(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.CompareObjectGreater(V(a), V(b), False)
        End Operator
        Public Shared Operator <=(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.CompareObjectLessEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator <=(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.CompareObjectLessEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator >=(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.CompareObjectGreaterEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator >=(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.CompareObjectGreaterEqual(V(a), V(b), False)
        End Operator
        Public Shared Operator +(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.AddObject(V(a), V(b))
        End Operator
        Public Shared Operator +(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.AddObject(V(a), V(b))
        End Operator
        Public Shared Operator -(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.SubtractObject(V(a), V(b))
        End Operator
        Public Shared Operator -(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.SubtractObject(V(a), V(b))
        End Operator
        Public Shared Operator *(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.MultiplyObject(V(a), V(b))
        End Operator
        Public Shared Operator *(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.MultiplyObject(V(a), V(b))
        End Operator
        Public Shared Operator /(ByVal a As Field, ByVal b As Object) As Object
            Return Operators.DivideObject(V(a), V(b))
        End Operator
        Public Shared Operator /(ByVal a As Object, ByVal b As Field) As Object
            Return Operators.DivideObject(V(a), V(b))
        End Operator

        Private ReadOnly Property Conv As IConvertible
            Get
                Return DirectCast(Value, IConvertible)
            End Get
        End Property

        Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return Convert.GetTypeCode(Value)
        End Function
        Public Function ToBoolean(ByVal provider As IFormatProvider) As Boolean Implements IConvertible.ToBoolean
            Return Conv.ToBoolean(provider)
        End Function
        Public Function ToByte(ByVal provider As IFormatProvider) As Byte Implements IConvertible.ToByte
            Return Conv.ToByte(provider)
        End Function
        Public Function ToChar(ByVal provider As IFormatProvider) As Char Implements IConvertible.ToChar
            Return Conv.ToChar(provider)
        End Function
        Public Function ToDateTime(ByVal provider As IFormatProvider) As Date Implements IConvertible.ToDateTime
            Return Conv.ToDateTime(provider)
        End Function
        Public Function ToDecimal(ByVal provider As IFormatProvider) As Decimal Implements IConvertible.ToDecimal
            Return Conv.ToDecimal(provider)
        End Function
        Public Function ToDouble(ByVal provider As IFormatProvider) As Double Implements IConvertible.ToDouble
            Return Conv.ToDouble(provider)
        End Function
        Public Function ToInt16(ByVal provider As IFormatProvider) As Short Implements IConvertible.ToInt16
            Return Conv.ToInt16(provider)
        End Function
        Public Function ToInt32(ByVal provider As IFormatProvider) As Integer Implements IConvertible.ToInt32
            Return Conv.ToInt32(provider)
        End Function
        Public Function ToInt64(ByVal provider As IFormatProvider) As Long Implements IConvertible.ToInt64
            Return Conv.ToInt64(provider)
        End Function
        Public Function ToSByte(ByVal provider As IFormatProvider) As SByte Implements IConvertible.ToSByte
            Return Conv.ToSByte(provider)
        End Function
        Public Function ToSingle(ByVal provider As IFormatProvider) As Single Implements IConvertible.ToSingle
            Return Conv.ToSingle(provider)
        End Function
        Public Function ToStringIC(ByVal provider As IFormatProvider) As String Implements IConvertible.ToString
            Return Conv.ToString(provider)
        End Function
        Public Function ToType(ByVal conversionType As Type, ByVal provider As IFormatProvider) As Object Implements IConvertible.ToType
            Return Conv.ToType(conversionType, provider)
        End Function
        Public Function ToUInt16(ByVal provider As IFormatProvider) As UShort Implements IConvertible.ToUInt16
            Return Conv.ToUInt16(provider)
        End Function
        Public Function ToUInt32(ByVal provider As IFormatProvider) As UInteger Implements IConvertible.ToUInt32
            Return Conv.ToUInt32(provider)
        End Function
        Public Function ToUInt64(ByVal provider As IFormatProvider) As ULong Implements IConvertible.ToUInt64
            Return Conv.ToUInt64(provider)
        End Function
    End Class

    ''' Bound by position; the type and size are left to the server, as for the untyped text it is sent as.
    Public Class Parameter
        Public Property Value As Object
    End Class

    Public Class Parameters
        Inherits List(Of Parameter)

        Public Sub Append(ByVal p As Object)
            Add(DirectCast(p, Parameter))
        End Sub
    End Class

    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandText As String = ""
        ''' <summary>
        ''' This setting is never read, so every command runs as SQL text; ADO uses it to run stored
        ''' procedures and table names as well.
        ''' </summary>
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdText
        Public ReadOnly Property Parameters As New Parameters

        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            ' Name and Direction are ignored too, so only unnamed input parameters exist.
            Return New Parameter With {.Value = Value}
        End Function

        ''' Runs CommandText with the "?" markers bound to Parameters by position.
        Public Function Execute() As Recordset
            Dim rs As New Recordset()
            ActiveConnection.Run(CommandText, Parameters, rs)
            Return rs
        End Function
    End Class

End Namespace
