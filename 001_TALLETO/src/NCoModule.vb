' Connects the program to an SAP system through the NCo RFC library, prints asset labels through
' an RFC function, and turns RFC tables into ADO recordsets or dictionary arrays for the asset
' views. Login data comes either from the first row of the connsap table, with the password
' decrypted, or from FormSAPNcoLogin. CreateNCoDest fills the shared NCoDestParameter and NCoDest
' and sets NCoDestConnected, and PrintFromGridView later looks the destination up again from those
' same parameters. Asset data arrives as separate general, inventory, time-dependent and optional
' depreciation tables. TableToAdoRs and TableToArray convert each table, and CombineRS and
' CombineArray merge them per asset and subnumber, assuming every input lists the assets in the
' same order.
Imports SAP.Middleware.Connector
Module NCoModule
    ''' <summary>
    ''' Shared destination, assigned only by CreateNCoDest once GetDestination succeeds; it stays
    ''' Nothing until then.
    ''' </summary>
    Public NCoDest As RfcDestination
    ''' <summary>
    ''' Shared login parameter set, filled in place by CreateNCoDest and by the ByRef
    ''' CreateDestination overload. PrintFromGridView pings through it, so an unfilled set makes the
    ''' ping fail and triggers a silent reconnect from saved data.
    ''' </summary>
    Public NCoDestParameter As New RfcConfigParameters
    ''' <summary>
    ''' Written into the NAME parameter by CreateNCoDest and the ByRef overload, so every
    ''' destination they build carries this name.
    ''' </summary>
    Public NCoDestName As String = "NCoDestParameter"
    ''' <summary>
    ''' Becomes True only after a successful ping in CreateNCoDest; every failing path there resets
    ''' it to False except dialog result 3.
    ''' </summary>
    Public NCoDestConnected As Boolean = False
    ''' <summary>
    ''' Set only by SetUseNco.
    ''' </summary>
    Public UseNco As Boolean = False
    ''' <summary>
    ''' Depreciation columns that CombineRS appends and copies; any other depreciation column is
    ''' ignored there, while CombineArray copies every key.
    ''' </summary>
    Public DepreciationAreaFields() As String = {"FISC_YEAR", "CURRENT_APC", "CURRENT_NBV"}
    ''' <summary>
    ''' Three-way choice. PerFunction reads the USENCO parameter, and any value other than exactly
    ''' "NO", including an empty one, turns NCo on. AlwayseUse always turns it on, and any other
    ''' enum value turns it off.
    ''' </summary>
    Public Sub SetUseNco()
        If LocalSettings.UseNcoEnum = LocalSettings.UseNcoEnumType.PerFunction Then
            If ReadParameter("USENCO") = "NO" Then
                UseNco = False
            Else
                UseNco = True
            End If
        ElseIf LocalSettings.UseNcoEnum = LocalSettings.UseNcoEnumType.AlwayseUse Then
            UseNco = True
        Else
            UseNco = False
        End If
    End Sub
    ''' <summary>
    ''' Sends one Z_FI_ASSET_LABEL_PRINT_RFC call per checked grid row. The printer comes from the
    ''' row's scanner parameter, or from the general PRINTER parameter when the row has no scanner
    ''' name or its scanner has no printer.
    ''' </summary>
    Public Sub PrintFromGridView(ByVal AssetDataGridView As DataGridView)
        Dim SapOk As Boolean = True
        ' Any exception from the lookup or the ping counts as "not connected". The argument is an
        ' RfcConfigParameters, so the ByRef overload runs silently with saved data and fills
        ' NCoDestParameter in place.
        Try
            Dim p As RfcDestination = RfcDestinationManager.GetDestination(NCoDestParameter)
            p.Ping()
        Catch ex As Exception
            SapOk = CreateDestination(NCoDestParameter, True, True)
        End Try

        If Not SapOk Then
            MsgBox("Keine SAP Verbindung verfügbar, bitte einloggen.")
            Exit Sub
        End If
        ' The function object and its RETURN structure are created once and reused for every row.
        ' The structure is read only after each Invoke, so each check sees the result of the row
        ' just sent.
        Dim destination As RfcDestination = RfcDestinationManager.GetDestination(NCoDestParameter)  'Connection zu Destination holen
        Dim func As IRfcFunction = destination.Repository.CreateFunction("Z_FI_ASSET_LABEL_PRINT_RFC") 'Funktionsbaustein holen
        Dim return1 As IRfcStructure = func.GetStructure("RETURN")   'From the SAP System. The Funktion return is only interessant for the error handling.
        ' Declared outside the loop, so it keeps the printer of the last processed row, and the
        ' final message names that printer even when rows used different ones.
        Dim Printer As String = ""
        ' Counts only calls whose RETURN TYPE is not treated as an error by SapReturnIsError; rows
        ' that threw are not counted.
        Dim LabelPrint As Integer = 0
        For Each row As DataGridViewRow In AssetDataGridView.Rows           'loop through the assest datagrid and print every selected asset
            If CBool(row.Cells("CHECKBOX").Value) = True Then               'Check if the checkbox is set
                Try
                    ' `Or` evaluates both tests, so a row whose SCANNER_NAME cell is Nothing or
                    ' DBNull goes straight to the general PRINTER parameter.
                    If IsNothing(row.Cells("SCANNER_NAME").Value) Or IsDBNull(row.Cells("SCANNER_NAME").Value) Then 'if no scanner name is set use PRINTER parameter
                        Printer = ReadParameter("PRINTER")
                    Else
                        Printer = ReadParameter(row.Cells("SCANNER_NAME").Value, "PRINTER")   'Get the defined Printer in the assest datagrid. The Printer name is defined in the Scanner parameter and is oklay to print with.
                    End If
                    ' Second chance: a scanner whose own PRINTER parameter is empty falls back to
                    ' the general one.
                    If IsNothing(Printer) OrElse Printer = "" Then
                        Printer = ReadParameter("PRINTER") 'use default Printer, if nothing else is set ->early exit if nothing is set
                    End If
                    ' With no printer at all the whole run stops. Labels already sent stay
                    ' printed, and the count message at the end is never shown.
                    If IsNothing(Printer) OrElse Printer = "" Then
                        LogEntry("Parameter PRINTER nicht definiert! (" & row.Cells("SCANNER_NAME").Value & ")", LogTypes.LogTypeError, "", "")
                        MsgBox("Ein Scanner hat keinen zugeordneten Drucker und es ist kein Standarddrucker festgelegt. Drucken wurde abgebrochen.")
                        Exit Sub
                    End If
                    ' The inputs are overwritten on every row because the same function object is
                    ' reused; company code, asset and subnumber come straight from the grid cells.
                    func.SetValue("I_BUKRS", row.Cells("COMPANYCODE").Value) 'Give SAP the value that it needs (Like parameters)
                    func.SetValue("I_ANLN1", row.Cells("ASSET").Value)
                    func.SetValue("I_ANLN2", row.Cells("SUBNUMBER").Value)
                    func.SetValue("I_PDEST", Printer)   'Depeninding on the scanner printer parameter has to be set -> the printer has to be an SAP printer
                    func.Invoke(destination)           'Invoke function
                    ' An error result shows the SAP message and the loop moves on to the next
                    ' checked row. An exception in the row is reported through ReportException and
                    ' likewise does not stop the loop.
                    If SapReturnIsError(return1.GetString("TYPE")) Then  'Check if there was an error with the function    (If the Printer is not an SAP printer error will be thrown 10IP -> has to be changed on SAP system)
                        MsgBox(return1.GetString("MESSAGE"))
                    Else
                        LabelPrint += 1
                    End If
                Catch ex As Exception
                    ReportException(ex, False) 'Exception handling
                End Try
            End If
        Next
        ' Worked example: three checked rows where one returns TYPE "E" and two succeed give "2
        ' Label gedruckt an " followed by the last row's printer.
        MsgBox(LabelPrint & " Label gedruckt an " & Printer) 'When finished output the quantity of printed labels
    End Sub
    'Nco für AssetDatatable
    Private Function CreateDestination(ByVal name As String, Optional silent As Boolean = True, Optional FromSavedData As Boolean = False) As Boolean  'Bestimmte Destination erstellen
        ' This overload works only when silent and FromSavedData are both True; every other
        ' combination reaches the final Return False without doing anything. Its parameter set is
        ' local and thrown away, so only the ping result reaches the caller.
        Try
            If silent = True Then                                           'Silent true-> login without form
                If FromSavedData Then                                       'Daten von locker zu sapconnection setzen für locker
                    Dim p As New RfcConfigParameters
                    ' Only the first connsap row is used. MoveFirst on an empty recordset raises
                    ' an error, which the outer Catch swallows, returning False.
                    Dim rs1 As ADODB.Recordset = DataBase.Execute("select * from connsap")                                        'Connection parameters for the locker database form the connsap table
                    rs1.MoveFirst()
                    Dim pass As String
                    ' When column pc is "1" the key is SelfHostedWcf.Lizenz.PCID, otherwise the fixed key. The
                    ' stored password must have been encrypted with the same key choice.
                    If rs1.Fields("pc").Value = "1" Then
                        pass = Encryption.AES_Decrypt(rs1.Fields("sappassword").Value.ToString, SelfHostedWcf.Lizenz.PCID)
                    Else
                        pass = Encryption.AES_Decrypt(rs1.Fields("sappassword").Value.ToString, "<ENCRYPTION_KEY>")
                    End If
                    ' `Or` evaluates every test. Any exception thrown from here down to the ping
                    ' setup reaches the outer empty Catch, which turns it into a plain False
                    ' without a message.
                    If IsNothing(rs1.Fields("suser")) Or IsNothing(pass) Or IsNothing(rs1.Fields("client")) Or IsNothing(rs1.Fields("sysnum")) Or IsNothing(rs1.Fields("applicationserver")) Or IsNothing(rs1.Fields("lang")) Then
                        Throw New System.Exception("Login Information Missing")    'Check that all the info is present<-exceptionhandling to abort the login
                    End If
                    Try 'LocalSettings
                        p.Item("LANG") = rs1.Fields("lang").Value.ToString
                        ' Pool size and idle timeout are the same in all three builders. NCo reads
                        ' IDLE_TIMEOUT in seconds, so idle pooled connections are closed after ten
                        ' minutes.
                        p.Item("MAX_POOL_SIZE") = "5"
                        p.Item("IDLE_TIMEOUT") = "600"

                        p.Item("NAME") = name
                        p.Item("USER") = rs1.Fields("suser").Value.ToString
                        p.Item("PASSWD") = pass
                        p.Item("CLIENT") = rs1.Fields("client").Value.ToString
                        p.Item("ASHOST") = rs1.Fields("applicationserver").Value.ToString       '192.168.0.1"
                        p.Item("SYSNR") = rs1.Fields("sysnum").Value.ToString                   '00
                    Catch ex As Exception
                        Throw New System.Exception("Login Information Missing")                 'Check that all the info is present<-exceptionhandling to abort the login
                    End Try

                    ' GetDestination only builds the destination, and Ping makes the real round
                    ' trip to the server. Both RFC exception types log the same line and return
                    ' False, while any other exception falls through to the outer Catch.
                    Try
                        ' Login
                        Dim dest As RfcDestination = RfcDestinationManager.GetDestination(p) 'Destination to ping setup
                        ' Login Check
                        dest.Ping()                                                             'Pinging destination try if there is an connection
                        LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Success, host: " & p.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                        Return True
                    Catch rIpEx As RfcInvalidParameterException             'Significant error

                        LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Failed, host: " & p.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                        Return False    'bad proxy, route or getaway
                    Catch rBaseEx As RfcBaseException                         'Other error
                        LogEntry("Sap.Connect(silent=" & silent & ",FromSavedData=" & FromSavedData & "): Failed, host: " & p.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                        Return False
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    'Nco für AssetDatatable
    Private Function CreateDestination(ByRef parameters As RfcConfigParameters, Optional silent As Boolean = True, Optional FromSavedData As Boolean = False) As Boolean    'expand the CreateDestination with additional types
        ' Fills the caller's parameter set in place, so on success the caller's object,
        ' NCoDestParameter when called from PrintFromGridView, holds the full login data. The
        ' silent branch ignores FromSavedData and always reads connsap.
        Try     ''Exception handling with the NCO setup -> important for setup connection
            If silent = True Then
                Dim rs1 As ADODB.Recordset = DataBase.Execute("select * from connsap")                                        'Connection parameters for the locker database form the connsap table
                rs1.MoveFirst()
                Dim pass As String
                ' The pc column picks the decryption key: "1" uses SelfHostedWcf.Lizenz.PCID,
                ' anything else the fixed key. The stored password only decrypts with the key it
                ' was encrypted with.
                If rs1.Fields("pc").Value = "1" Then
                    pass = Encryption.AES_Decrypt(rs1.Fields("sappassword").Value.ToString, SelfHostedWcf.Lizenz.PCID)
                Else
                    pass = Encryption.AES_Decrypt(rs1.Fields("sappassword").Value.ToString, "<ENCRYPTION_KEY>")
                End If
                If IsNothing(rs1.Fields("suser")) Or IsNothing(pass) Or IsNothing(rs1.Fields("client")) Or IsNothing(rs1.Fields("sysnum")) Or IsNothing(rs1.Fields("applicationserver")) Or IsNothing(rs1.Fields("lang")) Then
                    Throw New System.Exception("Login Information Missing")
                End If
                Try 'LocalSettings
                    parameters.Item("LANG") = rs1.Fields("lang").Value.ToString
                    parameters.Item("MAX_POOL_SIZE") = "5"
                    parameters.Item("IDLE_TIMEOUT") = "600"
                    parameters.Item("NAME") = NCoDestName
                    parameters.Item("USER") = rs1.Fields("suser").Value.ToString
                    parameters.Item("PASSWD") = pass
                    parameters.Item("CLIENT") = rs1.Fields("client").Value.ToString
                    parameters.Item("ASHOST") = rs1.Fields("applicationserver").Value.ToString       '192.168.0.1"
                    parameters.Item("SYSNR") = rs1.Fields("sysnum").Value.ToString                   '00
                Catch ex As Exception
                    Throw New System.Exception("Login Information Missing")
                End Try

                Try
                    ' Login
                    Dim dest As RfcDestination = RfcDestinationManager.GetDestination(parameters) 'Destination to ping setup
                    ' Login Check
                    dest.Ping()                                                             'Pinging destination try if there is an connection
                    LogEntry("Connectiong to Sap, silent=" & silent & "): Success, host: " & parameters.Item("ASHOST") & ", sysnumber: SYSNR", MainModule.LogTypes.LogTypInformation, "", "")
                    Return True
                Catch rIpEx As RfcInvalidParameterException
                    LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & parameters.Item("ASHOST") & ", sysnumber: SYSNR", MainModule.LogTypes.LogTypInformation, "", "")
                    Return False    'bad proxy, route or getaway
                Catch rBaseEx As RfcBaseException
                    LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & parameters.Item("ASHOST") & ", sysnumber: SYSNR", MainModule.LogTypes.LogTypInformation, "", "")
                    Return False
                End Try
            Else
                ' Dialog result 0 leads to a ping and success, 1 to a logged failure, and any
                ' other value falls through to the logged failure after the Select.
                Dim LoginResult As Integer
                Try
                    '' Init connection dialog
                    parameters.Item("MAX_POOL_SIZE") = "5"
                    parameters.Item("IDLE_TIMEOUT") = "600"
                    parameters.Item("NAME") = NCoDestName
                    LoginResult = FormSAPNcoLogin.ShowDialog(parameters)
                Catch ex As Exception
                    Throw New System.Exception("Login Information Missing")
                End Try
                Select Case LoginResult
                    Case 0
                        '' Login Check
                        Dim dest As RfcDestination = RfcDestinationManager.GetDestination(parameters)
                        ' A failing ping throws here and is caught by the outer Catch, which shows
                        ' the exception text and returns False.
                        dest.Ping()
                        LogEntry("Connectiong to Sap, silent=" & silent & ": Success, host: " & parameters.Item("ASHOST") & ", sysnumber: SYSNR", MainModule.LogTypes.LogTypInformation, "", "")
                        Return True
                    Case 1
                        LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & parameters.Item("ASHOST") & ", sysnumber: SYSNR", MainModule.LogTypes.LogTypInformation, "", "")
                        Return False
                End Select
                LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & parameters.Item("ASHOST") & ", sysnumber: SYSNR", MainModule.LogTypes.LogTypInformation, "", "")
                Return False
            End If
        Catch ex As Exception
            ' Unlike the first overload, failures here are shown to the user, including the "Login
            ' Information Missing" exceptions thrown above.
            MsgBox(ex.Message)
            Return False
        End Try
    End Function
    'Nco für AssetDatatable
    Public Function CreateNCoDest(Optional silent As Boolean = False) As Boolean  'expand the CreateDestination with additional types
        ' Public entry point that does the same work as the ByRef overload but always fills the
        ' shared NCoDestParameter and also stores NCoDest and NCoDestConnected. With the default
        ' silent = False it opens the login dialog.
        Try     ''Exception handling with the NCO setup -> important for setup connection
            If silent = True Then
                ' Same saved-data path as the overloads above: first connsap row, password key
                ' chosen by the pc column.
                Dim rs1 As ADODB.Recordset = DataBase.Execute("select * from connsap")                      'Connection parameters for the locker database form the connsap table
                rs1.MoveFirst()
                Dim pass As String
                If rs1.Fields("pc").Value = "1" Then
                    pass = Encryption.AES_Decrypt(rs1.Fields("sappassword").Value.ToString, SelfHostedWcf.Lizenz.PCID)
                Else
                    pass = Encryption.AES_Decrypt(rs1.Fields("sappassword").Value.ToString, "<ENCRYPTION_KEY>")
                End If
                If IsNothing(rs1.Fields("suser")) Or IsNothing(pass) Or IsNothing(rs1.Fields("client")) Or IsNothing(rs1.Fields("sysnum")) Or IsNothing(rs1.Fields("applicationserver")) Or IsNothing(rs1.Fields("lang")) Then
                    Throw New System.Exception("Login Information Missing")
                End If
                Try 'LocalSettings
                    NCoDestParameter.Item("LANG") = rs1.Fields("lang").Value.ToString
                    NCoDestParameter.Item("MAX_POOL_SIZE") = "5"
                    NCoDestParameter.Item("IDLE_TIMEOUT") = "600"
                    NCoDestParameter.Item("NAME") = NCoDestName
                    NCoDestParameter.Item("USER") = rs1.Fields("suser").Value.ToString
                    NCoDestParameter.Item("PASSWD") = pass
                    NCoDestParameter.Item("CLIENT") = rs1.Fields("client").Value.ToString
                    NCoDestParameter.Item("ASHOST") = rs1.Fields("applicationserver").Value.ToString       '192.168.0.1"
                    NCoDestParameter.Item("SYSNR") = rs1.Fields("sysnum").Value.ToString                   '00
                Catch ex As Exception
                    Throw New System.Exception("Login Information Missing")
                End Try

                Try
                    ' Login
                    NCoDest = RfcDestinationManager.GetDestination(NCoDestParameter) 'Destination to ping setup
                    ' Login Check
                    NCoDest.Ping()                                                             'Pinging destination try if there is an connection
                    NCoDestConnected = True
                    LogEntry("Connectiong to Sap, silent=" & silent & "): Success, host: " & NCoDestParameter.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                    Return True
                Catch rIpEx As RfcInvalidParameterException
                    LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & NCoDestParameter.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                    NCoDestConnected = False
                    Return False    'bad proxy, route or getaway
                Catch rBaseEx As RfcBaseException
                    LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & NCoDestParameter.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                    NCoDestConnected = False
                    Return False
                End Try

            Else
                ' Same dialog protocol as the ByRef overload, with an extra result 3.
                Dim LoginResult As Integer
                Try
                    '' Init connection dialog
                    NCoDestParameter.Item("MAX_POOL_SIZE") = "5"
                    NCoDestParameter.Item("IDLE_TIMEOUT") = "600"
                    NCoDestParameter.Item("NAME") = NCoDestName
                    LoginResult = FormSAPNcoLogin.ShowDialog(NCoDestParameter)
                Catch ex As Exception
                    Throw New System.Exception("Login Information Missing")
                End Try
                Select Case LoginResult
                    Case 0
                        '' Login Check
                        NCoDest = RfcDestinationManager.GetDestination(NCoDestParameter)
                        NCoDest.Ping()
                        NCoDestConnected = True
                        LogEntry("Connectiong to Sap, silent=" & silent & ": Success, host: " & NCoDestParameter.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                        Return True
                    Case 1
                        LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & NCoDestParameter.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                        NCoDestConnected = False
                        Return False
                    ' Result 3 returns False without logging and without touching
                    ' NCoDestConnected, so the flag keeps its previous value.
                    Case 3
                        Return False
                End Select
                LogEntry("Connectiong to Sap, silent=" & silent & "): Failed, host: " & NCoDestParameter.Item("ASHOST") & ", sysnumber: SYSNR", LogTypes.LogTypInformation, "", "")
                NCoDestConnected = False
                Return False
            End If
        Catch ex As Exception
            ' Any other exception clears the flag and returns False with no message to the user.
            NCoDestConnected = False
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reads TYPE from an RFC RETURN structure and applies the string rules of the overload below.
    ''' </summary>
    Public Function SapReturnIsError(ByVal ret As IRfcStructure) As Boolean               'Nco error handling check if error -> boolean
        Dim SapStatus As String = ret.GetString("TYPE")
        Return SapReturnIsError(SapStatus)
    End Function
    Public Function SapReturnIsError(ByVal ret As String) As Boolean            'Nco error handling check if error -> boolean
        ' "E", "A", "XX" and "TX" count as errors. Every other value, for example "W", "I", "S" or
        ' an empty string, returns False.
        If ret = "E" Then Return True   'Which kind of error 'X' only warning
        If ret = "A" Then Return True
        If ret = "XX" Then Return True
        If ret = "TX" Then Return True

        Return False
    End Function
    ''' <summary>
    ''' Pairs one date with a dictionary of string values for a single asset.
    ''' </summary>
    Public Structure DatedDictionary                'Struc to combine dictionaries
        Public AssetDate As Date
        Public ValueDictionary As Dictionary(Of String, String)
    End Structure
    ''' <summary>
    ''' Merges the asset tables row by row, driven by tabGENERALDATA. It works only when every input
    ''' is sorted in the same ASSET/SUBNUMBER order, because matching compares only the current row
    ''' of each table.
    ''' </summary>
    Public Function CombineRS(ByVal tabGENERALDATA As ADODB.Recordset, ByVal tabINVENTORY As ADODB.Recordset, ByVal tabTIMEDEPENDENT As ADODB.Recordset, Optional ByVal tabDEPRECIATION As ADODB.Recordset = Nothing) As ADODB.Recordset                           'combines the 3 AssetDaten tables to one (asset column is ambiguous)

        Dim fld As ADODB.Field
        Dim r_Val As New ADODB.Recordset
        Dim fieldIndex As Integer
        Dim fieldName As String
        Dim fieldSize As Integer
        Dim UseDepreciation As Boolean = Not IsNothing(tabDEPRECIATION)

        '
        'Fal nicht notwendig werden die Werte wie gewünscht aus tabinvest aufgenommen so wird jeder wert doppelt gespeichert
        'Assetdaten zusammenführen
        '
        For fieldIndex = 0 To tabGENERALDATA.Fields.Count - 1                                  'Appends the names of the fields to r_Val (recordset to combine all the data)
            ' Every general column becomes a fixed-length char column of its defined size,
            ' whatever its source type.
            fld = tabGENERALDATA.Fields(fieldIndex)
            fieldName = fld.Name
            fieldSize = fld.DefinedSize
            r_Val.Fields.Append(fieldName, ADODB.DataTypeEnum.adChar, fieldSize) 'Feldeigenschaften von anderer Tabelle
        Next
        For fieldIndex = 0 To tabINVENTORY.Fields.Count - 1
            fld = tabINVENTORY.Fields(fieldIndex)
            fieldName = fld.Name
            ' ASSET and SUBNUMBER already come from general data. Any other inventory column must
            ' have a name not used in general data, since a recordset cannot hold two fields of
            ' one name.
            If fieldName = "ASSET" Then Continue For                                           'Because Every value is stored two time, since "ASSET" is already in r_val with GAGENERAL Data is doesn't need to be appended again
            If fieldName = "SUBNUMBER" Then Continue For
            ' Inventory DATE keeps a timestamp type, while all other inventory columns become
            ' char.
            If fieldName = "DATE" Then
                r_Val.Fields.Append(fieldName, ADODB.DataTypeEnum.adDBTimeStamp) 'Feldeigenschaften von anderer Tabelle
            Else
                fieldSize = fld.DefinedSize
                r_Val.Fields.Append(fieldName, ADODB.DataTypeEnum.adChar, fieldSize) 'Feldeigenschaften von anderer Tabelle
            End If
        Next
        For fieldIndex = 0 To tabTIMEDEPENDENT.Fields.Count - 1
            fld = tabTIMEDEPENDENT.Fields(fieldIndex)
            fieldName = fld.Name                                                   'Apends the required fields
            ' Only ROOM and COSTCENTER are taken from the time-dependent table; its other columns
            ' are ignored.
            If fieldName = "ROOM" Then
                fieldSize = fld.DefinedSize
                r_Val.Fields.Append(fieldName, ADODB.DataTypeEnum.adChar, fieldSize) 'Feldeigenschaften von anderer Tabelle
            End If
            If fieldName = "COSTCENTER" Then
                fieldSize = fld.DefinedSize
                r_Val.Fields.Append(fieldName, ADODB.DataTypeEnum.adChar, fieldSize) 'Feldeigenschaften von anderer Tabelle
            End If
        Next
        If UseDepreciation Then
            For fieldIndex = 0 To tabDEPRECIATION.Fields.Count - 1
                fld = tabDEPRECIATION.Fields(fieldIndex)
                fieldName = fld.Name
                If DepreciationAreaFields.Contains(fieldName) Then
                    fieldSize = fld.DefinedSize
                    r_Val.Fields.Append(fieldName, ADODB.DataTypeEnum.adChar, fieldSize) 'Feldeigenschaften von anderer Tabelle
                End If
            Next
        End If
        ' A client-side cursor lets the recordset be opened with no connection and filled in
        ' memory.
        r_Val.CursorLocation = ADODB.CursorLocationEnum.adUseClient             'erstellen der neuen Tabelle mit ASSETDaten Zusammengefügt
        Try
            ' If the field layout cannot be opened, the error is logged and an empty, unopened
            ' recordset is returned instead.
            r_Val.Open()
        Catch ex As Exception
            LogEntry(ex.Message, MainModule.LogTypes.LogTypeError, "", "")
            Return New ADODB.Recordset
        End Try
        ' With no general rows the opened recordset is returned empty, and the other tables are
        ' not read.
        If tabGENERALDATA.RecordCount > 0 Then
            tabGENERALDATA.MoveFirst()
            If tabINVENTORY.RecordCount > 0 Then tabINVENTORY.MoveFirst()
            If tabTIMEDEPENDENT.RecordCount > 0 Then tabTIMEDEPENDENT.MoveFirst()
            If UseDepreciation AndAlso tabDEPRECIATION.RecordCount > 0 Then tabDEPRECIATION.MoveFirst()
            Do While Not tabGENERALDATA.EOF
                r_Val.AddNew()
                ' Field names line up because every general column was appended above with the
                ' same name.
                For Each afield In tabGENERALDATA.Fields
                    r_Val.Fields(afield.name).Value = afield.Value
                Next

                ' Inventory advances only on a match. Example: general A1, A2, A3 and inventory
                ' A1, A3 give a match for A1, a skipped A2 with the inventory cursor kept on A3,
                ' and then a match for A3.
                If Not tabINVENTORY.EOF AndAlso tabINVENTORY.Fields("ASSET").Value = tabGENERALDATA.Fields("ASSET").Value AndAlso tabINVENTORY.Fields("SUBNUMBER").Value = tabGENERALDATA.Fields("SUBNUMBER").Value Then 'Checks wether both representes the same
                    For Each afield In tabINVENTORY.Fields
                        r_Val.Fields(afield.name).Value = afield.Value
                    Next
                    tabINVENTORY.MoveNext()
                End If

                ' Unlike inventory, this table advances on every general row, match or not. It
                ' therefore has to hold exactly one row per asset in the same order and at least
                ' as many rows as general data.
                If tabTIMEDEPENDENT.Fields("ASSET").Value = tabGENERALDATA.Fields("ASSET").Value And tabTIMEDEPENDENT.Fields("SUBNUMBER").Value = tabGENERALDATA.Fields("SUBNUMBER").Value Then 'Checks wether both representes the same
                    r_Val.Fields("ROOM").Value = tabTIMEDEPENDENT.Fields("ROOM").Value
                    r_Val.Fields("COSTCENTER").Value = tabTIMEDEPENDENT.Fields("COSTCENTER").Value

                End If
                tabTIMEDEPENDENT.MoveNext()

                If UseDepreciation Then
                    ' Matched like inventory. An asset with no depreciation row gets empty strings
                    ' in the depreciation columns, not leftover values.
                    If Not tabDEPRECIATION.EOF AndAlso tabDEPRECIATION.Fields("ASSET").Value = tabGENERALDATA.Fields("ASSET").Value AndAlso tabDEPRECIATION.Fields("SUBNUMBER").Value = tabGENERALDATA.Fields("SUBNUMBER").Value Then 'Checks wether both representes the same
                        For Each afield In tabDEPRECIATION.Fields
                            If DepreciationAreaFields.Contains(afield.Name) Then
                                r_Val.Fields(afield.name).Value = afield.Value
                            End If
                        Next
                        tabDEPRECIATION.MoveNext()
                    Else            'No Depreciationdata available blank fields
                        For Each afield In tabDEPRECIATION.Fields
                            If DepreciationAreaFields.Contains(afield.Name) Then
                                r_Val.Fields(afield.name).Value = ""
                            End If
                        Next
                    End If
                End If
                ' Advancing the driving table last keeps the other cursors' comparisons tied to
                ' the current asset.
                tabGENERALDATA.MoveNext()
            Loop
        End If
        Return r_Val
    End Function
    ''' <summary>
    ''' Builds an in-memory client recordset whose columns mirror the RFC table's metadata, then
    ''' copies every row as text, except date columns.
    ''' </summary>
    Public Function TableToAdoRs(ByVal table As IRfcTable) As ADODB.Recordset           'Table to recordset
        Dim r_Val As New ADODB.Recordset
        Dim meta As RfcElementMetadata
        Dim line As Integer
        Dim Row As IRfcStructure
        Dim i As Integer, j As Integer
        Dim txtstr As String
        Dim p As Integer
        Try
            ' A table with no columns returns an empty, unopened recordset. A table with columns
            ' but no rows returns an opened recordset with no rows.
            If table.ElementCount = 0 Then                                      'If there is no data return an empty recordset
                r_Val = New ADODB.Recordset
                Return r_Val
            End If
            For i = 0 To table.ElementCount - 1                                 'Add the name to every column
                meta = table.GetElementMetadata(i)
                Select Case meta.Name                                           'Special Types
                    Case "DATE"
                        r_Val.Fields.Append(meta.Name, ADODB.DataTypeEnum.adDBTimeStamp)
                    Case "TO_DATE"
                        r_Val.Fields.Append(meta.Name, ADODB.DataTypeEnum.adDBTimeStamp)
                    Case "FROM_DATE"
                        r_Val.Fields.Append(meta.Name, ADODB.DataTypeEnum.adDBTimeStamp)
                    ' The Case value equals the name only for names in NumberFields. Example: a
                    ' listed "AMOUNT" compares "AMOUNT" to "AMOUNT" and becomes decimal, while an
                    ' unlisted "ROOM" compares "ROOM" to "ROOM " and moves on to the next Case.
                    Case IIf(NumberFields.Contains(meta.Name), meta.Name, meta.Name & " ") 'SAP NCO appends a Space to every Number Field, this has to be renoved
                        r_Val.Fields.Append(meta.Name, ADODB.DataTypeEnum.adDecimal)
                    ' SHIFT_FACT is always decimal, whether or not it is listed in NumberFields.
                    Case "SHIFT_FACT" 'WTF Broken GGG_Shift Fact
                        r_Val.Fields.Append(meta.Name, ADODB.DataTypeEnum.adDecimal)
                    Case Else
                        If {"DATE", "TO_DATE", "FROM_DATE"}.Contains(meta.Name) Then
                            r_Val.Fields.Append(meta.Name, ADODB.DataTypeEnum.adChar, System.Math.Max(meta.UcLength + 2, DateFormatString.Length))
                        Else
                            ' Char columns are two characters wider than the element's UcLength.
                            r_Val.Fields.Append(meta.Name, ADODB.DataTypeEnum.adChar, (meta.UcLength + 2)) ' renom kein describe done von dev workplace dieser wert ist nicht zubeziehen
                        End If
                End Select
            Next
            r_Val.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            r_Val.Open()
            ' One AddNew per RFC row. The next AddNew commits the previous row, and the Update
            ' after the loop commits the last one.
            For i = 0 To table.RowCount - 1
                Row = table(i)
                r_Val.AddNew()                                                  'for every row add a new line
                For j = 0 To table.ElementCount - 1
                    Try
                        txtstr = Row(j).GetValue.ToString                       'Get value
                        p = 0
                        ' Replaces each single quote with ´, one character for one, so the length
                        ' does not change and the scan goes on after the replaced position.
                        ' Example: "O'Neil's" becomes "O´Neil´s".
                        Do
                            line = InStr(p + 1, txtstr, Chr(39))                'Single quitation marks have to be adjusted to prohibit error on insert or updates
                            If line = 0 Then Exit Do
                            txtstr = Left(txtstr, line - 1) & "´" & Right(txtstr, Len(txtstr) - line - Len(Chr(39)) + 1)
                            p = line
                        Loop
                        Try
                            ' Date columns are parsed as yyyy-MM-dd. A value that fails to parse
                            ' is stored as Date.MinValue, and Continue For skips the plain text
                            ' assignment.
                            If {"DATE", "TO_DATE", "FROM_DATE"}.Contains(table.GetElementMetadata(j).Name) Then
                                r_Val.Fields(j).Value = ParseCustomDate(txtstr.Trim, "yyyy-MM-dd")
                                Continue For
                            End If
                        Catch ex As Exception
                            r_Val.Fields(j).Value = Date.MinValue
                            Continue For
                        End Try
                        ' Every other column receives the text value, including decimal columns,
                        ' which are left to ADO's conversion from text.
                        r_Val.Fields(j).Value = txtstr
                    Catch ex As Exception
                        ReportException(ex, False)
                    End Try

                Next
            Next
            r_Val.Update()
        Catch ex As Exception
            ' Any other failure is reported and shown, and the partly filled recordset is still
            ' returned.
            ReportException(ex, False)
            MsgBox("SAP Nco Error")
        End Try
        Return r_Val
    End Function
    ''' <summary>
    ''' Converts each RFC row into a dictionary from column name to text, one array entry per row,
    ''' in table order.
    ''' </summary>
    Public Function TableToArray(ByVal table As IRfcTable) As Dictionary(Of String, String)()
        Dim r_Val(-1) As Dictionary(Of String, String)          'Dictionaryarray
        ' Sized to the row count up front, so a table with no rows yields an empty array.
        ReDim Preserve r_Val(table.RowCount - 1)
        Dim Row As IRfcStructure
        Dim i As Integer, j As Integer, line As Integer
        Dim txtstr As String, columnName As String
        Dim p As Integer
        Dim dic As Dictionary(Of String, String)
        Try
            If table.ElementCount = 0 Then
                ' A table with no columns also yields an empty array.
                r_Val = New Dictionary(Of String, String)(-1) {}
                Return r_Val
            End If
            For i = 0 To table.RowCount - 1
                Row = table(i)
                dic = New Dictionary(Of String, String)
                For j = 0 To table.ElementCount - 1
                    Try
                        columnName = table.GetElementMetadata(j).Name
                        txtstr = Row(j).GetValue.ToString
                        p = 0
                        ' Same quote replacement as TableToAdoRs.
                        Do
                            line = InStr(p + 1, txtstr, Chr(39))  ''Save Value
                            If line = 0 Then Exit Do
                            txtstr = Left(txtstr, line - 1) & "´" & Right(txtstr, Len(txtstr) - line - Len(Chr(39)) + 1)
                            p = line
                        Loop
                        Try
                            ' DATE is read by NcoStringToDate and reformatted with
                            ' DateFormatString, so an unreadable value ends up as Date.MinValue in
                            ' that format. TO_DATE and FROM_DATE are always blanked.
                            If {"DATE", "TO_DATE", "FROM_DATE"}.Contains(columnName) Then
                                If columnName.Equals("DATE") Then
                                    Dim d As Date = NcoStringToDate(txtstr)
                                    txtstr = d.ToString(DateFormatString)
                                Else
                                    txtstr = ""
                                End If
                            End If
                        Catch ex As Exception
                            txtstr = ""
                        End Try
                        ' A repeated column name makes Add throw. The exception is reported and
                        ' the first value is kept.
                        dic.Add(columnName, txtstr)

                    Catch ex As Exception
                        ReportException(ex, False)
                    End Try
                Next
                r_Val(i) = dic
            Next
        Catch ex As Exception
            ReportException(ex, False)
            MsgBox("SAP Nco Error")
        End Try
        Return r_Val
    End Function
    ''' <summary>
    ''' Reads the year from characters 0–3, the month from 5–6 and the day from 8–9, so any single
    ''' separator character is accepted.
    ''' </summary>
    Public Function NcoStringToDate(ByVal dateString As String) As Date
        Try
            Dim year As Integer = CInt(dateString.Substring(0, 4))
            Dim month As Integer = CInt(dateString.Substring(5, 2))
            Dim day As Integer = CInt(dateString.Substring(8, 2))
            ' A zero month or day returns Date.MinValue. A short string, non-digits or an
            ' impossible date such as day 31 in a 30-day month throw, and the Catch returns
            ' Date.MinValue too.
            If month = 0 OrElse day = 0 Then
                Return Date.MinValue
            End If
            Dim r As Date = New Date(year, month, day)
            Return r
        Catch ex As Exception
            Return Date.MinValue
        End Try
    End Function

    ''' <summary>
    ''' Merges by array index, so the inventory and time-dependent arrays need at least as many
    ''' entries as general data, in the same asset order. The result is keyed by ASSET and SUBNUMBER
    ''' concatenated, for example "1000" and "0" giving "10000".
    ''' </summary>
    Public Function CombineArray(ByVal tabGENERALDATA() As Dictionary(Of String, String), ByVal tabINVENTORY() As Dictionary(Of String, String), ByVal tabTIMEDEPENDENT() As Dictionary(Of String, String), Optional ByVal tabDEPRECIATION() As Dictionary(Of String, String) = Nothing) As Dictionary(Of String, Dictionary(Of String, String))                           'combines the 3 AssetDaten tables to one (asset column is ambiguous)
        Dim r_Val As New Dictionary(Of String, Dictionary(Of String, String))
        Dim UseDepreciation As Boolean = Not IsNothing(tabDEPRECIATION)
        Dim TempKey As String = ""
        Dim DepIndex As Integer = 0
        '
        'Fal nicht notwendig werden die Werte wie gewünscht aus tabinvest aufgenommen so wird jeder wert doppelt gespeichert
        'Assetdaten zusammenführen
        '
        For i As Integer = 0 To tabGENERALDATA.Length - 1                                 'Combine the values of every asset into one dictionary
            Dim dict As New Dictionary(Of String, String)
            TempKey = tabGENERALDATA(i)("ASSET") & tabGENERALDATA(i)("SUBNUMBER")
            For Each kvp As KeyValuePair(Of String, String) In tabGENERALDATA(i)             'Add values to dictionary
                ' Keys already present are kept, so general data wins over inventory, inventory
                ' over time-dependent, and time-dependent over depreciation.
                If Not dict.ContainsKey(kvp.Key) Then
                    dict.Add(kvp.Key, kvp.Value)
                End If
            Next
            For Each kvp As KeyValuePair(Of String, String) In tabINVENTORY(i)
                If Not dict.ContainsKey(kvp.Key) Then
                    dict.Add(kvp.Key, kvp.Value)
                End If
            Next
            For Each kvp As KeyValuePair(Of String, String) In tabTIMEDEPENDENT(i)
                If Not dict.ContainsKey(kvp.Key) Then
                    dict.Add(kvp.Key, kvp.Value)
                End If
            Next
            ' Depreciation is matched with its own cursor, which advances only when its key equals
            ' the current asset. Assets without a depreciation row simply lack those keys.
            If UseDepreciation AndAlso DepIndex < tabDEPRECIATION.Length AndAlso tabDEPRECIATION(DepIndex)("ASSET") & tabDEPRECIATION(DepIndex)("SUBNUMBER") = TempKey Then
                For Each kvp As KeyValuePair(Of String, String) In tabDEPRECIATION(DepIndex)
                    If Not dict.ContainsKey(kvp.Key) Then
                        dict.Add(kvp.Key, kvp.Value)
                    End If
                Next
                DepIndex += 1
            End If
            ' A key produced twice, such as a repeated asset/subnumber pair, makes Add throw.
            ' Nothing here catches it, so the exception reaches the caller.
            r_Val.Add(TempKey, dict)
        Next
        Return r_Val
    End Function
End Module
