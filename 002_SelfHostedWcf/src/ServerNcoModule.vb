' Builds SAP .NET Connector destinations from login data stored in the connsap table, checks them
' with a ping, and turns RFC tables into ADO recordsets. CreateNCoDest is the path that fills the
' shared NCoDestParameter and NCoDest and sets NCoDestConnected for other code to read. Both
' private CreateDestination overloads repeat the same read, decrypt and ping steps, but only when
' silent and FromSavedData are both True. Each of these readers takes the first connsap row and
' picks the decryption key from its pc column. TableToAdoRs and CombineRS build disconnected
' client-side recordsets, and CombineRS joins three of them on ASSET and SUBNUMBER.
Imports SAP.Middleware.Connector
Imports Microsoft.Win32
Imports System.Management


Module ServerNcoModule

    ''' <summary>
    ''' Shared parameter set that CreateNCoDest fills; it lives for the whole module, so each call
    ''' overwrites the values written by the previous one.
    ''' </summary>
    Public NCoDestParameter As New RfcConfigParameters
    ''' <summary>
    ''' Stays Nothing until GetDestination succeeds in CreateNCoDest.
    ''' </summary>
    Public NCoDest As RfcDestination
    ''' <summary>
    ''' Written into the NAME parameter by CreateNCoDest and by the parameter-set overload of
    ''' CreateDestination.
    ''' </summary>
    Public NCoDestName As String = "NCoDestParameter"
    ''' <summary>
    ''' Becomes True only after a successful ping in CreateNCoDest; every failure path there resets
    ''' it to False.
    ''' </summary>
    Public NCoDestConnected As Boolean = False
    ''' <summary>
    ''' Returns True only when silent and FromSavedData are both True and the ping succeeds. Any
    ''' other flag combination falls through to the close call and returns the default False. The
    ''' local param set is filled here but is read afterwards only for the log text.
    ''' </summary>
    Private Function CreateDestination(name As String, Optional silent As Boolean = True, Optional FromSavedData As Boolean = False) As Boolean
        Dim param As New RfcConfigParameters
        Try
            DBLayer.open_connection("")

            If silent = True Then
                If FromSavedData = True Then
                    ' Only the first row of connsap is used; MoveFirst on an empty recordset
                    ' raises an ADO error, which the outer Catch logs.
                    Dim sap As ADODB.Recordset = DBLayer.execute_Query("select * from connsap")
                    Dim ss As String
                    sap.MoveFirst()
                    ' pc equal to "1" selects decryption keyed by Lizenz.PCID; any other value
                    ' uses the fixed key in the Else branch.
                    If sap.Fields("pc").Value = "1" Then
                        ss = Encryption.AES_Decrypt(sap.Fields("sappassword").Value.ToString, Lizenz.PCID)
                    Else
                        ss = Encryption.AES_Decrypt(sap.Fields("sappassword").Value.ToString, "<ENCRYPTION_KEY>")
                    End If

                    If IsNothing(sap.Fields("suser")) _
                                            Or IsNothing(ss) _
                                            Or IsNothing(sap.Fields("client")) _
                                            Or IsNothing(sap.Fields("sysnum")) _
                                            Or IsNothing(sap.Fields("applicationserver")) _
                                            Or IsNothing(sap.Fields("lang")) _
                                            Then
                        Throw New Exception("Login Information Missing")
                    End If

                    ' A failure while reading a field or setting a parameter is rethrown as "Login
                    ' Information Missing", which the outer Catch then logs.
                    Try
                        param("LANG") = sap.Fields("lang").Value.ToString
                        ' Allows at most 5 pooled connections and drops idle ones after 600
                        ' seconds.
                        param("MAX_POOL_SIZE") = "5"
                        param("IDLE_TIMEOUT") = "600"
                        param("NAME") = name
                        param("USER") = sap.Fields("suser").Value.ToString
                        param("PASSWD") = ss
                        param("CLIENT") = sap.Fields("client").Value.ToString
                        param("ASHOST") = sap.Fields("applicationserver").Value.ToString
                        param("SYSNR") = sap.Fields("sysnum").Value.ToString
                    Catch ex As Exception
                        Throw New Exception("Login Information Missing")
                    End Try

                    Try
                        ' The ping looks the destination up by name through RfcDestinationManager,
                        ' not through the param set built above.
                        RfcDestinationManager.GetDestination(name).Ping()
                        Call ClassLog.LogEntry("Sap.Connect(silent=" & CStr(silent) & ",FromSavedData=" & CStr(FromSavedData) & "): Success, host: " & param("ASHOST") & ", sysnumber: " & param("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                        Return True
                    Catch exRfcInvalidParamExc As RfcInvalidParameterException
                        Call ClassLog.LogEntry("Sap.Connect(silent=" & CStr(silent) & ",FromSavedData=" & CStr(FromSavedData) & "): Failed, host: " & param("ASHOST") & ", sysnumber: " & param("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                        Return False
                    Catch exRfcException As RfcBaseException
                        Call ClassLog.LogEntry("Sap.Connect(silent=" & CStr(silent) & ",FromSavedData=" & CStr(FromSavedData) & "): Failed, host: " & param("ASHOST") & ", sysnumber: " & param("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                        Return False
                    End Try
                End If
            End If

            Call DBLayer.close_connection()
        Catch ex As Exception
            ' Logs the error, and the function then returns the default False.
            Call ClassLog.LogEntry(ex.Message, ClassLog.LogTypes.LogTypeError, "")
        End Try

    End Function
    ''' <summary>
    ''' Same steps as the name-based overload, except that it fills the caller's parameter set in
    ''' place, sets NAME to NCoDestName and pings the destination built from those parameters. Every
    ''' path that does not reach a successful ping returns False, including the cases where silent
    ''' or FromSavedData is False.
    ''' </summary>
    Private Function CreateDestination(ByRef parameters As RfcConfigParameters, Optional silent As Boolean = True, Optional FromSavedData As Boolean = False) As Boolean
        Try
            DBLayer.open_connection("")

            If silent = True Then
                If FromSavedData = True Then
                    Dim sap As ADODB.Recordset = DBLayer.execute_Query("select * from connsap")
                    Dim ss As String
                    sap.MoveFirst()
                    If sap.Fields("pc").Value = "1" Then
                        ss = Encryption.AES_Decrypt(sap.Fields("sappassword").Value.ToString, Lizenz.PCID)
                    Else
                        ss = Encryption.AES_Decrypt(sap.Fields("sappassword").Value.ToString, "<ENCRYPTION_KEY>")
                    End If

                    If IsNothing(sap.Fields("suser")) _
                                            Or IsNothing(ss) _
                                            Or IsNothing(sap.Fields("client")) _
                                            Or IsNothing(sap.Fields("sysnum")) _
                                            Or IsNothing(sap.Fields("applicationserver")) _
                                            Or IsNothing(sap.Fields("lang")) _
                                            Then
                        Throw New Exception("Login Information Missing")
                    End If

                    Try
                        parameters("LANG") = sap.Fields("lang").Value.ToString
                        parameters("MAX_POOL_SIZE") = "5"
                        parameters("IDLE_TIMEOUT") = "600"
                        parameters("NAME") = NCoDestName
                        parameters("USER") = sap.Fields("suser").Value.ToString
                        parameters("PASSWD") = ss
                        parameters("CLIENT") = sap.Fields("client").Value.ToString
                        parameters("ASHOST") = sap.Fields("applicationserver").Value.ToString
                        parameters("SYSNR") = sap.Fields("sysnum").Value.ToString
                    Catch ex As Exception
                        Throw New Exception("Login Information Missing")
                    End Try

                    Try
                        ' The ping uses the filled parameters themselves, so a success shows that
                        ' the stored credentials work.
                        RfcDestinationManager.GetDestination(parameters).Ping()

                        Call ClassLog.LogEntry("Sap.Connect(silent=" & CStr(silent) & ",FromSavedData=" & CStr(FromSavedData) & "): Success, host: " & parameters("ASHOST") & ", sysnumber: " & parameters("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                        Return True
                    Catch exRfcInvalidParamExc As RfcInvalidParameterException
                        Call ClassLog.LogEntry("silent=" & CStr(silent) & ",FromSavedData=" & CStr(FromSavedData) & "): Failed, host: " & parameters("ASHOST") & ", sysnumber: " & parameters("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                        Return False
                    Catch exRfcException As RfcBaseException
                        Call ClassLog.LogEntry("Sap.Connect(silent=" & CStr(silent) & ",FromSavedData=" & CStr(FromSavedData) & "): Failed, host: " & parameters("ASHOST") & ", sysnumber: " & parameters("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                        Return False
                    End Try
                End If
                ' Reached when FromSavedData is False.
                Return False
            End If
            ' Reached when silent is False.
            Return False
        Catch ex As Exception
            Call ClassLog.LogEntry(ex.Message, ClassLog.LogTypes.LogTypeError, "")
            ' Any error from the database read, the decryption or the login check ends here as
            ' False after being logged.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads connsap, fills NCoDestParameter, creates NCoDest, pings it and records the result in
    ''' NCoDestConnected. dbConnected says whether the caller already holds an open DBLayer
    ''' connection. Only when it is False does this function open the connection, and then every
    ''' exit path closes it again.
    ''' </summary>
    Public Function CreateNCoDest(ByVal dbConnected As Boolean) As Boolean
        ' Always True; used only in the log text.
        Dim silent As Boolean = True
        Try
            If Not dbConnected Then
                DBLayer.open_connection("")
            End If


            Dim sap As ADODB.Recordset = DBLayer.execute_Query("select * from connsap")
            Dim ss As String
            ' As in the other readers, only the first row counts, and an empty table ends in the
            ' outer Catch.
            sap.MoveFirst()
            If sap.Fields("pc").Value = "1" Then
                ss = Encryption.AES_Decrypt(sap.Fields("sappassword").Value.ToString, Lizenz.PCID)
            Else
                ss = Encryption.AES_Decrypt(sap.Fields("sappassword").Value.ToString, "<ENCRYPTION_KEY>")
            End If

            If IsNothing(sap.Fields("suser")) _
                                    Or IsNothing(ss) _
                                    Or IsNothing(sap.Fields("client")) _
                                    Or IsNothing(sap.Fields("sysnum")) _
                                    Or IsNothing(sap.Fields("applicationserver")) _
                                    Or IsNothing(sap.Fields("lang")) _
                                    Then
                Throw New Exception("Login Information Missing")
            End If

            Try
                NCoDestParameter("LANG") = sap.Fields("lang").Value.ToString
                NCoDestParameter("MAX_POOL_SIZE") = "5"
                NCoDestParameter("IDLE_TIMEOUT") = "600"
                NCoDestParameter("NAME") = NCoDestName
                NCoDestParameter("USER") = sap.Fields("suser").Value.ToString
                NCoDestParameter("PASSWD") = ss
                NCoDestParameter("CLIENT") = sap.Fields("client").Value.ToString
                NCoDestParameter("ASHOST") = sap.Fields("applicationserver").Value.ToString
                NCoDestParameter("SYSNR") = sap.Fields("sysnum").Value.ToString
            Catch ex As Exception
                Throw New Exception("Login Information Missing")
            End Try

            Try
                ' NCoDest is assigned before the ping, so when only the ping fails it already
                ' holds the new destination while NCoDestConnected is False; callers should test
                ' the flag, not NCoDest.
                NCoDest = RfcDestinationManager.GetDestination(NCoDestParameter)
                NCoDest.Ping()
                NCoDestConnected = True

                Call ClassLog.LogEntry("Connectiong to Sap, silent=" & CStr(silent) & "): Success, host: " & NCoDestParameter("ASHOST") & ", sysnumber: " & NCoDestParameter("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                If Not dbConnected Then
                    DBLayer.close_connection()
                End If
                Return True
            Catch exRfcInvalidParamExc As RfcInvalidParameterException
                Call ClassLog.LogEntry("Connectiong to Sap, silent=" & CStr(silent) & "): Failed, host: " & NCoDestParameter("ASHOST") & ", sysnumber: " & NCoDestParameter("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                NCoDestConnected = False
                If Not dbConnected Then
                    DBLayer.close_connection()
                End If
                Return False
            Catch exRfcException As RfcBaseException
                Call ClassLog.LogEntry("Connectiong to Sap, silent=" & CStr(silent) & "): Failed, host: " & NCoDestParameter("ASHOST") & ", sysnumber: " & NCoDestParameter("SYSNR"), ClassLog.LogTypes.LogTypInformation, "")
                NCoDestConnected = False
                If Not dbConnected Then
                    DBLayer.close_connection()
                End If
                Return False
            End Try
        Catch ex As Exception
            ' Errors other than RFC ones, including "Login Information Missing", are shown in a
            ' message box instead of being logged.
            Call MsgBox(ex.Message)
            NCoDestConnected = False
            If Not dbConnected Then DBLayer.close_connection()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the TYPE field of a return structure and classifies it with the string overload.
    ''' </summary>
    Public Function SapReturnIsError(ByVal ret As IRfcStructure) As Boolean
        Dim retType As String = ret.GetString("TYPE")
        Return SapReturnIsError(retType)
    End Function

    ''' <summary>
    ''' Only the exact codes E, A, XX and TX count as errors; for example, "W" or "S" returns False.
    ''' </summary>
    Public Function SapReturnIsError(ByVal ret As String) As Boolean
        If ret = "E" Then Return True
        If ret = "A" Then Return True
        If ret = "XX" Then Return True
        If ret = "TX" Then Return True

        Return False
    End Function


    ''' <summary>
    ''' Builds one column set from all general-data columns, the inventory columns except ASSET and
    ''' SUBNUMBER, and ROOM and COSTCENTER from the time-dependent table, then adds one row per
    ''' general-data row. Column names must not repeat across the inputs beyond the skipped keys,
    ''' because Append rejects a duplicate name.
    ''' </summary>
    Public Function CombineRS(tabGENRALDATA As ADODB.Recordset, tabINVENTORY As ADODB.Recordset, tabTIMEDEPENDENT As ADODB.Recordset) As ADODB.Recordset

        Dim rs As New ADODB.Recordset
        Dim i As Integer
        Dim EntFeldName As String
        Dim AnzahlDerStellen As Integer
        Dim entFeld As Object

        For i = 0 To tabGENRALDATA.Fields.Count - 1
            EntFeldName = tabGENRALDATA.Fields(i).Name
            AnzahlDerStellen = tabGENRALDATA.Fields(i).DefinedSize
            ' Every general-data column becomes fixed-length text of its defined size, whatever
            ' its source type.
            rs.Fields.Append(EntFeldName, ADODB.DataTypeEnum.adChar, AnzahlDerStellen)

        Next

        For i = 0 To tabINVENTORY.Fields.Count - 1
            EntFeldName = tabINVENTORY.Fields(i).Name
            ' The key columns are taken from the general-data table alone.
            If EntFeldName = "ASSET" Then Continue For
            If EntFeldName = "SUBNUMBER" Then Continue For
            ' DATE becomes a timestamp column; all other inventory columns are fixed-length text.
            If EntFeldName = "DATE" Then
                rs.Fields.Append(EntFeldName, ADODB.DataTypeEnum.adDBTimeStamp)
            Else
                AnzahlDerStellen = tabINVENTORY.Fields(i).DefinedSize
                rs.Fields.Append(EntFeldName, ADODB.DataTypeEnum.adChar, AnzahlDerStellen)
            End If
        Next

        For i = 0 To tabTIMEDEPENDENT.Fields.Count - 1
            EntFeldName = tabTIMEDEPENDENT.Fields(i).Name
            ' Only ROOM and COSTCENTER are appended; if either is missing, the assignments in the
            ' matching loop below fail on the absent column.
            If EntFeldName = "ROOM" Then
                AnzahlDerStellen = tabTIMEDEPENDENT.Fields(i).DefinedSize
                rs.Fields.Append(EntFeldName, ADODB.DataTypeEnum.adChar, AnzahlDerStellen)
            End If
            If EntFeldName = "COSTCENTER" Then
                AnzahlDerStellen = tabTIMEDEPENDENT.Fields(i).DefinedSize
                rs.Fields.Append(EntFeldName, ADODB.DataTypeEnum.adChar, AnzahlDerStellen)
            End If
        Next

        ' Client-side recordset with no connection; all fields must be appended before Open.
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        rs.Open()

        tabGENRALDATA.MoveFirst()

        Do Until tabGENRALDATA.EOF
            rs.AddNew()

            For Each entFeld In tabGENRALDATA.Fields
                rs.Fields(entFeld.name).Value = tabGENRALDATA.Fields(entFeld.name)
            Next

            ' For each general-data row, the inventory table is scanned from its start and only
            ' the first row matching both ASSET and SUBNUMBER is copied; with no match those
            ' columns stay unset. With 1000 rows in each table, that is up to 1,000,000
            ' comparisons.
            tabINVENTORY.MoveFirst()
            Do Until tabINVENTORY.EOF
                If tabINVENTORY.Fields("ASSET").Value = tabGENRALDATA.Fields("ASSET").Value And tabINVENTORY.Fields("SUBNUMBER").Value = tabGENRALDATA.Fields("SUBNUMBER").Value Then
                    For Each entFeld In tabINVENTORY.Fields
                        rs.Fields(entFeld.name).Value = tabINVENTORY.Fields(entFeld.name)
                    Next
                    Exit Do
                End If
                tabINVENTORY.MoveNext()
            Loop

            ' Every matching time-dependent row is applied in turn, so if an asset has several
            ' rows, the last match decides ROOM and COSTCENTER.
            tabTIMEDEPENDENT.MoveFirst()
            Do Until tabTIMEDEPENDENT.EOF
                If tabTIMEDEPENDENT.Fields("ASSET").Value = tabGENRALDATA.Fields("ASSET").Value And tabTIMEDEPENDENT.Fields("SUBNUMBER").Value = tabGENRALDATA.Fields("SUBNUMBER").Value Then
                    rs.Fields("ROOM").Value = tabTIMEDEPENDENT.Fields("ROOM").Value
                    rs.Fields("COSTCENTER").Value = tabTIMEDEPENDENT.Fields("COSTCENTER").Value
                End If
                tabTIMEDEPENDENT.MoveNext()
            Loop

            tabGENRALDATA.MoveNext()
        Loop

        ' tabGENRALDATA and tabTIMEDEPENDENT are left positioned at EOF.
        CombineRS = rs

    End Function

    ''' <summary>
    ''' Copies an RFC table into a new client-side ADO recordset, with one column per element and
    ''' one record per row. Errors are logged and shown in a message box, and whatever was filled up
    ''' to that point is still returned.
    ''' </summary>
    Public Function TableToAdoRs(table As IRfcTable) As ADODB.Recordset
        TableToAdoRs = New ADODB.Recordset
        Dim containsDateTime As Boolean = False
        Try

            For i As Integer = 0 To table.ElementCount - 1
                Dim fieldParameter As RfcElementMetadata = table.GetElementMetadata(i)
                ' DATE, TO_DATE and FROM_DATE become timestamps, QUANTITY and SHIFT_FACT become
                ' decimals, and every other element becomes fixed-length text sized by its
                ' NucLength.
                Select Case fieldParameter.Name
                    Case "DATE"
                        TableToAdoRs.Fields.Append(fieldParameter.Name, ADODB.DataTypeEnum.adDBTimeStamp)
                        containsDateTime = True
                    Case "TO_DATE"
                        TableToAdoRs.Fields.Append(fieldParameter.Name, ADODB.DataTypeEnum.adDBTimeStamp)
                    Case "FROM_DATE"
                        TableToAdoRs.Fields.Append(fieldParameter.Name, ADODB.DataTypeEnum.adDBTimeStamp)
                    Case "QUANTITY"
                        TableToAdoRs.Fields.Append(fieldParameter.Name, ADODB.DataTypeEnum.adDecimal)
                    Case "SHIFT_FACT"
                        TableToAdoRs.Fields.Append(fieldParameter.Name, ADODB.DataTypeEnum.adDecimal)
                    Case Else
                        TableToAdoRs.Fields.Append(fieldParameter.Name, ADODB.DataTypeEnum.adChar, fieldParameter.NucLength)
                End Select
            Next

            TableToAdoRs.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            TableToAdoRs.Open()

            Dim row As IRfcStructure

            For j As Integer = 0 To table.RowCount - 1
                row = table(j)
                TableToAdoRs.AddNew()
                For i As Integer = 0 To table.ElementCount - 1
                    Dim txt As String

                    ' Each value is stored through its string form, so the target column type does
                    ' the conversion.
                    txt = row(i).GetValue.ToString
                    Dim lastPos As Integer
                    Dim pos As Integer
                    lastPos = 0
                    ' Replaces each apostrophe with ´. For example, "a'b" gives pos 2, Left gives
                    ' "a", and Right takes 3-2-1+1 = 1 character, "b", so the result is "a´b"; the
                    ' next search starts at 3 and finds none.
                    Do
                        pos = InStr(lastPos + 1, txt, "'")

                        If pos = 0 Then Exit Do
                        txt = Left(txt, pos - 1) & "´" & Right(txt, Len(txt) - pos - Len("'") + 1)
                        lastPos = pos
                    Loop

                    ' Applies to every column: this exact all-zero date text is replaced before
                    ' the assignment below.
                    If txt = "0000-00-00" Then
                        txt = "00:00:00"
                    End If
                    TableToAdoRs.Fields(i).Value = txt
                Next
                ' Commits each record before the next AddNew starts a new one.
                TableToAdoRs.Update()
            Next

        Catch ex As Exception
            ' Shows the error text through the log display, then a generic message box.
            Call ClassLog.LogDisplay(ex.Message, ClassLog.LogTypes.LogTypeError)

            Call MsgBox("SAP Nco Error")
        End Try

    End Function
End Module
