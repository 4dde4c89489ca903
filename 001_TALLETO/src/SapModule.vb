' Wraps a late-bound SAP.Functions COM control for RFC access, whose Connection object is created
' once by CreateFunctions and then shared by every other member. Connect logs on by one of three
' routes: from the first row of the connsap table, from the Client, User, Password, Language,
' Hostname and Systemnumber properties, or with the silent flag off and no values set here; the
' outcome is kept for IsConnected. SaveData writes the connection's current settings back to
' connsap with the password encrypted, so a later Connect from saved data can reuse them. MapAdoRs
' and MapArray copy a returned table into an ADO recordset or an array of dictionaries, replacing
' apostrophes and normalising date columns.
Imports System.Text

Public Class SapModule
    ''' <summary>
    ''' Both objects are late-bound, so member names on them are resolved at run time without regard
    ''' to case; that is why user and User reach the same connection property.
    ''' </summary>
    Dim _functioncontrol As Object
    Dim _sapconnection As Object

    Private _client As String = String.Empty
    Private _user As String = String.Empty
    Private _password As String = String.Empty
    Private _language As String = String.Empty
    Private _hostname As String = String.Empty
    Private _systemnumber As String = String.Empty
    ''' <summary>
    ''' Set only by Connect and Disconnect, and read through IsConnected.
    ''' </summary>
    Private _connected As Boolean = False
    ''' <summary>
    ''' Guards CreateFunctions so the COM control is built only once it has succeeded; after a
    ''' failure it stays False and the next call tries again.
    ''' </summary>
    Public FunctionsCreated As Boolean = False

    Public Sub New()
        ' When NCoModule.UseNco is True nothing is created here, but Connect and SaveData still
        ' create the control on first use because both call CreateFunctions.
        If FunctionsCreated = False AndAlso NCoModule.UseNco = False Then CreateFunctions()
    End Sub

    ''' <summary>
    ''' Creates the control by its COM ProgID and caches its Connection; on failure it shows a
    ''' message box instead of throwing.
    ''' </summary>
    Public Sub CreateFunctions()
        If Not FunctionsCreated Then
            Try
                _functioncontrol = CreateObject("SAP.Functions")
                _sapconnection = _functioncontrol.Connection
                FunctionsCreated = True
            Catch ex As Exception
                MsgBox("Es konnte nicht mit SAP verbunden werden. Bitte SAP GUI installieren oder Einstellung 'SAP .NET Connector benutzen' auf Ja setzen.")
                FunctionsCreated = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when Logon succeeds. A missing property value gives a message box and
    ''' False, missing saved login data is rethrown to the caller, and any other exception is
    ''' reported and gives False.
    ''' </summary>
    Public Function Connect(Optional ByVal silent As Boolean = True, Optional ByVal FromSavedData As Boolean = False) As Boolean
        Dim rs As ADODB.Recordset
        Dim SapPW As String
        CreateFunctions()
        If Not FunctionsCreated Then Return False

        Try
            If silent Then
                If FromSavedData Then  ' load sap connection info from configured data
                    rs = DataBase.Execute("select * from connsap")
                    ' Only the first connsap row is used; MoveFirst on an empty table raises,
                    ' which reaches the outer handler and gives False.
                    rs.MoveFirst()
                    ' A pc value of "1" means the password was encrypted with this machine's PCID
                    ' as key; any other value selects the fixed key that SaveData pairs with pc =
                    ' '0'.
                    If rs.Fields("pc").Value = "1" Then
                        SapPW = AES_Decrypt(rs.Fields("sappassword").Value.ToString, SelfHostedWcf.Lizenz.PCID)
                    Else
                        SapPW = AES_Decrypt(rs.Fields("sappassword").Value.ToString, "<ENCRYPTION_KEY>")
                    End If
                    If IsNothing(rs.Fields("suser")) Or IsNothing(SapPW) Or IsNothing(rs.Fields("client")) Or IsNothing(rs.Fields("sysnum")) Or IsNothing(rs.Fields("applicationserver")) Or IsNothing(rs.Fields("lang")) Then
                        Throw New Exception("Login Information Missing")
                    End If
                    ' Any failure while reading or assigning these fields becomes the same "Login
                    ' Information Missing" exception, which the outer handler passes on to the
                    ' caller rather than showing.
                    Try
                        _sapconnection.user = rs.Fields("suser").Value.ToString
                        _sapconnection.password = SapPW
                        _sapconnection.client = rs.Fields("client").Value.ToString
                        ' Loading from connsap also overwrites the Systemnumber property, so it
                        ' reflects the saved value afterwards.
                        _systemnumber = rs.Fields("sysnum").Value.ToString
                        _sapconnection.systemnumber = _systemnumber
                        _sapconnection.applicationserver = rs.Fields("applicationserver").Value.ToString
                        _sapconnection.language = rs.Fields("lang").Value.ToString
                    Catch ex As Exception
                        Throw New Exception("Login Information Missing")
                    End Try

                    ' Any Logon result other than False counts as success; the log line carries
                    ' host and system number only.
                    If _sapconnection.Logon(0, True) <> False Then
                        LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Success, host: " & _sapconnection.applicationserver & ", sysnumber: " & _sapconnection.systemnumber, LogTypes.LogTypInformation)
                        _connected = True
                        Return True
                    Else
                        LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Failed, host: " & _sapconnection.applicationserver & ", sysnumber: " & _sapconnection.systemnumber, LogTypes.LogTypInformation)
                        _connected = False
                        Return False
                    End If
                Else ' load sap connection info from variables
                    ' Client, Password, Language, Hostname and Systemnumber must be non-empty. Or
                    ' does not short-circuit, so every test runs, which is harmless since
                    ' String.IsNullOrEmpty accepts Nothing.
                    If String.IsNullOrEmpty(_client) Or String.IsNullOrEmpty(_password) Or String.IsNullOrEmpty(_language) Or String.IsNullOrEmpty(_hostname) Or String.IsNullOrEmpty(_systemnumber) Then
                        Throw New ArgumentException(translate("Parameter for connection is Null or empty"))
                    End If
                    _sapconnection.User = _user
                    _sapconnection.Password = _password
                    _sapconnection.Client = _client
                    _sapconnection.SystemNumber = _systemnumber
                    _sapconnection.ApplicationServer = _hostname
                    _sapconnection.Language = _language
                    If _sapconnection.Logon(0, True) <> False Then
                        _connected = True
                        LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Success, host: " & _sapconnection.applicationserver & ", sysnumber: " & _sapconnection.systemnumber, LogTypes.LogTypInformation)
                        Return True
                    Else
                        _connected = False
                        LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Failed, host: " & _sapconnection.applicationserver & ", sysnumber: " & _sapconnection.systemnumber, LogTypes.LogTypInformation)
                        Return False
                    End If
                End If
            Else
                ' This route copies nothing from connsap or the properties; the connection's
                ' existing settings and Logon with the silent flag False decide the result.
                If _sapconnection.Logon(0, False) <> False Then
                    _connected = True
                    LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Success", LogTypes.LogTypInformation)
                    Return True
                Else
                    _connected = False
                    LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Failed", LogTypes.LogTypInformation)
                    Return False
                End If
            End If
        Catch argEx As ArgumentException
            _connected = False
            ReportException(argEx)
            MsgBox(argEx.Message)
        Catch ex As Exception
            ' The message text is the only thing that tells missing login data apart from other
            ' failures, so changing the thrown text above breaks this rethrow.
            If ex.Message = "Login Information Missing" Then Throw New Exception("Login Information Missing")
            _connected = False
            ReportException(ex)
            MsgBox("SapUnknownError")
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Saves the connection object's current settings, not the class properties, so it stores
    ''' whatever the last logon left on the connection. Any failed read or database call shows the
    ''' error text and returns False.
    ''' </summary>
    Public Function SaveData() As Boolean
        CreateFunctions()
        If Not FunctionsCreated Then Return False

        Try
            ' The ? placeholders are positional, so each Append must stay next to its matching
            ' Add; adding a column means adding both together.
            Dim myParameters = New List(Of Object)()
            Dim sql As StringBuilder = New StringBuilder
            ' The UPDATE has no WHERE, so every row of connsap gets these values. Connect reads
            ' back only the first row; an empty connsap gets that row first.
            If DataBase.Execute("SELECT * FROM connsap").RecordCount = 0 Then DBexecute("INSERT INTO connsap (pc) VALUES (?)", False)
            sql.Append("UPDATE connsap SET ")
            sql.Append(" client = ?,")
            myParameters.Add(_sapconnection.Client.ToString.ToString())
            sql.Append(" applicationserver = ?,")
            myParameters.Add(_sapconnection.Applicationserver.ToString)
            sql.Append(" destination = ?,")
            myParameters.Add(_sapconnection.destination.ToString)
            sql.Append(" gw = ?,")
            myParameters.Add(_sapconnection.gatewayhost.ToString)
            sql.Append(" gws = ?,")
            myParameters.Add(_sapconnection.gatewayservice.ToString)
            sql.Append(" groupname = ?,")
            myParameters.Add(_sapconnection.groupname.ToString)
            sql.Append(" groupsel = ?,")
            myParameters.Add(_sapconnection.groupselection.ToString)
            sql.Append(" host = ?,")
            myParameters.Add(_sapconnection.hostname.ToString)
            sql.Append(" lang = ?,")
            myParameters.Add(_sapconnection.language.ToString)
            sql.Append(" message = ?,")
            myParameters.Add(_sapconnection.messageserver.ToString)
            ' Encrypted with the fixed key (pc = '0'), as Connect reads it back.
            sql.Append(" sappassword = ?, pc = '0',")
            myParameters.Add(Encryption.AES_Encrypt(_sapconnection.Password.ToString, "<ENCRYPTION_KEY>"))
            sql.Append(" rout = ?,")
            myParameters.Add(_sapconnection.saprouter.ToString)
            sql.Append(" sys = ?,")
            myParameters.Add(_sapconnection.system.ToString)
            sql.Append(" sysid = ?,")
            myParameters.Add(_sapconnection.systemid.ToString)
            sql.Append(" sysnum = ?,")
            myParameters.Add(_sapconnection.Systemnumber.ToString)
            ' The final assignment has no trailing comma, which keeps the SET list valid.
            sql.Append(" suser = ?")
            myParameters.Add(_sapconnection.User.ToString)
            Dim sqlstr As String = Trim(sql.ToString)
            DBexecute(sqlstr, myParameters.ToArray())
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Clears _connected only if logoff does not throw; a thrown exception is ignored and leaves it
    ''' unchanged. The returned value does not report success, IsConnected does.
    ''' </summary>
    Public Function Disconnect() As Boolean
        Try
            _sapconnection.logoff()
            _connected = False
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Client through Systemnumber feed only the silent, non-saved route of Connect.
    ''' </summary>
    Public Property Client() As String
        Get
            Return _client
        End Get
        Set(Value As String)
            _client = Value
        End Set
    End Property

    Public Property User() As String
        Get
            Return _user
        End Get
        Set(Value As String)
            _user = Value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(Value As String)
            _password = Value
        End Set
    End Property

    Public Property Language() As String
        Get
            Return _language
        End Get
        Set(Value As String)
            _language = Value
        End Set
    End Property

    Public Property Hostname() As String
        Get
            Return _hostname
        End Get
        Set(Value As String)
            _hostname = Value
        End Set
    End Property

    Public Property Systemnumber() As String
        Get
            Return _systemnumber
        End Get
        Set(Value As String)
            _systemnumber = Value
        End Set
    End Property

    Public ReadOnly Property IsConnected As Boolean
        Get
            Return _connected
        End Get
    End Property

    ''' <summary>
    ''' Connection and Connection2 return the same object, so settings changed through either affect
    ''' this instance's logon.
    ''' </summary>
    Public ReadOnly Property Connection As Object
        Get
            Return _sapconnection
        End Get
    End Property

    Public ReadOnly Property Connection2 As Object
        Get
            Return _sapconnection
        End Get
    End Property

    ''' <summary>
    ''' Nothing until CreateFunctions has succeeded.
    ''' </summary>
    Public ReadOnly Property FunctionControl As Object
        Get
            Return _functioncontrol
        End Get
    End Property

    ''' <summary>
    ''' Raised once per mapped row by MapAdoRs and MapArray, for progress reporting.
    ''' </summary>
    Public Event FetchInProgress(ByVal lngRecord As Long, ByVal blnCancel As Boolean)
    ''' <summary>
    ''' Appends one field per column of iDATA to DATATab, opens it client-side, then adds one record
    ''' per row. Date columns get char width at least 10, the length of dd.MM.yyyy, or
    ''' DateFormatString's length if longer; QUANTITY and SHIFT_FACT become decimals; other columns
    ''' are char of IntLength + 2. DATATab is expected to be a closed recordset without fields,
    ''' because ADO cannot append fields to an open one. Errors are reported and shown, leaving any
    ''' rows already added.
    ''' </summary>
    Public Sub MapAdoRs(ByVal iDATA As Object, ByVal DATATab As Adodb.Recordset)

        If IsNothing(iDATA) Then
            Exit Sub
        End If
        Try


            For Each i In iDATA.Columns
                Select Case i.name
                    Case "DATE"
                        DATATab.Fields.Append(i.name, Adodb.DataTypeEnum.adChar, Math.Max(10, DateFormatString.Length))
                    Case "TO_DATE"
                        DATATab.Fields.Append(i.name, Adodb.DataTypeEnum.adChar, Math.Max(10, DateFormatString.Length))
                    Case "FROM_DATE"
                        DATATab.Fields.Append(i.name, Adodb.DataTypeEnum.adChar, Math.Max(10, DateFormatString.Length))
                    Case "QUANTITY"
                        DATATab.Fields.Append(i.name, Adodb.DataTypeEnum.adDecimal, 0)
                    Case "SHIFT_FACT"
                        DATATab.Fields.Append(i.name, Adodb.DataTypeEnum.adDecimal, 0)
                    Case Else

                        DATATab.Fields.Append(i.name, Adodb.DataTypeEnum.adChar, i.IntLength + 2)
                End Select
            Next
            DATATab.CursorLocation = Adodb.CursorLocationEnum.adUseClient
            DATATab.Open()
            Dim blnCancel As Boolean
            Dim lngCol As Integer
            Dim lngRow As Integer
            Dim strTemp As String
            Dim lngPos As Integer
            Dim lngFound As Integer
            Dim mytmp As String
            ' iDATA rows and columns count from 1 while ADO Fields counts from 0, hence lngCol -
            ' 1; fields were appended in column order, so indexes line up.
            For lngRow = 1 To iDATA.RowCount
                DATATab.AddNew()
                For lngCol = 1 To iDATA.ColumnCount
                    strTemp = iDATA.Rows(lngRow).Value(lngCol)
                    lngPos = 0
                    ' Replaces each apostrophe with an acute accent. Example: "O'Neil" finds ' at
                    ' 2 and becomes "O" & "´" & "Neil"; the next search starts at 3 and finds
                    ' none. The replacement has the same length, so positions stay valid.
                    Do
                        lngFound = InStr(lngPos + 1, strTemp, "'")
                        If lngFound = 0 Then Exit Do
                        strTemp = Left(strTemp, lngFound - 1) & "´" & Right(strTemp, Len(strTemp) - lngFound - Len("'") + 1)
                        lngPos = lngFound
                    Loop

                    mytmp = DATATab.Fields(lngCol - 1).Name
                    If {"DATE", "TO_DATE", "FROM_DATE"}.Contains(mytmp) Then
                        ' A time-only 00:00:00 value is treated as an empty date and becomes
                        ' 01.01.1900; if ParseCustomDate throws, the field gets DateTime.MinValue.
                        If strTemp = "00:00:00" Then strTemp = "01.01.1900"
                        Try
                            DATATab.Fields(lngCol - 1).Value = ParseCustomDate(strTemp.Trim(), "dd.MM.yyyy")
                        Catch ex As Exception
                            DATATab.Fields(lngCol - 1).Value = DateTime.MinValue
                        End Try
                    Else
                        DATATab.Fields(lngCol - 1).Value = strTemp
                    End If
                Next
                ' Update stores the record before the progress event is raised, so the recordset
                ' holds every row counted so far.
                DATATab.Update()
                RaiseEvent FetchInProgress(lngRow, blnCancel)
                If blnCancel = True Then Exit Sub
            Next
        Catch ex As Exception
            ReportException(ex)
            MsgBox("clsRFCUnknownError")
        End Try
    End Sub

    ''' <summary>
    ''' Builds one dictionary per row keyed by column name, with the same apostrophe and date
    ''' handling as MapAdoRs, but dates are turned back into text with DateFormatString. Nothing
    ''' input, a cancel and any error all give an empty array, so callers cannot tell them from an
    ''' empty table.
    ''' </summary>
    Public Function MapArray(ByVal iDATA As Object) As Dictionary(Of String, String)()

        Dim blnCancel As Boolean
        Dim lngRow As Integer
        Dim strTemp As String
        Dim lngPos As Integer
        Dim lngFound As Integer
        Dim mytmp As String
        Dim MapArr(-1) As Dictionary(Of String, String)

        If IsNothing(iDATA) Then
            Return New Dictionary(Of String, String)() {}
        End If

        ' Sized once from RowCount; rownum fills it in enumeration order.
        Array.Resize(MapArr, iDATA.RowCount)

        Try
            Dim rownum As Integer = 0

            For Each row In iDATA.Rows
                'clear from prev row
                Dim rowdict = New Dictionary(Of String, String)()
                For Each i In iDATA.Columns
                    mytmp = i.Name
                    ' Values are read by column name, not position; a repeated column name makes
                    ' Add throw, which ends in the empty-array result.
                    strTemp = row.Value(mytmp)
                    lngPos = 0
                    Do
                        lngFound = InStr(lngPos + 1, strTemp, "'")
                        If lngFound = 0 Then Exit Do
                        strTemp = Left(strTemp, lngFound - 1) & "´" & Right(strTemp, Len(strTemp) - lngFound - Len("'") + 1)
                        lngPos = lngFound
                    Loop

                    If {"DATE", "TO_DATE", "FROM_DATE"}.Contains(mytmp) Then
                        If strTemp = "00:00:00" Then strTemp = "01.01.1900"
                        Try
                            ' Example: "31.12.2023" is parsed as dd.MM.yyyy and re-rendered in
                            ' DateFormatString.
                            rowdict.Add(mytmp, ParseCustomDate(strTemp.Trim(), "dd.MM.yyyy").ToString(DateFormatString))
                        Catch ex As Exception
                            rowdict.Add(mytmp, DateTime.MinValue.ToString(DateFormatString))
                        End Try
                    Else
                        rowdict.Add(mytmp, strTemp)
                    End If
                Next
                RaiseEvent FetchInProgress(lngRow, blnCancel)
                If blnCancel = True Then Return New Dictionary(Of String, String)() {}
                MapArr(rownum) = rowdict
                rownum += 1
            Next
            Return MapArr
        Catch ex As Exception
            ReportException(ex)
            MsgBox("clsRFCUnknownError")
            Return New Dictionary(Of String, String)() {}
        End Try

    End Function


    ''' <summary>
    ''' Returns DateTime.MinValue when the text is shorter than ten characters, not numeric, gives a
    ''' zero month or day, or forms no valid date. Example: "31.12.2023" gives
    ''' New DateTime(2023, 12, 31).
    ''' </summary>
    Function ParseRFCDate(ByVal stringToConvert As Object) As DateTime
        Try
            ' Positions are fixed for dd.MM.yyyy: day at 0–1, month at 3–4, year at 6–9;
            ' separators are not checked, so "31/12/2023" gives the same date.
            Dim year As Integer = CStr(stringToConvert).Substring(6, 4)
            Dim month As Integer = CStr(stringToConvert).Substring(3, 2)
            Dim day As Integer = CStr(stringToConvert).Substring(0, 2)
            If month = 0 OrElse day = 0 Then
                Return DateTime.MinValue
            End If
            Return New DateTime(year, month, day)
        Catch ex As Exception
            Return DateTime.MinValue
        End Try
    End Function

End Class
