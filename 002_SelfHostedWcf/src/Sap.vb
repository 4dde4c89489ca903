Imports System.Text

''' <summary>
''' Wraps a late-bound COM object created from the "SAP.Functions" ProgID, so calls on it and on its
''' Connection object are resolved only at run time.
''' </summary>
Public Class Sap

    Private _functioncontrol As Object
    Private _sapconnection As Object
    Private _client As String = String.Empty
    Private _user As String = String.Empty
    Private _password As String = String.Empty
    Private _language As String = String.Empty
    Private _hostname As String = String.Empty
    Private _systemnumber As String = String.Empty
    Private _connected As Boolean = False

    ''' <summary>
    ''' Raised by MapAdoRs after each row is written, with the 1-based row number.
    ''' </summary>
    Public Event FetchInProgress(ByVal lngRecord As Long, ByVal blnCancel As Boolean)

    ''' <summary>
    ''' CreateObject throws if the ProgID is not registered, so constructing a Sap fails before any
    ''' connection is attempted.
    ''' </summary>
    Public Sub New()
        _functioncontrol = CreateObject("SAP.Functions")
        _sapconnection = _functioncontrol.Connection
    End Sub

#Region "Connection Stuff"
    ''' <summary>
    ''' Picks one of three logon paths: silent with saved data reads the connsap table, silent
    ''' without it uses this object's properties, and non-silent calls Logon with False as its
    ''' second argument. Each path sets _connected from the Logon result and returns it.
    ''' </summary>
    Public Function Connect(Optional ByVal silent As Boolean = True, Optional ByVal FromSavedData As Boolean = False) As Boolean
        Try

            ' The database connection is opened on every path and closed before each normal
            ' return.
            DBLayer.open_connection("")
            If silent = True Then
                If FromSavedData = True Then
                    Dim tb As ADODB.Recordset
                    Dim sapPassword As String
                    tb = DBLayer.execute_Query("select * from connsap")
                    ' Only the first row of connsap is read.
                    tb.MoveFirst()
                    ' A pc value of "1" selects Lizenz.PCID as the decryption pass and any other
                    ' value selects the fixed pass, so the stored password must have been
                    ' encrypted with the matching one.
                    If tb.Fields("pc").Value = "1" Then
                        sapPassword = Encryption.AES_Decrypt(tb.Fields("sappassword").Value.ToString(), Lizenz.PCID)
                    Else
                        sapPassword = Encryption.AES_Decrypt(tb.Fields("sappassword").Value.ToString(), "<ENCRYPTION_KEY>")
                    End If
                    ' If any field lookup or the decrypted password is Nothing, the fixed message
                    ' is thrown; the outer handler recognises that text and rethrows it to the
                    ' caller.
                    If IsNothing(tb.Fields("suser")) = True Or IsNothing(sapPassword) = True Or IsNothing(tb.Fields("client")) = True Or IsNothing(tb.Fields("sysnum")) = True Or IsNothing(tb.Fields("applicationserver")) = True Or IsNothing(tb.Fields("lang")) = True Then
                        Throw New Exception("Login Information Missing")
                    Else
                        Try
                            _sapconnection.user = tb.Fields("suser").Value.ToString()
                            _sapconnection.password = sapPassword
                            _sapconnection.client = tb.Fields("client").Value.ToString()
                            ' The saved system number is also kept in _systemnumber, so the
                            ' Systemnumber property reports it after a saved-data logon.
                            _systemnumber = tb.Fields("sysnum").Value.ToString()
                            _sapconnection.systemnumber = _systemnumber
                            _sapconnection.applicationserver = tb.Fields("applicationserver").Value.ToString()
                            _sapconnection.language = tb.Fields("lang").Value.ToString
                        Catch ex As Exception
                            ' Any failure while copying fields to the COM object is reported with
                            ' the same message, so callers see one error for all missing or
                            ' unreadable login data.
                            Throw New Exception("Login Information Missing")
                        End Try
                        ' Any Logon result other than False counts as success.
                        If _sapconnection.Logon(0, True) <> False Then
                            _connected = True
                            DBLayer.close_connection()
                            Return True
                        Else
                            _connected = False
                            DBLayer.close_connection()
                            Return False
                        End If
                    End If
                Else
                    ' Client, password, language, host and system number must be non-empty; User
                    ' is not among them, so an empty user is passed as is.
                    If (String.IsNullOrEmpty(_client) Or String.IsNullOrEmpty(_password) Or String.IsNullOrEmpty(_language) Or String.IsNullOrEmpty(_hostname) Or String.IsNullOrEmpty(_systemnumber)) Then
                        ' This exception is caught below, logged and turned into a False result
                        ' instead of reaching the caller.
                        Throw New ArgumentException(translate("Paramrer for connection is Null or empty"))
                    End If
                    _sapconnection.User = _user
                    _sapconnection.Password = _password
                    _sapconnection.Client = _client
                    _sapconnection.SystemNumber = _systemnumber
                    _sapconnection.ApplicationServer = _hostname

                    If _sapconnection.Logon(0, True) <> False Then
                        _connected = True
                        DBLayer.close_connection()
                        Return True
                    Else
                        _connected = False
                        DBLayer.close_connection()
                        Return False
                    End If

                End If
            Else
                If _sapconnection.Logon(0, False) <> False Then
                    _connected = True
                    DBLayer.close_connection()
                    Return True
                Else
                    _connected = False
                    DBLayer.close_connection()
                    Return False
                End If
            End If

        Catch ex As ArgumentException
            _connected = False
            Call ClassLog.LogDisplay(ex)
            Return False
        Catch ex As Exception
            ' Only the login-missing message escapes Connect as an exception, rethrown as a new
            ' exception with the same text; every other error is logged and returns False.
            If ex.Message = "Login Information Missing" Then
                Throw New Exception("Login Information Missing")
            End If
            _connected = False
            Call ClassLog.LogDisplay(ex)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Writes sixteen connection settings back to connsap through positional ? placeholders, so
    ''' each param.Add must stay in the same order as its column; with no WHERE clause every row is
    ''' updated. Returns False after logging if any property read or the query fails.
    ''' </summary>
    Public Function SaveData() As Boolean
        Try
            DBLayer.open_connection("")
            Dim sqlString As New StringBuilder
            Dim param As New List(Of Object)
            sqlString.Append("UPDATE connsap SET ")
            sqlString.Append(" client = ?,")
            param.Add(_sapconnection.client.ToString())
            sqlString.Append(" applicationserver = ?,")
            param.Add(_sapconnection.applicationserver.ToString())
            sqlString.Append(" destination = ?,")
            param.Add(_sapconnection.Destination.ToString())
            sqlString.Append(" gw = ?,")
            param.Add(_sapconnection.GatewayHost.ToString())
            sqlString.Append(" gws = ?,")
            param.Add(_sapconnection.GatewayService.ToString())
            sqlString.Append(" groupname = ?,")
            param.Add(_sapconnection.GroupName.ToString())
            sqlString.Append(" groupsel = ?,")
            param.Add(_sapconnection.GroupSelection.ToString())
            sqlString.Append(" host = ?,")
            param.Add(_sapconnection.HostName.ToString())
            sqlString.Append(" lang = ?,")
            param.Add(_sapconnection.Language.ToString())
            sqlString.Append(" message = ?,")
            param.Add(_sapconnection.MessageServer.ToString())
            sqlString.Append(" sappassword = ?,")
            ' The password is taken from the COM connection, not from the Password property.
            param.Add(_sapconnection.Password.ToString())
            sqlString.Append(" rout = ?,")
            param.Add(_sapconnection.SAPRouter.ToString())
            sqlString.Append(" sys = ?,")
            param.Add(_sapconnection.System.ToString())
            sqlString.Append(" sysid = ?,")
            param.Add(_sapconnection.SystemID.ToString())
            sqlString.Append(" sysnum = ?,")
            param.Add(_sapconnection.SystemNumber.ToString())
            sqlString.Append(" suser = ?;")
            param.Add(_sapconnection.User.ToString())

            Dim sql As String = Trim(sqlString.ToString())
            DBLayer.execute_Query(sql, param.ToArray())
            DBLayer.close_connection()
            Return True
        Catch ex As Exception
            Call ClassLog.LogDisplay(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False on every call; IsConnected carries the state.
    ''' </summary>
    Public Function Disconnect() As Boolean
        _sapconnection.logoff()
        _connected = False
        Return False
    End Function
