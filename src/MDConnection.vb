Imports ADODB
''' <summary>
''' The program's one database connection, and the loading of recordsets through it.
''' </summary>
Module MDConnection
    Private mConn As Connection

    ''' <summary>The connection; ConnectDB opens it on first use.</summary>
    Public ReadOnly Property Conn As Connection
        Get
            ConnectDB()
            Return mConn
        End Get
    End Property

    ''' <summary>
    ''' Opens the connection once. The settings come from DRAVOTRA.ini beside the program, lines
    ''' Server=, Database=, User= and Password=; a missing file or line keeps the default
    ''' (localhost, dravotra, dravotra, dravotra). They are kept in AllUser.MDServerName,
    ''' MDDatabaName, MDServerUser and MDServerPassword.
    ''' </summary>
    Sub ConnectDB()
        If mConn IsNot Nothing AndAlso mConn.State <> 0 Then Exit Sub
        MDServerName = "localhost" : MDDatabaName = "dravotra" : MDServerUser = "dravotra" : MDServerPassword = "dravotra"
        Dim file As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DRAVOTRA.ini")
        If IO.File.Exists(file) Then
            For Each line As String In IO.File.ReadAllLines(file)
                Dim i As Integer = line.IndexOf("=")
                If i > 0 Then
                    Dim value As String = line.Substring(i + 1).Trim()
                    Select Case line.Substring(0, i).Trim().ToLower()
                        Case "server" : MDServerName = value
                        Case "database" : MDDatabaName = value
                        Case "user" : MDServerUser = value
                        Case "password" : MDServerPassword = value
                    End Select
                End If
            Next
        End If
        mConn = New Connection
        mConn.Open("Provider=SQLOLEDB;Data Source=" & MDServerName & ";Initial Catalog=" & MDDatabaName & ";User ID=" & MDServerUser & ";Password=" & MDServerPassword)
    End Sub

    ''' <summary>
    ''' Loads the rows of sql into rs. A new recordset is made when rs is Nothing; otherwise the
    ''' same object is refilled, so every variable that refers to it sees the new rows.
    ''' </summary>
    Sub LoadRs(ByVal sql As String, ByRef rs As Recordset)
        If rs Is Nothing Then rs = New Recordset
        If rs.State <> 0 Then rs.Close()
        rs.Open(sql, Conn)
    End Sub

    ''' <summary>Runs sql with its ? markers bound, in order, to values, and returns the rows.</summary>
    Function Query(ByVal sql As String, ByVal ParamArray values() As String) As Recordset
        Dim cmd As New Command
        cmd.ActiveConnection = Conn
        cmd.CommandText = sql
        For Each v As String In values
            cmd.Parameters.Append(cmd.CreateParameter("p", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, 4000, v))
        Next
        Return cmd.Execute()
    End Function
End Module
