' Stand-in for classic ADO (COM) over System.Data.Odbc: ADODB.Connection hands the connection
' string (without its Provider part) to an OdbcConnection.

Imports System.Data.Odbc
Imports System.Runtime.InteropServices
Imports System.Text

<ProgId("ADODB.Connection")>
Public Class Connection

    Private _odbc As OdbcConnection
    Private _provider As String = "MSDASQL"
    Private ReadOnly _recordsets As New List(Of WeakReference)

    ''' <summary>Inherited by the recordsets that Execute returns. ADO's default is adUseServer.</summary>
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

    ''' <summary>Seconds to wait for Open.</summary>
    Public Property ConnectionTimeout As Integer = 15

    ''' <summary>"MSDASQL" (ADO's default provider) unless the connection string names another.</summary>
    Public ReadOnly Property Provider As String
        Get
            Return _provider
        End Get
    End Property

    Public Sub Open(Optional ConnectionString As String = "", Optional UserID As String = "", Optional Password As String = "", Optional Options As Integer = -1)
        If _odbc IsNot Nothing Then Throw AdoError(ErrObjectOpen)

        ' The Provider part is ADO's; the rest goes to the ODBC driver.
        Dim odbcParts As New List(Of String)
        Dim provider As String = "MSDASQL"
        For Each part In SplitConnectionString(ConnectionString)
            Dim eq = part.IndexOf("="c)
            If eq > 0 AndAlso part.Substring(0, eq).Trim().Equals("Provider", StringComparison.OrdinalIgnoreCase) Then
                provider = part.Substring(eq + 1).Trim()
            Else
                odbcParts.Add(part)
            End If
        Next
        If Not String.IsNullOrEmpty(UserID) Then odbcParts.Add("UID=" & UserID)
        If Not String.IsNullOrEmpty(Password) Then odbcParts.Add("PWD=" & Password)
        _provider = provider

        Dim cn As New OdbcConnection(String.Join(";", odbcParts))
        Try
            cn.ConnectionTimeout = ConnectionTimeout
        Catch ex As Exception
            ' The driver manager decides; a refused timeout is not an error for ADO either.
        End Try
        cn.Open()
        _odbc = cn
    End Sub

    ''' <summary>Closes the connection and, as ADO does, every recordset still open on it.</summary>
    Public Sub Close()
        If _odbc Is Nothing Then Throw AdoError(ErrObjectClosed)
        For Each ref In _recordsets
            Dim rs = TryCast(ref.Target, Recordset)
            If rs IsNot Nothing Then rs.CloseFromConnection(Me)
        Next
        _recordsets.Clear()
        Try
            _odbc.Close()
        Finally
            _odbc.Dispose()
            _odbc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs a statement. A statement that returns rows gives an open, read-only Recordset; any
    ''' other gives a closed one, and RecordsAffected receives the row count.
    ''' </summary>
    Public Function Execute(CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional Options As Integer = -1) As Recordset
        Return Recordset.FromExecute(Me, CommandText, Nothing, RecordsAffected)
    End Function

    ''' <summary>The open ODBC connection; raises ADO's error when the connection is closed.</summary>
    Friend ReadOnly Property Odbc As OdbcConnection
        Get
            If _odbc Is Nothing Then Throw AdoError(ErrNoConnection)
            Return _odbc
        End Get
    End Property

    ''' <summary>An OdbcCommand whose ? placeholders bind by position to the given ADO parameters.</summary>
    Friend Function CreateOdbcCommand(sql As String, parameters As IEnumerable(Of Parameter)) As OdbcCommand
        Dim cmd As New OdbcCommand(sql, Odbc)
        If parameters IsNot Nothing Then
            For Each p In parameters
                cmd.Parameters.Add(p.ToOdbc(cmd.Parameters.Count))
            Next
        End If
        Return cmd
    End Function

    Friend Sub Register(rs As Recordset)
        _recordsets.RemoveAll(Function(r) Not r.IsAlive)
        _recordsets.Add(New WeakReference(rs))
    End Sub

    ''' <summary>Splits a connection string on ; outside {} and quoted values; drops empty parts.</summary>
    Private Shared Function SplitConnectionString(text As String) As List(Of String)
        Dim parts As New List(Of String)
        Dim current As New StringBuilder
        Dim depth As Integer = 0
        Dim quote As Char = Nothing
        For Each ch As Char In If(text, "")
            If quote <> Nothing Then
                If ch = quote Then quote = Nothing
            ElseIf (ch = """"c OrElse ch = "'"c) AndAlso current.ToString().TrimEnd().EndsWith("=") Then
                quote = ch
            ElseIf ch = "{"c Then
                depth += 1
            ElseIf ch = "}"c AndAlso depth > 0 Then
                depth -= 1
            ElseIf ch = ";"c AndAlso depth = 0 Then
                If current.ToString().Trim() <> "" Then parts.Add(current.ToString())
                current.Clear()
                Continue For
            End If
            current.Append(ch)
        Next
        If current.ToString().Trim() <> "" Then parts.Add(current.ToString())
        Return parts
    End Function

End Class