#End Region

    ' Define public properties here
    Public Property Client() As String
        Get
            Return _client
        End Get
        Set(ByVal val As String)
            _client = val
        End Set
    End Property

    ''' <summary>
    ''' These plain properties are only read by the silent Connect path that does not use saved
    ''' data, so setting them has no effect until Connect is called.
    ''' </summary>
    Public Property User() As String
        Get
            Return _user
        End Get
        Set(ByVal val As String)
            _user = val
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal val As String)
            _password = val
        End Set
    End Property

    Public Property Language() As String
        Get
            Return _language
        End Get
        Set(ByVal val As String)
            _language = val
        End Set
    End Property
    Public Property Hostname() As String
        Get
            Return _hostname
        End Get
        Set(ByVal val As String)
            _hostname = val
        End Set
    End Property
    Public Property Systemnumber() As String
        Get
            Return _systemnumber
        End Get
        Set(ByVal val As String)
            _systemnumber = val
        End Set
    End Property
    ''' <summary>
    ''' Reflects the last Connect or Disconnect result, not a live check of the session.
    ''' </summary>
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return _connected
        End Get
    End Property

    Public ReadOnly Property Connection() As ADODB.Connection
        Get
            Return _sapconnection
        End Get
    End Property

    ''' <summary>
    ''' Returns the same COM connection object as Connection, typed as Object for late-bound calls.
    ''' </summary>
    Public ReadOnly Property Connection2() As Object
        Get
            Return _sapconnection
        End Get
    End Property

    ''' <summary>
    ''' Exposes the SAP.Functions object created in the constructor.
    ''' </summary>
    Public ReadOnly Property FunctionControl() As Object
        Get
            Return _functioncontrol
        End Get
    End Property

    ''' <summary>
    ''' Copies a late-bound table object into DATATab: columns become fields, then each row is added
    ''' and updated in turn. DATATab must be unopened and without fields, since fields are appended
    ''' before Open. A Nothing table returns at once with DATATab untouched.
    ''' </summary>
    Public Sub MapAdoRs(ByVal iDATA As Object, ByVal DATATab As ADODB.Recordset)

        ' Check if there are data
        If IsNothing(iDATA) Then Exit Sub

        Dim intColumn As Integer
        Dim objField As Object
        Dim lngRecord As Integer
        Dim lngPos As Integer
        Dim lngFound As Integer
        Dim strToDo As String
        Dim blnCancel As Boolean
        Try

            ' DATE, TO_DATE and FROM_DATE map to time fields, QUANTITY and SHIFT_FACT to decimals,
            ' and any other column to a fixed-length character field of the column's IntLength.
            For Each objField In iDATA.Columns
                Select Case objField.Name
                    Case "DATE"
                        DATATab.Fields.Append(objField.Name, ADODB.DataTypeEnum.adDBTime)
                    Case "TO_DATE"
                        DATATab.Fields.Append(objField.Name, ADODB.DataTypeEnum.adDBTime)
                    Case "FROM_DATE"
                        DATATab.Fields.Append(objField.Name, ADODB.DataTypeEnum.adDBTime)
                    Case "QUANTITY"
                        DATATab.Fields.Append(objField.Name, ADODB.DataTypeEnum.adDecimal)
                    Case "SHIFT_FACT"
                        DATATab.Fields.Append(objField.Name, ADODB.DataTypeEnum.adDecimal)
                    Case Else
                        DATATab.Fields.Append(objField.Name, ADODB.DataTypeEnum.adChar, objField.IntLength)
                End Select
            Next

            ' The cursor location is set before Open because ADO allows changing it only while the
            ' recordset is closed.
            DATATab.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            DATATab.Open()

            For lngRecord = 1 To iDATA.RowCount
                DATATab.AddNew()
                ' Source columns and rows are 1-based while DATATab fields are 0-based, hence
                ' intColumn - 1.
                For intColumn = 1 To iDATA.ColumnCount
                    strToDo = iDATA.Rows(lngRecord).Value(intColumn)
                    lngPos = 0
                    ' Each apostrophe is replaced with an acute accent: for "O'Neil", lngFound is
                    ' 2, Left keeps "O", Right keeps 6-2-1+1 = 4 characters "Neil", giving
                    ' "O´Neil"; the next search starts at 3 and finds none.
                    Do
                        lngFound = InStr(lngPos + 1, strToDo, "'")
                        If lngFound = 0 Then Exit Do
                        strToDo = Left$(strToDo, lngFound - 1) & "´" & Right$(strToDo, Len(strToDo) - lngFound - Len("'") + 1)
                        lngPos = lngFound
                    Loop
                    DATATab.Fields(intColumn - 1).Value = strToDo
                Next
                ' Update commits the row before the progress event is raised, so a cancel keeps
                ' every row already added.
                DATATab.Update()
                ' Event Aufrufen
                RaiseEvent FetchInProgress(lngRecord, blnCancel)

                ' Abbruch erfolgt durch Parameter der Fortschrittsanzeige
                If blnCancel Then Exit Sub
            Next
            objField = Nothing
        Catch ex As Exception
            ' Errors are logged, not rethrown, and rows written before the failure stay in
            ' DATATab.
            Call ClassLog.LogDisplay(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns text unchanged on both branches.
    ''' </summary>
    Public Function translate(ByVal text As String) As String
        Dim translation As String = text
        If IsNothing(translation) Then
            translation = text
            Return translation
        Else
            Return translation
        End If
    End Function

End Class
