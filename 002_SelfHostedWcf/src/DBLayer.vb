' Wraps ADODB data access: a shared connection kept in a static field, plus helpers that open a
' short-lived connection of their own for each call. When a caller passes no connection string,
' the helpers use the strings MRegistry returns, with the external one chosen by a flag. The
' parameterized helpers bind values by position and pick each ADO type from the value's runtime
' type. Failures are caught and logged through ClassLog or shown in a message box, and the caller
' gets an empty result, "", Nothing, False or -2 instead of an exception. open_connection, or the
' constructor, must run before execute_Query or isMSSQL, because both read the shared field.
Imports System.Data
Imports System.Data.Common
Imports ADODB


Public Class DBLayer

    ''' <summary>
    ''' One connection shared by every instance and caller. Each open_connection call replaces it,
    ''' even one whose Open then fails.
    ''' </summary>
    Private Shared cn As ADODB.Connection

    ''' <summary>
    ''' Hands out the shared connection itself. It is Nothing until open_connection has run.
    ''' </summary>
    Public Shared ReadOnly Property connection As ADODB.Connection
        Get
            Return cn
        End Get
    End Property

    ''' <summary>
    ''' Decides only by a case-sensitive substring test on the shared connection's Provider, so cn
    ''' must already be set.
    ''' </summary>
    Public Shared Function isMSSQL() As Boolean
        Dim strProvider As String

        strProvider = cn.Provider
        If strProvider.Contains("MSDASQL") Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Only delegates to the shared open_connection, so creating an instance resets the connection
    ''' for every other caller. The Boolean result is discarded.
    ''' </summary>
    Public Sub New(ByVal connectionStr As String)
        open_connection(connectionStr)
    End Sub

    Public Shared Function open_connection(Optional ByVal connectionStr As String = "") As Boolean
        Try

            ' Nz turns Nothing into "", so Nothing and an empty string both fall back to the
            ' registry's Access string.
            If Nz(connectionStr, "") = "" Then
                connectionStr = MRegistry.AccessDatabaseString()
            End If


            ' cn is replaced before Open runs. If Open throws, cn is left holding an unopened
            ' connection and the method returns False.
            cn = New ADODB.Connection()
            cn.ConnectionTimeout = 10
            cn.Open(connectionStr)
        Catch ex As Exception
            ' This failure goes only to the console, not to ClassLog as in the other methods.
            Console.WriteLine(ex.Message.ToString)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Returns True when cn was never created. Only an exception from Close gives False.
    ''' </summary>
    Public Shared Function close_connection() As Boolean
        Try
            If Not cn Is Nothing Then
                cn.Close()
            End If
        Catch ex As Exception
            ClassLog.LogDisplay(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs on the shared connection. Values bind in array order as param0, param1 and so on. For
    ''' {42, "abc", Now} the types are adInteger with size 25, adVarChar with size 3, and
    ''' adDBTimeStamp with size 25. On failure the caller gets a new, unopened Recordset rather than
    ''' Nothing.
    ''' </summary>
    Public Shared Function execute_Query(query As String, ByVal ParamArray params() As Object) As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Try
            'Create command
            Dim cmd As New ADODB.Command
            cmd.CommandText = query
            cmd.ActiveConnection = cn
            cmd.CommandType = CommandTypeEnum.adCmdText

            Dim adoParamType As DataTypeEnum
            Dim param_length As Integer = 25
            For c As Integer = 0 To (params.Count() - 1)
                ' The reset is needed because a string in an earlier iteration may have left
                ' param_length at that string's length.
                param_length = 25  'inizialize to short string
                ' Nothing or an empty string becomes a single space so the declared size is at least 1.
                ' The caller's array element is overwritten too, so the caller sees " "
                ' afterwards.
                If IsNothing(params(c)) Or String.Empty.Equals(params(c)) Then
                    params(c) = " "
                End If
                ' The type tests are exact matches, so Long, Short, Decimal or Single values fall
                ' to the string branch. For example, 12.5D binds as adVarChar with size 4.
                If GetType(System.DateTime) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adDBTimeStamp
                ElseIf GetType(Boolean) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adBoolean
                ElseIf GetType(Integer) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adInteger
                ElseIf GetType(Double) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adDouble
                Else
                    'we assume strings
                    adoParamType = DataTypeEnum.adVarChar
                    'https://msdn.microsoft.com/it-it/library/windows/desktop/ms722636(v=vs.85).aspx
                    param_length = params(c).ToString.Length
                End If
                cmd.Parameters.Append(cmd.CreateParameter("param" & c.ToString, adoParamType, ParameterDirectionEnum.adParamInput, param_length, params(c)))
            Next

            ' This sets the cursor location on the shared connection itself, so it also holds for
            ' later users of cn.
            cmd.ActiveConnection.CursorLocation = CursorLocationEnum.adUseClient
            rs = cmd.Execute()
            Return rs

        Catch ex As Exception
            Dim s_query As String
            s_query = query
            ' Only the logged copy is altered: both apostrophe and acute accent become "°". The
            ' query that ran is unchanged.
            s_query = s_query.Replace("'", "°")
            s_query = s_query.Replace("´", "°")

            Dim p As String = ""

            ' Get a StackFrame object for the caller's frame
            Dim CallerFrame As New StackFrame(1, True)

            ' Each value is logged as its type name followed by the quoted value and a comma, e.g.
            ' Parameters System.Int32"42",.
            If params.Count > 0 Then
                p = "Parameters"
                For c As Integer = 0 To (params.Count() - 1)
                    p = p & " " & params(c).GetType.ToString & """" & params(c).ToString.Replace("'", "°").Replace("´", "°") & ""","
                Next
            End If

            ' The caller's method name comes from the frame one level above this method.
            ClassLog.LogDisplay(ex.Message, ClassLog.LogTypes.LogTypeError, "SQL:" & s_query & " " & p & "  Trace:" & ex.StackTrace & " Version: " & My.Application.Info.Version.ToString & "  Called by: " & CallerFrame.GetMethod().Name)
            Return New ADODB.Recordset
        End Try
    End Function

    ''' <summary>
    ''' Sends the query text unparameterized on a connection of its own. external picks the external
    ''' string, otherwise the Access string is used.
    ''' </summary>
    Public Shared Function execute_Query2(query As String, Optional external As Boolean = False) As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        Try
            Dim cn2 As New ADODB.Connection

            If external Then
                cn2.Open(MRegistry.ExternalDatabaseString())
            Else
                cn2.Open(MRegistry.AccessDatabaseString())
            End If

            Dim cmd As New ADODB.Command
            cmd.CommandText = query
            cmd.ActiveConnection = cn2
            cmd.ActiveConnection.CursorLocation = CursorLocationEnum.adUseClient
            rs = cmd.Execute()
            ' Disconnected first, so closing cn2 leaves the client-side rows to the caller.
            rs.ActiveConnection = Nothing
            ' Runs after the recordset is detached, so the rows stay readable once the connection
            ' is gone.
            cn2.Close()
            Return rs

        Catch ex As Exception
            Dim s_query As String
            s_query = query
            s_query = s_query.Replace("'", "°")
            s_query = s_query.Replace("´", "°")
            ' Get a StackFrame object for the caller's frame
            Dim CallerFrame As New StackFrame(1, True)
            ClassLog.LogDisplay(ex.Message, ClassLog.LogTypes.LogTypeError, "SQL:" & s_query & "  Trace:" & ex.StackTrace & " Version: " & My.Application.Info.Version.ToString & "  Called by: " & CallerFrame.GetMethod().Name)
            ' Gives an empty, unopened Recordset, so the caller cannot tell a failure from a query
            ' it never ran.
            Return New ADODB.Recordset
        End Try
    End Function

    ''' <summary>
    ''' Copies the ADO result into a DataTable through the OleDbDataAdapter overload that takes an
    ''' ADO Recordset. On success the caller gets a filled table, on failure an empty one.
    ''' </summary>
    Public Shared Function execute_Query3(query As String, Optional external As Boolean = False) As DataTable
        Dim dt As New DataTable
        Dim DA As New System.Data.OleDb.OleDbDataAdapter
        Dim rs As New ADODB.Recordset
        Try
            Dim cn2 As New ADODB.Connection
            If external Then
                cn2.Open(MRegistry.ExternalDatabaseString())
            Else
                cn2.Open(MRegistry.AccessDatabaseString())
            End If
            Dim cmd As New ADODB.Command
            cmd.CommandText = query
            cmd.ActiveConnection = cn2
            cmd.ActiveConnection.CursorLocation = CursorLocationEnum.adUseClient
            rs = cmd.Execute()
            DA.Fill(dt, rs)
            ' Assigning to the function name sets the return value. VB does not match names by
            ' case, so Execute_Query3 is this function.
            Execute_Query3 = dt
            cn2.Close()
        Catch ex As Exception
            Dim s_query As String
            s_query = query
            s_query = s_query.Replace("'", "°")
            s_query = s_query.Replace("´", "°")
            ClassLog.LogDisplay(ex.Message, ClassLog.LogTypes.LogTypeError, "SQL:" & s_query & "   Trace:" & ex.StackTrace)
            Execute_Query3 = New DataTable
        End Try
    End Function

    ''' <summary>
    ''' A static client-side cursor loads the whole result, so RecordCount is the real row count and
    ''' not -1. It returns -2 on any error, which keeps a failure apart from zero rows.
    ''' </summary>
    Public Shared Function countQuerry(query As String, Optional external As Boolean = False) As Long
        Try
            Dim RS As New ADODB.Recordset
            RS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            RS.CursorType = ADODB.CursorTypeEnum.adOpenStatic
            RS.LockType = ADODB.LockTypeEnum.adLockBatchOptimistic
            Dim cn2 As New ADODB.Connection

            If external Then
                cn2.Open(MRegistry.ExternalDatabaseString())
            Else
                cn2.Open(MRegistry.AccessDatabaseString())
            End If

            RS.Open(query, cn2)
            Dim cont As Long
            cont = RS.RecordCount
            cn2.Close()
            Return cont
        Catch ex As Exception
            ClassLog.LogDisplay(ex.Message, ClassLog.LogTypes.LogTypeError)
            Return -2
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column of the result only when exactly one row comes back. Zero or several
    ''' rows give Nothing, a NULL value gives "", and an error also gives "". Parameters bind the
    ''' same way as in execute_Query.
    ''' </summary>
    Public Shared Function LookUpQueryPH(query As String, ByVal params() As Object, Optional ByVal connectionString As String = "") As String

        Dim cn2 As New ADODB.Connection
        Dim s_ret_val As String = ""

        Try
            If Nz(connectionString, "") = "" Then
                connectionString = MRegistry.AccessDatabaseString()
            End If

            cn2.Open(connectionString)
            Dim cmd As New ADODB.Command
            Dim RS As New ADODB.Recordset

            cmd.CommandText = query
            cmd.ActiveConnection = cn2
            cmd.CommandType = CommandTypeEnum.adCmdText


            Dim adoParamType As DataTypeEnum
            Dim param_length As Integer = 25
            For c As Integer = 0 To (params.Count() - 1)
                param_length = 25  'inizialize to short string
                If IsNothing(params(c)) Or String.Empty.Equals(params(c)) Then
                    params(c) = " "
                End If
                If GetType(System.DateTime) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adDBTimeStamp
                ElseIf GetType(Boolean) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adBoolean
                ElseIf GetType(Integer) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adInteger
                ElseIf GetType(Double) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adDouble
                Else
                    'we assume strings
                    adoParamType = DataTypeEnum.adVarChar
                    'https://msdn.microsoft.com/it-it/library/windows/desktop/ms722636(v=vs.85).aspx
                    param_length = params(c).ToString.Length
                End If
                cmd.Parameters.Append(cmd.CreateParameter("param" & c.ToString, adoParamType, ParameterDirectionEnum.adParamInput, param_length, params(c)))
            Next

            ' With a client-side cursor RecordCount is filled in, which the single-row test below
            ' relies on.
            cmd.ActiveConnection.CursorLocation = CursorLocationEnum.adUseClient
            RS = cmd.Execute()

            ' Two matching rows return Nothing even though a value exists, so lookups need a query
            ' that selects one row.
            If RS.RecordCount = 1 Then
                RS.MoveFirst()
                If IsDBNull(RS.Fields(0).Value) Then
                    Return ""
                Else
                    ' CStr converts any field type, e.g. a numeric 5 becomes "5".
                    s_ret_val = CStr(RS.Fields(0).Value)
                End If
            Else
                cn2.Close()
                Return Nothing
            End If

            cn2.Close()

        Catch ex As Exception
            Dim s_query As String
            s_query = query
            s_query = s_query.Replace("'", "°")
            s_query = s_query.Replace("´", "°")

            Dim p As String = ""

            ' Get a StackFrame object for the caller's frame
            Dim CallerFrame As New StackFrame(1, True)

            If params.Count > 0 Then
                p = "Parameters"
                For c As Integer = 0 To (params.Count() - 1)
                    p = p & " " & params(c).GetType.ToString & """" & params(c).ToString.Replace("'", "°").Replace("´", "°") & ""","
                Next
            End If

            ClassLog.LogDisplay(ex.Message, ClassLog.LogTypes.LogTypeError, "SQL:" & s_query & " " & p & "  Trace:" & ex.StackTrace & " Version: " & My.Application.Info.Version.ToString & "  Called by: " & CallerFrame.GetMethod().Name)
            Return ""
        End Try

        Return s_ret_val
    End Function

    Public Shared Function execute_command(command As String, ByVal params() As Object, Optional ByVal ConnectionString As String = "") As Boolean
        ' This overload turns logging on for both success and failure.
        Return execute_command(command, params, True, ConnectionString)
    End Function

    ''' <summary>
    ''' Executes a parameterized command on a connection of its own and returns True only if no
    ''' exception occurred. With makeLog False, both the success entry and the error log are
    ''' suppressed.
    ''' </summary>
    Public Shared Function execute_command(command As String, ByVal params() As Object, makeLog As Boolean, ConnectionString As String) As Boolean
        Dim s_log As String = ""
        Try
            If Nz(ConnectionString, "") = "" Then
                ConnectionString = MRegistry.AccessDatabaseString()
            End If

            Dim CNX_2 As New ADODB.Connection
            CNX_2.Open(ConnectionString)
            Dim cmd As New ADODB.Command
            cmd.CommandText = command
            cmd.ActiveConnection = CNX_2
            cmd.CommandType = CommandTypeEnum.adCmdText

            Dim adoParamType As DataTypeEnum
            Dim param_length As Integer = 25
            For c As Integer = 0 To (params.Count() - 1)
                param_length = 25  'inizialize to short string
                If IsNothing(params(c)) Or String.Empty.Equals(params(c)) Then
                    params(c) = " "
                End If
                If GetType(System.DateTime) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adDBTimeStamp
                ElseIf GetType(Boolean) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adBoolean
                ElseIf GetType(Integer) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adInteger
                ElseIf GetType(Double) = params(c).GetType Then
                    adoParamType = DataTypeEnum.adDouble
                Else
                    'we assume strings
                    adoParamType = DataTypeEnum.adVarChar
                    'https://msdn.microsoft.com/it-it/library/windows/desktop/ms722636(v=vs.85).aspx
                    param_length = params(c).ToString.Length
                End If
                cmd.Parameters.Append(cmd.CreateParameter("param" & c.ToString, adoParamType, ParameterDirectionEnum.adParamInput, param_length, params(c)))
                ' Builds the value trail for the log. For command "update t set a=? where id=?"
                ' with {"x", 7}, the entry becomes "update t set a=? where id=?|||x|7".
                s_log = s_log & "|" & params(c)
            Next

            Dim s_command As String = command & "||" & s_log
            ' Only apostrophes are replaced here, unlike the error path, which also replaces the
            ' acute accent.
            s_command = s_command.Replace("'", "°")

            cmd.ActiveConnection.CursorLocation = CursorLocationEnum.adUseClient
            cmd.Execute()

            CNX_2.Close()

            ' Logging comes after Execute, so only commands that ran without an exception reach
            ' the information log.
            If makeLog = True Then
                ClassLog.LogEntry("SQL command", ClassLog.LogTypes.LogTypInformation, s_command)
            End If
        Catch ex As Exception
            Dim s_query As String
            s_query = command
            s_query = s_query.Replace("'", "°")
            s_query = s_query.Replace("´", "°")

            Dim p As String = ""

            ' Get a StackFrame object for the caller's frame
            Dim CallerFrame As New StackFrame(1, True)

            If params.Count > 0 Then
                p = "Parameters"
                For c As Integer = 0 To (params.Count() - 1)
                    p = p & " " & params(c).GetType.ToString & """" & params(c).ToString.Replace("'", "°").Replace("´", "°") & ""","
                Next
            End If
            If makeLog Then
                ClassLog.LogDisplay(ex.Message, ClassLog.LogTypes.LogTypeError, "SQL:" & s_query & " " & p & "  Trace:" & ex.StackTrace & " Version: " & My.Application.Info.Version.ToString & "  Called by: " & CallerFrame.GetMethod().Name)
            End If

            Return False
        End Try
        Return True
    End Function

    Public Shared Function execute_Command2(command As String, Optional ConnectionString As String = "") As Boolean
        ' This overload defaults makeLog to True.
        Return execute_Command2(command, True, ConnectionString)
    End Function

    ''' <summary>
    ''' Runs unparameterized text on a connection of its own. makeLog controls only the success
    ''' entry, because errors never reach ClassLog.
    ''' </summary>
    Public Shared Function execute_Command2(command As String, makeLog As Boolean, ConnectionString As String) As Boolean
        Try
            Dim cmd As ADODB.Command

            If Nz(ConnectionString, "") = "" Then
                ConnectionString = MRegistry.AccessDatabaseString()
            End If

            Dim cn2 As New ADODB.Connection
            cn2.Open(ConnectionString)
            cmd = New ADODB.Command
            cmd.CommandText = command
            cmd.ActiveConnection = cn2
            cmd.Execute()
            cn2.Close()
            Dim s_command_log As String
            s_command_log = command.Replace("'", "°")
            If makeLog Then
                ClassLog.LogEntry("SQL command", ClassLog.LogTypes.LogTypInformation, s_command_log)
            End If

        Catch ex As Exception
            ' In a non-interactive process such as a service, no message box is shown, and the
            ' error is reported only through the False return.
            If System.Environment.UserInteractive Then
                MsgBox(ex.Message & "   SQL:" & command)
            End If
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The lookup returns Nothing for a missing row and "" for a NULL value or an error, and each
    ''' of these yields XDefault.
    ''' </summary>
    Public Shared Function ReadParameter(ByVal Parameter As String, ByVal XDefault As String, Optional external As Boolean = False) As String
        Dim xValue As String = ReadParameter(Parameter, external)
        If Nz(xValue, "") = "" Then
            ReadParameter = XDefault
        Else
            ReadParameter = xValue
        End If
    End Function


    Public Shared Function ReadParameter(ByVal Parameter As String, Optional external As Boolean = False) As String
        Dim dbquery As String
        Dim s_ret_value As String
        ' The single "?" is filled positionally from Parameter through LookUpQueryPH.
        dbquery = "select pvalue from tbl_parameter where parameter = ?"
        ' An empty string tells LookUpQueryPH to use the Access string, so only external=True
        ' needs an explicit connection string.
        s_ret_value = LookUpQueryPH(dbquery, New Object() {Parameter}, If(external, MRegistry.ExternalDatabaseString(), ""))
        Return s_ret_value
    End Function

    ''' <summary>
    ''' Maps both Nothing and DBNull to the default. For example, Nz(DBNull.Value, "x") gives "x",
    ''' while Nz("", "x") gives "" because an empty string is neither.
    ''' </summary>
    Public Shared Function Nz(ByVal Value As Object, Optional ByVal Defaultx As Object = "") As Object
        If Value Is Nothing Or IsDBNull(Value) Then
            Return Defaultx
        Else
            Return Value
        End If
    End Function


End Class
