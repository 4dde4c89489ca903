' Serves the scanner side of an asset inventory. It looks up station parameters and hands out
' inventory runs with their asset and equipment rows. It takes scanned values back into tbl_asset
' and tbl_equipment, sends asset labels to a printer, and moves fixed-width records through the
' t4spbuffer table. Most interface methods call an overload with an empty connection string and
' then write a German log line, while the overloads open DBLayer's connection, run positional '?'
' queries and close it again; callees with a connected flag skip their own open and close when it
' is True. Dates travel as text in a format read once per instance from station_parameter into
' DateFormatString and the DF position fields, which ParseDate and ParseDateMssql then use.
Imports System.Globalization

Public Class DataService : Implements IDataService
    ''' <summary>
    ''' Exposes the connection string that ReadData and WriteData use when they are called through
    ''' the interface.
    ''' </summary>
    Public Function GetAccessDatabaseString() As String
        Return MRegistry.AccessDatabaseString
    End Function

    ''' <summary>
    ''' Calls the four-argument overload with connected False and the default connection string, so
    ''' it opens and closes its own connection; a Nothing result is logged as an empty quote pair.
    ''' </summary>
    Public Function GetXvalue(station As String, xparameter As String) As String Implements IDataService.GetXvalue
        Dim s = GetXvalue(station, xparameter, False, "")

        ' The log call sits in its own Try so that a failure while logging cannot replace the
        ' result that is returned.
        Try
            ClassLog.LogDisplay("Für '" & station & "' wurde zum Parameter '" & xparameter & "' '" & s & "' zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)
        Catch ex As Exception

        End Try

        Return s

    End Function

    ''' <summary>
    ''' The number in the log is the number of runs, not of assets. The overload runs outside the
    ''' Try, so a database failure during the lookup reaches the caller.
    ''' </summary>
    Public Function GetRunList(pScanner As String) As System.Collections.Generic.List(Of RunInfo) Implements IDataService.GetRunList
        Dim res = GetRunList(pScanner, "")
        Try
            ClassLog.LogDisplay("Für den Scanner '" & pScanner & "' wurden Informationen zu " & res.Count.ToString() & " Inventurläufen zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)
        Catch ex As Exception

        End Try

        Return res
    End Function

    ''' <summary>
    ''' The overload returns Nothing for an unknown run ID, and the log line is written either way.
    ''' </summary>
    Public Function GetRunInfo(pRunId As Integer) As RunInfo Implements IDataService.GetRunInfo
        Dim res = GetRunInfo(pRunId, "")

        Try
            ClassLog.LogDisplay("Es wurden Informationen zum Inventurlauf mit ID " & pRunId.ToString() & " zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)
        Catch ex As Exception

        End Try

        Return res
    End Function

    ''' <summary>
    ''' pEntryId is a zero-based position within the run's assets, not an asset ID. Reading the
    ''' entry also marks that asset SCN in tbl_asset. An out-of-range position gives an empty
    ''' Hashtable, and the log then shows empty ASSET and ID values.
    ''' </summary>
    Public Function GetRunEntry(pRunId As Integer, pEntryId As Integer) As System.Collections.Hashtable
        Dim res As Hashtable = GetRunEntry(pRunId, pEntryId, "")

        Try
            ClassLog.LogDisplay("Es wurden Informationen zum Asset '" & res("ASSET") & "' mit ID " & res("ID") & " aus dem Inventurlauf mit ID " & pRunId.ToString() & " zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim LogDisplay von GetRunEntry. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Element 0 of the list is the asset and the rest are its equipment rows, hence Count - 1 in
    ''' the log: 4 elements log 3 equipments. An empty list means the position was out of range or
    ''' the overload caught an error.
    ''' </summary>
    Public Function GetRunEntryEquipment(pRunId As Integer, pEntryId As Integer) As System.Collections.Generic.List(Of Hashtable) Implements IDataService.GetRunEntryEquipment
        Dim res = GetRunEntryEquipment(pRunId, pEntryId, "")

        Try
            If res.Count > 0 Then
                ClassLog.LogDisplay("Es wurden Informationen zum Asset '" & res(0).Item("ASSET") & "' mit ID " & res(0).Item("ID") & " und " & (res.Count - 1).ToString() & " zugehörigen Equipments aus dem Inventurlauf mit ID " & pRunId.ToString() & " zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)
            Else
                ClassLog.LogDisplay("Fehler bei der Funktion GetRunEntryEquipment mit Run ID " & pRunId & " und Entry ID " & pEntryId & ".", ClassLog.LogTypes.LogTypInformation)
            End If
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim LogDisplay von GetRunEntryEquipment. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' The XML entries are deserialized a second time only to find the ASSET value for the log. A
    ''' negative pAssetId is logged as a new entry, but the overload looks the asset up by its key
    ''' and chooses between update and insert itself.
    ''' </summary>
    Public Function SetRunEntry2(pAssetId As Integer, pXML() As String) As String Implements IDataService.SetRunEntry2
        Dim res = SetRunEntry2(pAssetId, pXML, "")

        Try
            Dim assetNo As String = ""

            Dim tmpSRH As ScanResultsHashtable
            For Each entryXml As String In pXML
                tmpSRH = New ScanResultsHashtable
                Dim x As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(tmpSRH.GetType())
                Dim r As System.IO.StringReader = New System.IO.StringReader(entryXml)
                tmpSRH = CType(x.Deserialize(r), ScanResultsHashtable)
                ' If several ASSET entries are sent, the last one names the asset in the log.
                If tmpSRH.Key = "ASSET" Then
                    assetNo = tmpSRH.Value
                End If
            Next

            If pAssetId < 0 Then
                ClassLog.LogDisplay("Es wurden Informationen zum Asset '" & assetNo & "' eingetragen. ", ClassLog.LogTypes.LogTypInformation)
            Else
                ClassLog.LogDisplay("Es wurden Informationen zum Asset '" & assetNo & "' mit ID " & pAssetId.ToString() & " aktualisiert. ", ClassLog.LogTypes.LogTypInformation)
            End If
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim LogDisplay von SetRunEntry. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Logs the TEXT entry as the equipment label. A negative id makes the overload look the
    ''' equipment up by its EQUIPMENT value.
    ''' </summary>
    Public Function SetRunEntryEquipment(EquipmentId As Integer, pXML() As String) As String
        Dim res = SetRunEntryEquipment(EquipmentId, pXML, "")

        Try
            Dim EquipmentNo As String = ""

            Dim tmpSRH As ScanResultsHashtable
            For Each entryXml As String In pXML
                tmpSRH = New ScanResultsHashtable
                Dim x As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(tmpSRH.GetType())
                Dim r As System.IO.StringReader = New System.IO.StringReader(entryXml)
                tmpSRH = CType(x.Deserialize(r), ScanResultsHashtable)
                If tmpSRH.Key = "TEXT" Then
                    EquipmentNo = tmpSRH.Value
                End If
            Next

            If EquipmentId < 0 Then
                ClassLog.LogDisplay("Es wurden Informationen zum Equipment '" & EquipmentNo & "' eingetragen. ", ClassLog.LogTypes.LogTypInformation)
            Else
                ClassLog.LogDisplay("Es wurden Informationen zum Equipment '" & EquipmentNo & "' mit ID " & EquipmentId.ToString() & " aktualisiert. ", ClassLog.LogTypes.LogTypInformation)
            End If
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim LogDisplay von SetRunEntry. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' pData("ASSET") is read only to label the log line.
    ''' </summary>
    Public Function SetRunEntry(pAssetId As Integer, pData As System.Collections.Hashtable) As String
        Dim res = SetRunEntry(pAssetId, pData, "")

        Try
            If pAssetId < 0 Then
                ClassLog.LogDisplay("Es wurden Informationen zum Asset '" & pData("ASSET") & "' eingetragen. ", ClassLog.LogTypes.LogTypInformation)
            Else
                ClassLog.LogDisplay("Es wurden Informationen zum Asset '" & pData("ASSET") & "' mit ID " & pAssetId.ToString() & " aktualisiert. ", ClassLog.LogTypes.LogTypInformation)
            End If
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim Logdisplay von SetRunEntry. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' The answer is text: "1" when exactly one scanners row with that name exists, either found or
    ''' just inserted, and "0" otherwise.
    ''' </summary>
    Public Function RegisterScanner(pScannerName As String) As String Implements IDataService.RegisterScanner
        Dim res = RegisterScanner(pScannerName, "")

        Try
            ' "0" covers both an insert that did not produce exactly one row and a name that
            ' already appears more than once.
            If res.Equals("0") Then
                ClassLog.LogDisplay("Konnte Scanner '" & pScannerName & "' nicht registrieren. Gegebenenfalls ist bereits ein Scanner mit diesem Namen registriert. ", ClassLog.LogTypes.LogTypInformation)
            Else
                ClassLog.LogDisplay("Scanner '" & pScannerName & "' registriert. ", ClassLog.LogTypes.LogTypInformation)
            End If
        Catch ex As Exception

        End Try

        Return res
    End Function

    ''' <summary>
    ''' "1" means exactly one scanners row carries the name, so duplicated names count as not
    ''' registered.
    ''' </summary>
    Public Function IsScannerRegistered(pScannerName As String) As String Implements IDataService.IsScannerRegistered
        Dim res = IsScannerRegistered(pScannerName, "")

        Try
            If res.Equals("0") Then
                ClassLog.LogDisplay("Scanner '" & pScannerName & "' ist nicht registriert. ", ClassLog.LogTypes.LogTypInformation)
            Else
                ClassLog.LogDisplay("Scanner '" & pScannerName & "' ist registriert. ", ClassLog.LogTypes.LogTypInformation)
            End If
        Catch ex As Exception

        End Try

        Return res
    End Function

    ''' <summary>
    ''' In this wrapper and the next two, the log call is not inside a Try, so a logging failure
    ''' reaches the caller.
    ''' </summary>
    Public Function GetReadOnlyFields() As String() Implements IDataService.GetReadOnlyFields
        Dim res As String() = GetReadOnlyFields("")

        ClassLog.LogDisplay("Die Liste der Schreibgeschützten Felder der Tabelle 'tbl_asset' wurde zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)

        Return res
    End Function

    ''' <summary>
    ''' Maps each tbl_asset_config field to its header text.
    ''' </summary>
    Public Function GetFieldNames() As Collections.Hashtable Implements IDataService.GetFieldNames
        Dim res As Hashtable = GetFieldNames("")

        ClassLog.LogDisplay("Die Liste aller Spaltennamen der Tabelle 'tbl_asset' wurde zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)

        Return res
    End Function

    ''' <summary>
    ''' Lists the fields flagged displayonscanner, in pos order.
    ''' </summary>
    Public Function GetDisplayedFields() As String() Implements IDataService.GetDisplayedFields
        Dim res As String() = GetDisplayedFields("")

        ClassLog.LogDisplay("Die Liste der angezeigten Spalten der Tabelle 'tbl_asset' wurde zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)

        Return res
    End Function


    ''' <summary>
    ''' Prefixes of SET entries that the equipment branch of SetRunEntry2 drops before updating
    ''' tbl_equipment. DESCRIPT2 is the one exception: it is renamed to [TEXT]. Matching is by
    ''' prefix, so DESCRIPT also catches DESCRIPT2 and INVENTORY catches INVENTORY_RUN_ID.
    ''' </summary>
    Public missingColumns As String() = {"ASSETCLASS", "SERIAL_NO", "INVENTORY_RUN_ID", "QUANTITY", "BASE_UOM", "DESCRIPT", "DESCRIPT2", "HISTORY", "INCLUDE_IN", "COSTCENTER", "INVENTORY", "INVENT_NO"}

    ''' <summary>
    ''' Fallback format. ChangeDateFormat uses it when a format lacks a day, month or year letter,
    ''' and ChangeAssetFromEquipment uses it when DATEFORMAT is not set.
    ''' </summary>
    Const DefaultDateFormat As String = "dd.MM.yyyy"
    ''' <summary>
    ''' Format of the dates exchanged with scanners. GetRunEntryEquipment writes XDATE with it, and
    ''' SetRunEntry2 re-renders parsed dates with it before calling ParseDateMssql. Change it
    ''' through ChangeDateFormat so that the DF fields stay in step.
    ''' </summary>
    Public DateFormatString As String = DefaultDateFormat
    Public Const DbDateIsString As Boolean = False
    ''' <summary>
    ''' Per instance. InitialiseDateFormat sets it even when reading the parameters failed, so the
    ''' callers that test it do not retry, and the defaults stay in effect.
    ''' </summary>
    Private DateFormatInitialised As Boolean = False
    ''' <summary>
    ''' Filled from the MSSQLDATESTRING parameter. Only "NO" makes ParseDateMssql return a Date; any
    ''' other value makes it return yyyyMMdd text.
    ''' </summary>
    Public MssqlStringFormat As String = ""

    ''' <summary>
    ''' Start index and length of the year, day and month runs inside DateFormatString. The initial
    ''' values match dd.MM.yyyy: day at 0, month at 3, and a four-digit year at 6. ChangeDateFormat
    ''' recomputes all six.
    ''' </summary>
    Private DFYearStart As Integer = 6
    Private DFDayStart As Integer = 0
    Private DFMonthStart As Integer = 3
    Private DFYearLength As Integer = 4
    Private DFDayLength As Integer = 2
    Private DFMonthLength As Integer = 2

    ''' <summary>
    ''' Outcome of RSTriggerAction. TriggerFailed comes from a TABLESYNCBUFFER type, and WriteData
    ''' then keeps the row with status T. SyncTriggerFailed is a failed TABLESYNC, and WriteData
    ''' then drops the row change. NoTrigger means the stype has no action this code knows.
    ''' </summary>
    Public Enum trigAct
        NoTrigger
        TriggerOK
        TriggerFailed
        SyncTriggerFailed
    End Enum

    Function Information(Parameter As String,
               Optional ByVal Sstation As String = "",
               Optional ByVal Context As String = "",
               Optional connectionString As String = "") As String Implements IDataService.Information
        If MRegistry.GetDebugLevel() > 0 Then
            Console.WriteLine()
        End If

        Dim s As String = "@@no data@@"
        If Not String.IsNullOrWhiteSpace(Sstation) Then
            ' Only a Nothing result moves on to the next level; an empty string stored in the
            ' table is returned as it is.
            Dim res As String = DBLayer.LookUpQueryPH("SELECT xvalue FROM station_parameter WHERE station = ? AND xparameter = ?;", New Object() {Sstation, Parameter}, connectionString)
            If Not ((IsNothing(res))) Then
                ClassLog.LogDisplay(".Information for " & Sstation & ": " & Parameter & " - " & res, ClassLog.LogTypes.LogTypInformation)
                Return res
            End If

            ' The '*' row is the default shared by every station.
            res = DBLayer.LookUpQueryPH("SELECT xvalue FROM station_parameter WHERE station = '*' AND xparameter = ?;", New Object() {Parameter}, connectionString)
            If Not ((IsNothing(res))) Then
                ClassLog.LogDisplay(". Default Information * : " & Parameter & " - " & res, ClassLog.LogTypes.LogTypInformation)
                Return res
            End If
        End If

        Select Case Parameter.ToUpper
            Case "TIME"
                ' TIMESYNCH = NO turns the time answer into "". The lookup goes through the
                ' logging Readparameter, which uses its own connection with the default connection
                ' string instead of the one passed here, and falls back to $$TALLETO.
                If Readparameter(Sstation, "TIMESYNCH") = "NO" Then
                    s = ""
                Else
                    ' UTC time as year, month, day, 24-hour hour, minute and second with no
                    ' separators, 14 digits in all.
                    s = Date.UtcNow.ToString("yyyyMMddHHmmss")
                End If
            Case "SOUNDSNUMBER"
                s = "5"
            Case "MODE"
                s = "user"
            Case "DELAY"
                s = "1"
            Case "VERSION"
                ' Version of the hosting application's assembly.
                s = My.Application.Info.Version.ToString()
            Case Else
                'do nothing
        End Select

        ClassLog.LogDisplay(".Information for " & Sstation & ": " & Parameter & " - " & s, ClassLog.LogTypes.LogTypInformation)
        Return s
    End Function

    ''' <summary>
    ''' The provider actually used for this connection string is chosen by BufferProvider.
    ''' </summary>
    Function ReadData(ByVal Sstation As String) As System.Collections.Generic.IList(Of Record) Implements IDataService.ReadData
        Return ReadData(Sstation, MRegistry.AccessDatabaseString())
    End Function

    Function ReadData(ByVal Sstation As String, ByVal connectionString As String) As System.Collections.Generic.IList(Of Record)
        Dim r As System.Collections.Generic.List(Of Record) = New System.Collections.Generic.List(Of Record)
        Dim Selection As String = "SELECT * FROM t4spbuffer WHERE sstatus IN ('I','C') AND sstation=?"
        Dim factory As Common.DbProviderFactory = BufferProvider(connectionString)

        ClassLog.LogDisplay("Read from " & Sstation)
        Try
            Using sqlConnection = factory.CreateConnection()
                sqlConnection.ConnectionString = connectionString
                ' Declared as Object so that AddWithValue binds late: it exists on the OleDb and
                ' Odbc parameter collections but not on the common base class.
                Dim csm As Object = sqlConnection.CreateCommand()
                csm.CommandText = Selection
                ' OleDb and Odbc bind '?' placeholders by position, so this parameter name does
                ' not have to match anything in the SQL.
                csm.Parameters.AddWithValue("PartnerName", Sstation)
                sqlConnection.Open()
                Dim reader As Common.DbDataReader = csm.ExecuteReader()
                Dim rr As Record
                While reader.Read()
                    rr = New Record
                    ' snummer is kept as read; the second pass finds the row again through its
                    ' string form.
                    rr.snummer = reader("snummer")
                    rr.stype = DirectCast(reader("stype"), String)
                    rr.sstatus = DirectCast(reader("sstatus"), String)
                    rr.sstring = reader("sstring")
                    r.Add(rr)
                End While
                sqlConnection.Close()
            End Using
        Catch ex As Exception
            If MRegistry.GetDebugLevel() > 0 Then
                Console.WriteLine("Error " & ex.Message)
            End If
        End Try

        ' No status filter here. All of the station's rows are loaded so that Rows.Find can locate
        ' each collected snummer by primary key.
        Dim SelectionString As String = "SELECT * FROM t4spbuffer where sstation = ?"
        Dim AccessConn As Common.DbConnection = factory.CreateConnection()
        AccessConn.ConnectionString = connectionString
        Dim ds As DataSet = New DataSet()
        Dim da As Object
        Dim cb As Common.DbCommandBuilder
        Dim dr As DataRow

        Try
            AccessConn.Open()

            ' Each record refills the same DataSet table through a new adapter and command builder
            ' and writes one status change. Because a key is loaded, Fill refreshes existing rows
            ' instead of adding duplicates.
            For Each rm As Record In r
                da = factory.CreateDataAdapter()
                da.SelectCommand = AccessConn.CreateCommand()
                da.SelectCommand.CommandText = SelectionString
                ' If() binds "" when the station is Nothing.
                da.SelectCommand.Parameters.AddWithValue("sstation", If(Sstation, ""))
                cb = factory.CreateCommandBuilder()
                cb.DataAdapter = da
                ' AddWithKey loads the primary key. Rows.Find needs it, and so does the command
                ' builder to generate the UPDATE.
                da.MissingSchemaAction = MissingSchemaAction.AddWithKey
                da.Fill(ds, "t4spbuffer")
                dr = ds.Tables("t4spbuffer").Rows.Find(rm.snummer.ToString)
                dr.Item("sstatus") = "D"
                ' Writes the pending change, which is the row just set to D.
                da.Update(ds, "t4spbuffer")
            Next
            If (AccessConn.State = ConnectionState.Open) Then AccessConn.Close()

        Catch exception As Common.DbException
            ' Only database errors are caught here. The method then returns Nothing instead of the
            ' list, although some rows may already be marked "D".
            ClassLog.LogDisplay(exception.Message.ToString(), ClassLog.LogTypes.LogTypeError)
            r = Nothing
        End Try
        Return r


    End Function


    ''' <summary>
    ''' Interface entry point that uses MRegistry's Access connection string.
    ''' </summary>
    Function WriteData(ByVal Sstation As String, ByVal RecordList As System.Collections.Generic.IList(Of Record)) As System.Collections.Generic.IDictionary(Of Record, String) Implements IDataService.WriteData
        Return WriteData(Sstation, RecordList, MRegistry.AccessDatabaseString())
    End Function

    Function WriteData(ByVal Sstation As String, ByVal RecordList As System.Collections.Generic.IList(Of Record), connectionString As String) As System.Collections.Generic.IDictionary(Of Record, String)
        Dim dd As System.Collections.Generic.IDictionary(Of Record, String)
        Dim Errorresult As System.Collections.Generic.Dictionary(Of Record, String) = New System.Collections.Generic.Dictionary(Of Record, String)
        Dim SelectionString = "SELECT * FROM t4spbuffer where sstation = ?"
        Dim factory As Common.DbProviderFactory = BufferProvider(connectionString)
        ' Adapter members are set late-bound through Object because the factory returns the
        ' provider's own adapter type.
        Dim da As Object = factory.CreateDataAdapter()
        ' The command gets a connection that is not opened; Fill and Update open and close it
        ' themselves when it is closed.
        da.SelectCommand = factory.CreateConnection().CreateCommand()
        da.SelectCommand.Connection.ConnectionString = connectionString
        da.SelectCommand.CommandText = SelectionString
        da.SelectCommand.Parameters.AddWithValue("sstation", If(Sstation, ""))
        Dim cb As Common.DbCommandBuilder = factory.CreateCommandBuilder()
        cb.DataAdapter = da
        ' The generated commands wrap column names in brackets.
        cb.QuotePrefix = "["
        cb.QuoteSuffix = "]"

        Try
            ' Generating the UPDATE up front reads the source schema through the select command.
            ' The INSERT for added rows comes from the attached builder when Update runs.
            da.UpdateCommand = cb.GetUpdateCommand()
            ' The DataSet is named t4spbuffer, but FillSchema and Fill without a table name create
            ' a table called "Table", which is the name used below.
            Dim ds As System.Data.DataSet = New System.Data.DataSet("t4spbuffer")
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ' With AddWithKey the schema brings the primary key that Rows.Find relies on for
            ' status C records.
            da.FillSchema(ds, SchemaType.Source)
            da.Fill(ds)
            Dim dr As System.Data.DataRow
            Dim triggerResult As trigAct
            Dim result As System.Collections.Generic.Dictionary(Of Record, String) = New System.Collections.Generic.Dictionary(Of Record, String)
            Dim updatedRows As Integer
            ' An empty list still yields one answer, keyed by a new placeholder Record with stype
            ' "00".
            If RecordList.Count = 0 Then
                Dim rm As New Record
                rm.stype = "00"
                result.Add(rm, "ERROR Zero Data")
            End If
            For Each Item In RecordList
                If MRegistry.GetDebugLevel() > 0 Then
                    Console.WriteLine()
                End If
                ClassLog.LogDisplay(String.Concat("WRITE ", Item.stype.ToString, " ", Item.sstring), ClassLog.LogTypes.LogTypInformation)
                dr = Nothing
                If Not Item.sstatus Is Nothing Then
                    If (Item.sstatus = "I") Then
                        dr = ds.Tables("Table").NewRow()
                        ds.Tables("Table").Rows.Add(dr)
                    Else
                        If (Item.sstatus = "C") Then
                            ' Lookup by primary key. A C record whose snummer is no longer in the
                            ' table is written as a new row.
                            dr = ds.Tables("Table").Rows.Find(Item.snummer)
                            If dr Is Nothing Then
                                dr = ds.Tables("Table").NewRow()
                                ds.Tables("Table").Rows.Add(dr)
                            End If
                        End If
                    End If
                End If
                If Not dr Is Nothing Then
                    ' D is the default final status; the trigger outcome below may change it to T
                    ' or undo the row.
                    dr("sstatus") = "D"
                    dr("stype") = Item.stype
                    dr("sstring") = Item.sstring
                    ' The row keeps the incoming sdatetime. Only the Record that is passed to the
                    ' trigger and returned to the caller gets the current UTC stamp on the next
                    ' line.
                    dr("sdatetime") = Item.sdatetime
                    dr("sstation") = Sstation
                    Try
                        Item.sdatetime = Date.UtcNow().ToString("yyyyMMddHHmmss")
                        Item.sstation = Sstation
                        ' The trigger runs before the buffer row is saved, so an external insert
                        ' can already have happened when the Update below reports zero rows.
                        triggerResult = RSTriggerAction(Item, connectionString)

                        ' Outcome by trigger result: a TABLESYNCBUFFER failure keeps the row with
                        ' status "T" and reports "BUFFER". A TABLESYNC failure reports "ERROR
                        ' TRIGGER" without calling Update and drops its row change. Success or no
                        ' trigger saves with status "D". An Update that affects no rows sets the
                        ' Record status to "E".
                        If (triggerResult = trigAct.TriggerFailed) Then
                            dr("sstatus") = "T"
                            ' updatedRows counts every row this Update call wrote; zero means the
                            ' T row was not saved.
                            updatedRows = da.Update(ds)
                            If updatedRows > 0 Then
                                Item.sstatus = "T"
                                result.Add(Item, "BUFFER")
                            Else
                                Item.sstatus = "E"
                                result.Add(Item, "ERROR 0B")
                            End If
                        Else
                            If (triggerResult = trigAct.SyncTriggerFailed) Then
                                ' For a row added in this pass, RejectChanges removes it from the
                                ' table; for a found row, it restores the loaded values. Either
                                ' way nothing is written for this item.
                                dr.RejectChanges()
                                Item.sstatus = "E"
                                result.Add(Item, "ERROR TRIGGER")
                            Else
                                updatedRows = da.Update(ds)
                                If updatedRows > 0 Then
                                    Item.sstatus = "D"
                                    result.Add(Item, "SUCCESS")
                                Else
                                    Item.sstatus = "E"
                                    result.Add(Item, "ERROR 0")
                                End If
                            End If
                        End If

                    Catch ex As Exception
                        ' A failure for one item is recorded against that Record, and the loop
                        ' continues with the next one.
                        result.Add(Item, String.Concat("Error 1", ex.Message))
                    End Try
                Else
                    result.Add(Item, "Error 2")
                End If
            Next
            dd = result
        Catch ex As Exception
            ' A failure outside the per-item Try, for example while building commands, filling, or
            ' logging an item whose stype is Nothing, discards the results gathered so far and
            ' returns only the placeholder entry.
            ClassLog.LogDisplay(ex)
            Dim rm = New Record
            rm.stype = "00"
            Errorresult.Add(rm, ex.Message.ToString())
            Return Errorresult
        End Try
        Return dd
    End Function

    ''' <summary>
    ''' The ADO.NET provider of t4spbuffer for ReadData and WriteData: ODBC where the database's ADO
    ''' provider is MSDASQL, as the program's forms choose; OleDb (Access) otherwise.
    ''' </summary>
    Private Function BufferProvider(connectionString As String) As Common.DbProviderFactory
        ' DBLayer is opened on the same connection string only so that isMSSQL can be asked. It is
        ' closed again before the ADO.NET connection is created.
        DBLayer.open_connection(connectionString)
        BufferProvider = If(DBLayer.isMSSQL(), Odbc.OdbcFactory.Instance, CType(OleDb.OleDbFactory.Instance, Common.DbProviderFactory))
        DBLayer.close_connection()
    End Function

    ''' <summary>
    ''' Looks up the stype's action and target system in t4spburtype. TABLESYNCBUFFER passes
    ''' TABLESYNC's result through unchanged, and TABLESYNC turns a failure into SyncTriggerFailed.
    ''' Any other action value gives NoTrigger.
    ''' </summary>
    Function RSTriggerAction(Item As Record, Optional connectionString As String = "") As trigAct
        Dim typ = Item.stype
        ' Two lookups on the same row: actiontype chooses the case, and ssystem becomes
        ' TABLESYNC's target connection string when it is not empty.
        Dim act = DBLayer.LookUpQueryPH("select actiontype from t4spburtype where stype = ?", New Object() {typ}, connectionString)
        Dim ssystem = DBLayer.LookUpQueryPH("select ssystem from t4spburtype where stype = ?", New Object() {typ}, connectionString)
        Select Case act
            Case "TABLESYNCBUFFER"
                Return TABLESYNC(Item, ssystem, connectionString)


            Case "TABLESYNC"
                Dim t As trigAct
                t = TABLESYNC(Item, ssystem, connectionString)
                If (t = trigAct.TriggerFailed) Then
                    Return trigAct.SyncTriggerFailed
                Else
                    Return t
                End If

            Case Else ' Do nothing
                Return trigAct.NoTrigger
        End Select

    End Function

    ''' <summary>
    ''' Turns the fixed-width sstring into a single INSERT on an external system. The t4spbustr rows
    ''' for the stype, in pos order, each name a target column in seg_field and give either a length
    ''' or a constant. The first row's idoc_seg names the target table. Every value is written as
    ''' quoted text.
    ''' </summary>
    Function TABLESYNC(Item As Record, ssystem As String, connectionString As String) As trigAct
        DBLayer.open_connection(connectionString)
        ' Runs on the DBLayer connection opened just above; both exits of the Try close it.
        Dim layout = DBLayer.execute_Query("select * from t4spbustr where stype = ? order by pos", New Object() {Item.stype})

        Dim i As Int32 = 0
        Dim columnList As String
        Dim valueList As String
        Dim offset As Int32 = 0
        Try
            layout.MoveFirst()
            Dim idoc_seg As String = layout.Fields("idoc_seg").Value
            columnList = "INSERT INTO " + idoc_seg & " ("
            valueList = " VALUES ('"
            Dim fieldLength As Int32
            Dim slice, constValue As String
            ' With sstring "ABCDE" and layout lengths 3, 4 and 2: the first field takes "ABC" and
            ' offset becomes 3. The second takes the remaining "DE", padded to "DE  ", and offset
            ' becomes 7. The third starts past the end, so it is "" padded to two spaces. A row
            ' with a non-empty const is written as that constant and consumes no characters.
            While Not layout.EOF
                fieldLength = layout.Fields("length").Value
                constValue = DBLayer.Nz(layout.Fields("const").Value, "")
                Dim fieldValue As String
                If Not constValue = "" Then
                    fieldValue = constValue
                Else
                    ' An offset exactly equal to the length falls through to the next branch,
                    ' where Substring(offset, 0) also yields "".
                    If offset > Item.sstring.Length Then
                        slice = ""
                    ElseIf offset + fieldLength > Item.sstring.Length Then
                        slice = Item.sstring.Substring(offset, Item.sstring.Length - offset)
                    Else
                        slice = Item.sstring.Substring(offset, fieldLength)
                    End If

                    ' Short slices are right-padded with spaces so that every field keeps its
                    ' declared width.
                    While slice.Length < fieldLength
                        slice = slice & " "
                    End While
                    fieldValue = slice
                    offset = offset + fieldLength
                End If
                ' A separator goes before every field except the first. Since valueList opens with
                ' a quote, each value ends up between single quotes, for example INSERT INTO seg
                ' (A, B) VALUES ('ABC', 'DE  ');
                If i > 0 Then
                    columnList = columnList + ", "
                    valueList = valueList + "', '"
                End If
                columnList = columnList & layout.Fields("seg_field").Value
                ' Single quotes inside a value are doubled, the SQL escape for quoted text,
                ' because the values are built into the statement.
                valueList = valueList + fieldValue.Replace("'", "''")
                i = i + 1
                layout.MoveNext()
            End While
            Dim insertSql As String
            insertSql = columnList + ") " + valueList + "');"
            Dim ssystemdsn As String
            ' An empty ssystem sends the insert to MRegistry's external database.
            If String.IsNullOrEmpty(ssystem) Then
                ssystemdsn = MRegistry.ExternalDatabaseString
            Else
                ssystemdsn = ssystem
            End If

            ClassLog.LogEntry("TABLESYNC DSN:" & ssystemdsn, ClassLog.LogTypes.LogTypInformation, insertSql)
            ' A separate ADODB connection is opened on the target just for this one statement and
            ' closed after it.
            Dim objExtConnection As ADODB.Connection = New ADODB.Connection()
            objExtConnection.Open(ssystemdsn)
            Dim com As New ADODB.Command
            com.CommandText = insertSql
            com.ActiveConnection = objExtConnection
            com.ActiveConnection.CursorLocation = ADODB.CursorLocationEnum.adUseClient

            com.Execute()
            objExtConnection.Close()
            ClassLog.LogDisplay(" TABLESYNC OK", ClassLog.LogTypes.LogTypInformation)
            DBLayer.close_connection()
            Return trigAct.TriggerOK
        Catch ex As Exception
            ' Any failure, from reading the layout to executing the insert, closes DBLayer and
            ' reports TriggerFailed; RSTriggerAction decides what that means for the buffer row.
            ClassLog.LogDisplay(ex)
            DBLayer.close_connection()
            Return trigAct.TriggerFailed

        End Try
    End Function



    ''' <summary>
    ''' Maps the one-letter scanner status to the stored TALLETO_STATUS code; any other letter gives
    ''' "".
    ''' </summary>
    Public Function SetTalletoStatus(pScannerStatus As String) As String
        Dim talletoStatus As String = ""

        ' The checks are case-sensitive and independent. Since the letters differ, at most one
        ' applies, so a lower-case "s" yields the empty result.
        If pScannerStatus = "N" Then talletoStatus = "NEW"
        If pScannerStatus = "S" Then talletoStatus = "OK"
        If pScannerStatus = "G" Then talletoStatus = "OK2"
        If pScannerStatus = "V" Then talletoStatus = "LST"
        If pScannerStatus = "B" Then talletoStatus = "DAM"
        If pScannerStatus = "E" Then talletoStatus = "ENT"
        If pScannerStatus = "D" Then talletoStatus = "DRU"
        If pScannerStatus = "-" Then talletoStatus = "REM"

        Return talletoStatus
    End Function

    ''' <summary>
    ''' The log shows how many IDs were passed, not how many printed.
    ''' </summary>
    Public Function PrintList(assetId As List(Of Integer)) As String Implements IDataService.PrintList
        Dim res = PrintList(assetId, "")

        Try
            ClassLog.LogDisplay(assetId.Count & " Assets wurden zum Drucken übergeben. ", ClassLog.LogTypes.LogTypInformation)
        Catch ex As Exception

        End Try

        Return res
    End Function
    ''' <summary>
    ''' Prints labels for a list of tbl_asset IDs and keeps going after individual failures. "0"
    ''' results when an ID does not match exactly one asset, a print reports an error, the NCo
    ''' connection fails, or an exception occurs. Assets without a printer are only counted and
    ''' leave the result unchanged. The counters feed the two summary lines at the end.
    ''' </summary>
    Public Function PrintList(assetId As List(Of Integer), connectionString As String) As String
        Dim assetsWithoutPrinter As Integer = 0
        Dim allHavePrinter As Boolean = True
        Dim anyError As Boolean = False
        Dim failedPrints As Integer = 0
        Dim returnCode As String = "1"

        Try
            DBLayer.open_connection(connectionString)

            ' USENCO is read for the service user's "$$$" station with $$TALLETO fallback. Only "YES"
            ' selects SAP NCo; anything else uses the local print class.
            Dim useNco As String = readParameter("USENCO", True, "")

            If useNco = "YES" Then
                Dim ok As Boolean = True
                ' An existing destination is reused if it answers Ping. Otherwise, or when none is
                ' connected, it is created again and ok reflects whether that worked.
                If ServerNcoModule.NCoDestConnected Then
                    Try
                        ServerNcoModule.NCoDest.Ping()
                    Catch ex1 As Exception
                        ok = ServerNcoModule.CreateNCoDest(True)
                    End Try
                Else
                    ok = ServerNcoModule.CreateNCoDest(True)
                End If

                If ok Then
                    ' One function object serves all assets. The optional print parameters are
                    ' switched off once, and the per-asset values are overwritten before each
                    ' Invoke.
                    Dim newF As Global.SAP.Middleware.Connector.IRfcFunction = ServerNcoModule.NCoDest.Repository.CreateFunction("Z_FI_ASSET_LABEL_PRINT_RFC")
                    newF.SetParameterActive("I_PIMMED", False)
                    newF.SetParameterActive("I_PNEWID", False)
                    newF.SetParameterActive("I_PFINAL", False)
                    newF.SetParameterActive("I_DIALOG", False)
                    newF.SetParameterActive("I_RSPOCOPIES", False)
                    newF.SetParameterActive("I_FORMNAME", False)
                    newF.SetParameterActive("I_STAND_TEXT", False)
                    newF.SetParameterActive("I_E_ONLY", False)
                    newF.SetParameterActive("I_ASSET_TEXT", False)
                    newF.SetParameterActive("I_EQUNR", False)

                    For i As Integer = 0 To assetId.Count - 1
                        Dim assetReco As ADODB.Recordset = DBLayer.execute_Query("select * from tbl_asset where ID = ?", New Object() {assetId(i)})
                        ' An ID that does not match exactly one asset only sets "0" and is counted
                        ' in neither summary line.
                        If assetReco.RecordCount = 1 Then
                            assetReco.MoveFirst()
                            Dim SCANNER_PRINTER = ""
                            ' A null SCANNER_NAME goes straight to the $$TALLETO printer. A named
                            ' scanner without a PRINTER value also falls back to $$TALLETO inside
                            ' readParameter.
                            If Not IsDBNull(assetReco.Fields("SCANNER_NAME").Value) Then
                                SCANNER_PRINTER = readParameter(assetReco.Fields("SCANNER_NAME").Value, "PRINTER", True, connectionString)
                            Else
                                SCANNER_PRINTER = readParameter("$$TALLETO", "PRINTER", True, connectionString)
                            End If

                            If IsNothing(SCANNER_PRINTER) OrElse SCANNER_PRINTER = "" Then
                                ' Kein dem Scanner zugeordneter Drucker oder Standarddrucker vorhanden, Drucken wird abgebrochen. 
                                allHavePrinter = False
                                assetsWithoutPrinter += 1
                            Else
                                newF.SetValue("I_BUKRS", assetReco.Fields("COMPANYCODE").Value)
                                newF.SetValue("I_ANLN1", assetReco.Fields("ASSET").Value)
                                newF.SetValue("I_ANLN2", assetReco.Fields("SUBNUMBER").Value)
                                newF.SetValue("I_PDEST", SCANNER_PRINTER)
                                newF.Invoke(ServerNcoModule.NCoDest)
                                Dim PR_RETURN As Global.SAP.Middleware.Connector.IRfcStructure = newF.GetStructure("RETURN")
                                ' Only the RETURN structure signals a print error. The failed
                                ' asset is counted, and the loop continues with the next ID.
                                If ServerNcoModule.SapReturnIsError(PR_RETURN) Then
                                    ClassLog.LogDisplay(PR_RETURN.GetString("MESSAGE"), ClassLog.LogTypes.LogTypeError)
                                    returnCode = "0"
                                    anyError = True
                                    failedPrints += 1
                                End If
                            End If
                        Else
                            returnCode = "0"
                        End If

                    Next
                Else
                    returnCode = "0"
                    ClassLog.LogDisplay("Verbinden mit SAP fehlgeschlagen", ClassLog.LogTypes.LogTypInformation)
                End If
            Else
                ' Without NCo, each asset is printed through one SetPrintParams call on this
                ' object.
                Dim labelPrint As clsFI_ASSET_LABEL_PRINT_RFC = New clsFI_ASSET_LABEL_PRINT_RFC
                ' Its SAP logon reads connsap through DBLayer and closes the shared connection.
                DBLayer.open_connection(connectionString)
                For i As Integer = 0 To assetId.Count - 1
                    Dim assetReco As ADODB.Recordset = DBLayer.execute_Query("select * from tbl_asset where ID = ?", New Object() {assetId(i)})
                    If assetReco.RecordCount = 1 Then
                        assetReco.MoveFirst()

                        Dim SCANNER_PRINTER = ""
                        If Not IsDBNull(assetReco.Fields("SCANNER_NAME").Value) Then
                            SCANNER_PRINTER = readParameter(assetReco.Fields("SCANNER_NAME").Value, "PRINTER", True, connectionString)
                        Else
                            SCANNER_PRINTER = readParameter("$$TALLETO", "PRINTER", True, connectionString)
                        End If

                        If IsNothing(SCANNER_PRINTER) OrElse SCANNER_PRINTER = "" Then
                            ' Kein dem Scanner zugeordneter Drucker oder Standarddrucker vorhanden, Drucken wird abgebrochen. 
                            allHavePrinter = False
                            assetsWithoutPrinter += 1
                        Else
                            Dim bapiReturn = labelPrint.SetPrintParams(assetReco.Fields("COMPANYCODE").Value, assetReco.Fields("ASSET").Value, assetReco.Fields("SUBNUMBER").Value, SCANNER_PRINTER)
                            If bapiReturn.isError Then
                                anyError = True
                                failedPrints += 1
                                returnCode = "0"
                                ClassLog.LogDisplay(bapiReturn.ErrorText, ClassLog.LogTypes.LogTypeError)
                            End If
                        End If
                    Else
                        returnCode = "0"
                    End If
                Next
            End If

            DBLayer.close_connection()
        Catch ex As Exception

            ' An exception stops the remaining assets, but the summary lines below still report
            ' the counts reached so far.
            returnCode = "0"
        End Try

        ' Example: 5 IDs, 1 of them without a printer and 1 failed print, log "1 von 5" in the
        ' warning and "1 von 4" in the error, because the error total leaves out the assets
        ' without a printer.
        If Not allHavePrinter Then
            ClassLog.LogDisplay("Ein oder mehrere Scanner haben keinen zugeordneten Drucker und es gibt keinen Standarddrucker, " & assetsWithoutPrinter.ToString & " von " & assetId.Count.ToString & " Assets wurden nicht weitergegeben. ", ClassLog.LogTypes.LogTypWarning)
        End If
        If anyError Then
            ClassLog.LogDisplay("Bei der Weitergabe des Druckauftrages ist ein Fehler aufgetreten, " & failedPrints.ToString & " von " & (assetId.Count - assetsWithoutPrinter).ToString & " Assets wurden nicht weitergegeben. ", ClassLog.LogTypes.LogTypeError)
        End If
        Return returnCode
    End Function

    ''' <summary>
    ''' Reopens DBLayer with the default connection string only to read the asset number for the log
    ''' line.
    ''' </summary>
    Public Function Print(assetId As Integer) As String Implements IDataService.Print
        Dim res = Print(assetId, "")

        Try
            Dim assetReco As ADODB.Recordset
            DBLayer.open_connection("")
            If res = "1" Then
                assetReco = DBLayer.execute_Query("SELECT * FROM tbl_asset WHERE ID = ?", New Object() {assetId})
                assetReco.MoveFirst()
                ClassLog.LogDisplay("Asset '" & assetReco.Fields("ASSET").Value.ToString() & "' wurde zum Drucken übergeben. ", ClassLog.LogTypes.LogTypInformation)
            Else
                assetReco = DBLayer.execute_Query("SELECT * FROM tbl_asset WHERE ID = ?", New Object() {assetId})
                assetReco.MoveFirst()
                ClassLog.LogDisplay("Drucken von Asset '" & assetReco.Fields("ASSET").Value.ToString() & "' fehlgeschlagen. ", ClassLog.LogTypes.LogTypInformation)
            End If
            DBLayer.close_connection()

        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim Logdisplay von Print. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Prints one asset. The printer comes from the asset's SCANNER_NAME station, or from $$TALLETO
    ''' when that column is null, and USENCO chooses between NCo and the local print class as in
    ''' PrintList. Returns "1" on success and "0" when the asset is not found, has no printer,
    ''' cannot reach SAP, or the print reports an error.
    ''' </summary>
    Public Function Print(assetId As Integer, connectionString As String) As String
        Dim returnCode As String = "1"
        Dim NErrors As Integer = 0

        Try
            DBLayer.open_connection(connectionString)
            Dim assetReco As ADODB.Recordset = DBLayer.execute_Query("select * from tbl_asset where ID = ?", New Object() {assetId})

            If assetReco.RecordCount = 1 Then
                assetReco.MoveFirst()
                Dim SCANNER_PRINTER = ""
                If Not IsDBNull(assetReco.Fields("SCANNER_NAME").Value) Then
                    SCANNER_PRINTER = readParameter(assetReco.Fields("SCANNER_NAME").Value, "PRINTER", True, connectionString)
                Else
                    SCANNER_PRINTER = readParameter("$$TALLETO", "PRINTER", True, connectionString)
                End If


                If IsNothing(SCANNER_PRINTER) OrElse SCANNER_PRINTER = "" Then
                    ClassLog.LogDisplay("Kein dem Scanner zugeordneter Drucker oder Standarddrucker vorhanden, Drucken wird abgebrochen. ")
                    DBLayer.close_connection()
                    Return "0"
                End If

                ' connected True reuses the connection opened above; the station read is the
                ' service user's "$$$" entry.
                Dim useNco As String = readParameter("USENCO", True, "")
                If useNco = "YES" Then

                    Dim ok As Boolean = True
                    If ServerNcoModule.NCoDestConnected Then
                        Try
                            ServerNcoModule.NCoDest.Ping()
                        Catch ex1 As Exception
                            ok = ServerNcoModule.CreateNCoDest(True)
                        End Try
                    Else
                        ok = ServerNcoModule.CreateNCoDest(True)
                    End If
                    If ok Then
                        Dim newF As Global.SAP.Middleware.Connector.IRfcFunction = ServerNcoModule.NCoDest.Repository.CreateFunction("Z_FI_ASSET_LABEL_PRINT_RFC")
                        newF.SetParameterActive("I_PIMMED", False)
                        newF.SetParameterActive("I_PNEWID", False)
                        newF.SetParameterActive("I_PFINAL", False)
                        newF.SetParameterActive("I_DIALOG", False)
                        newF.SetParameterActive("I_RSPOCOPIES", False)
                        newF.SetParameterActive("I_FORMNAME", False)
                        newF.SetParameterActive("I_STAND_TEXT", False)
                        newF.SetParameterActive("I_E_ONLY", False)
                        newF.SetParameterActive("I_ASSET_TEXT", False)
                        newF.SetParameterActive("I_EQUNR", False)

                        newF.SetValue("I_BUKRS", assetReco.Fields("COMPANYCODE").Value)
                        newF.SetValue("I_ANLN1", assetReco.Fields("ASSET").Value)
                        newF.SetValue("I_ANLN2", assetReco.Fields("SUBNUMBER").Value)
                        newF.SetValue("I_PDEST", SCANNER_PRINTER)
                        newF.Invoke(ServerNcoModule.NCoDest)
                        Dim PR_RETURN As Global.SAP.Middleware.Connector.IRfcStructure = newF.GetStructure("RETURN")
                        If ServerNcoModule.SapReturnIsError(PR_RETURN) Then
                            ClassLog.LogDisplay(PR_RETURN.GetString("MESSAGE"), ClassLog.LogTypes.LogTypeError)
                            returnCode = "0"
                        End If
                    Else
                        returnCode = "0"
                        ClassLog.LogDisplay("Verbinden mit SAP fehlgeschlagen", ClassLog.LogTypes.LogTypInformation)
                    End If
                    Return returnCode

                Else

                    Dim labelPrint As clsFI_ASSET_LABEL_PRINT_RFC = New clsFI_ASSET_LABEL_PRINT_RFC
                    Dim bapireturn = labelPrint.SetPrintParams(assetReco.Fields("COMPANYCODE").Value, assetReco.Fields("ASSET").Value, assetReco.Fields("SUBNUMBER").Value, SCANNER_PRINTER)

                    returnCode = "1"
                    If bapireturn.isError Then
                        ClassLog.LogDisplay(bapireturn.ErrorText, ClassLog.LogTypes.LogTypeError)
                        returnCode = "0"
                    End If
                    ClassLog.LogEntry(NErrors & " Label gedruckt an " & SCANNER_PRINTER, ClassLog.LogTypes.LogTypInformation, "-")
                    DBLayer.close_connection()
                    Return returnCode
                End If


            Else
                returnCode = "0"
            End If
            DBLayer.close_connection()
        Catch ex As Exception
            returnCode = "0"
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Logs by the asset number passed in, without any database lookup.
    ''' </summary>
    Public Function PrintbyAsset(iCOMPANYCODE As String, iASSET As String, iSUBNUMBER As String, iSCANNER As String) As String Implements IDataService.PrintbyAsset
        Dim res = PrintbyAsset(iCOMPANYCODE, iASSET, iSUBNUMBER, iSCANNER, "")

        Try
            If res = "1" Then
                ClassLog.LogDisplay("Asset '" & iASSET & "' wurde zum Drucken übergeben. ", ClassLog.LogTypes.LogTypInformation)
            Else
                ClassLog.LogDisplay("Drucken von '" & iASSET & "' fehlgeschlagen. ", ClassLog.LogTypes.LogTypInformation)
            End If
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim Logdisplay von PrintbyAsset. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Takes the asset key directly. The printer is the PRINTER parameter of iSCANNER, with $$TALLETO
    ''' fallback.
    ''' </summary>
    Public Function PrintbyAsset(iCOMPANYCODE As String, iASSET As String, iSUBNUMBER As String, iSCANNER As String, connectionString As String) As String
        ' Needs no tbl_asset row. Both parameter lookups use connected False, so each one opens
        ' its own connection on connectionString.
        Dim returnCode As String
        Try
            returnCode = "1"

            Dim SCANNER_PRINTER = ""
            SCANNER_PRINTER = readParameter(iSCANNER, "PRINTER", False, connectionString)


            If IsNothing(SCANNER_PRINTER) OrElse SCANNER_PRINTER = "" Then
                ClassLog.LogDisplay("Kein dem Scanner zugeordneter Drucker oder Standarddrucker vorhanden, Drucken wird abgebrochen. ")
                Return "0"
            End If

            Dim useNco As String = readParameter("USENCO", False, connectionString)
            If useNco = "YES" Then

                Dim ok As Boolean = True
                If ServerNcoModule.NCoDestConnected Then
                    Try
                        ServerNcoModule.NCoDest.Ping()
                    Catch ex1 As Exception
                        ok = ServerNcoModule.CreateNCoDest(False)
                    End Try
                Else
                    ok = ServerNcoModule.CreateNCoDest(False)
                End If

                If ok Then
                    Dim newF As Global.SAP.Middleware.Connector.IRfcFunction = ServerNcoModule.NCoDest.Repository.CreateFunction("Z_FI_ASSET_LABEL_PRINT_RFC")
                    newF.SetParameterActive("I_PIMMED", False)
                    newF.SetParameterActive("I_PNEWID", False)
                    newF.SetParameterActive("I_PFINAL", False)
                    newF.SetParameterActive("I_DIALOG", False)
                    newF.SetParameterActive("I_RSPOCOPIES", False)
                    newF.SetParameterActive("I_FORMNAME", False)
                    newF.SetParameterActive("I_STAND_TEXT", False)
                    newF.SetParameterActive("I_E_ONLY", False)
                    newF.SetParameterActive("I_ASSET_TEXT", False)
                    newF.SetParameterActive("I_EQUNR", False)

                    newF.SetValue("I_BUKRS", iCOMPANYCODE)
                    newF.SetValue("I_ANLN1", iASSET)
                    newF.SetValue("I_ANLN2", iSUBNUMBER)
                    newF.SetValue("I_PDEST", SCANNER_PRINTER)
                    newF.Invoke(ServerNcoModule.NCoDest)
                    Dim PR_RETURN As Global.SAP.Middleware.Connector.IRfcStructure = newF.GetStructure("RETURN")
                    If ServerNcoModule.SapReturnIsError(PR_RETURN) Then
                        ClassLog.LogDisplay(PR_RETURN.GetString("MESSAGE"), ClassLog.LogTypes.LogTypeError)
                        returnCode = "0"
                    End If
                Else
                    returnCode = "0"
                    ClassLog.LogDisplay("Verbinden mit SAP fehlgeschlagen", ClassLog.LogTypes.LogTypInformation)
                End If
            Else

                Dim labelPrint As clsFI_ASSET_LABEL_PRINT_RFC = New clsFI_ASSET_LABEL_PRINT_RFC
                Dim bapireturn As clsBAPI_RETURN = labelPrint.SetPrintParams(iCOMPANYCODE, iASSET, iSUBNUMBER, SCANNER_PRINTER)

                If bapireturn.isError Then
                    ClassLog.LogDisplay(bapireturn.RMESSAGE, ClassLog.LogTypes.LogTypeError)
                    returnCode = "0"
                End If
            End If
            Return returnCode
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Interface entry point for readParameter, including its $$TALLETO fallback. It opens with the
    ''' default connection string and logs the value.
    ''' </summary>
    Public Function Readparameter(station As String, xparameter As String) As String Implements IDataService.Readparameter

        Dim s = readParameter(station, xparameter, False, "")

        Try
            ClassLog.LogDisplay("Für '" & station & "' wurde zum Parameter '" & xparameter & "' '" & s & "' zurückgegeben. ", ClassLog.LogTypes.LogTypInformation)
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim Logdisplay von readParameter. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return s
    End Function

    ''' <summary>
    ''' Nothing from the overload means its query failed. An asset without equipment gives an empty
    ''' array and is logged as a success.
    ''' </summary>
    Public Function getEquipmentList(Asset As String, subnumber As String, CompanyCode As String) As String() Implements IDataService.getEquipmentList
        Dim res = getEquipmentList(Asset, subnumber, CompanyCode, "")

        Try
            If Not IsNothing(res) Then
                ClassLog.LogDisplay("Die liste der Equipments von Asset " & Asset & ", Unternummer " & subnumber & " wurde zurückgegeben. ")
            Else
                ClassLog.LogDisplay("Fehler bei der Rüchgabe der Equipments von Asset " & Asset & ", Unternummer " & subnumber & ". ")
            End If
        Catch ex As Exception
            ClassLog.LogDisplay("Fehler beim Logdisplay von getEquipmentList. " & ex.Message & ".", ClassLog.LogTypes.LogTypeError)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Uses the default connection string and lets the overload open and close it.
    ''' </summary>
    Public Function checkRunFinished(runId As Integer) As String Implements IDataService.checkRunFinished
        Return checkRunFinished(runId, False, "")
    End Function


    ''' <summary>
    ''' Unlike readParameter there is no $$TALLETO fallback: the result is Nothing when the station has
    ''' no row. connected = True means the caller has already opened DBLayer and closes it itself.
    ''' </summary>
    Public Function GetXvalue(station As String, xparameter As String, connected As Boolean, connectionString As String) As String
        Dim reco As ADODB.Recordset

        If Not (connected) Then
            DBLayer.open_connection(connectionString)
        End If
        ' If a station has duplicate rows for the parameter, only the first row returned is used.
        reco = DBLayer.execute_Query("SELECT xvalue FROM station_parameter WHERE station = ? AND xparameter = ?", New Object() {station, xparameter})
        If reco.RecordCount > 0 Then
            reco.MoveFirst()
            GetXvalue = reco.Fields("xvalue").Value
        Else
            GetXvalue = Nothing
        End If

        If Not (connected) Then
            DBLayer.close_connection()
        End If
    End Function
    ''' <summary>
    ''' Takes the station's value first. When it is missing, null or blank, the $$TALLETO value is
    ''' used. Nothing is returned when neither exists. This differs from Information, which falls
    ''' back to the '*' row.
    ''' </summary>
    Public Shared Function readParameter(station As String, xparameter As String,
                                         connected As Boolean, connectionString As String) As String
        Dim reco As ADODB.Recordset
        Dim parametervalue As String = ""

        ' The caller's flag is replaced by open_connection's return value, so whether the
        ' connection is closed at the end depends on that value, not on what the caller passed.
        If Not (connected) Then
            connected = DBLayer.open_connection(connectionString)
        End If
        reco = DBLayer.execute_Query("SELECT xvalue FROM station_parameter WHERE station = ? AND xparameter = ?", New Object() {station, xparameter})
        If (reco.RecordCount > 0) Then
            reco.MoveFirst()
            parametervalue = reco.Fields("xvalue").Value
        End If
        ' For example, a scanner whose PRINTER row holds only spaces prints on the $$TALLETO
        ' printer.
        If IsDBNull(parametervalue) OrElse IsNothing(parametervalue) OrElse parametervalue.Trim().Equals(String.Empty) Then
            Dim reco_2 As ADODB.Recordset = DBLayer.execute_Query("SELECT xvalue FROM station_parameter WHERE station = '$$TALLETO' AND xparameter = ?", New Object() {xparameter})

            If reco_2.RecordCount > 0 Then
                reco_2.MoveFirst()
                parametervalue = reco_2.Fields("xvalue").Value
            Else
                ' Callers such as Print and PrintList treat this Nothing the same as "".
                parametervalue = Nothing
            End If

        End If

        If Not (connected) Then
            DBLayer.close_connection()
        End If

        readParameter = parametervalue

    End Function

    ''' <summary>
    ''' The station is "$$$" followed by the account the service runs under, for example "$$$svc"
    ''' for an account named svc; the $$TALLETO fallback still applies.
    ''' </summary>
    Public Function readParameter(xparameter As String, connected As Boolean, connectionstring As String) As String
        Return readParameter("$$$" & Environment.UserName, xparameter, connected, connectionstring)
    End Function

    ''' <summary>
    ''' Builds one RunInfo for each inventory run assigned to the scanner, holding the run's name,
    ''' its asset count and the column names of tbl_asset. An empty tbl_asset, or a scanner name
    ''' that does not match exactly one scanners row, yields an empty list.
    ''' </summary>
    Public Function GetRunList(pScanner As String, connectionString As String) As System.Collections.Generic.List(Of RunInfo)
        Dim ret As System.Collections.Generic.List(Of RunInfo)

        Dim columns As List(Of String) = New List(Of String)

        Dim startColumn As Integer = 0

        DBLayer.open_connection(connectionString)

        'colum 0 ist immer bei sqlite und mssql eine id column 
        Dim reader As ADODB.Recordset = DBLayer.execute_Query("SELECT * FROM tbl_asset")
        ' An empty tbl_asset ends the method here with an empty list, before the scanner is looked
        ' up.
        If reader.RecordCount = 0 Then
            Return New List(Of RunInfo)
        End If
        reader.MoveFirst()

        ' startColumn is 0, so every column is taken, and the same list instance is shared by
        ' every RunInfo returned.
        For i As Integer = startColumn To reader.Fields.Count - 1
            columns.Add(reader.Fields(i).Name())
        Next


        Dim lst As System.Collections.Generic.List(Of RunInfo) = New System.Collections.Generic.List(Of RunInfo)
        Dim assignments As ADODB.Recordset
        Dim scannerId As Integer

        ' The scanner name is resolved to its ID, and the runs then come from
        ' inventory_run_assignment rows for that ID.
        Dim scanner_reco As ADODB.Recordset = DBLayer.execute_Query("SELECT ID FROM scanners WHERE scanner_name = ?", New Object() {pScanner})
        If scanner_reco.RecordCount <> 1 Then
            Return New List(Of RunInfo)
        Else
            scanner_reco.MoveFirst()
            scannerId = scanner_reco.Fields("ID").Value
        End If

        assignments = DBLayer.execute_Query("SELECT inventory_run_id FROM inventory_run_assignment WHERE scanner_id = ?", New Object() {scannerId})
        If assignments.RecordCount > 0 Then
            assignments.MoveFirst()
            ' Steps through RecordCount assignments. A run ID without exactly one inventory_run
            ' row is skipped.
            For i As Integer = 0 To assignments.RecordCount - 1

                Dim runReco As ADODB.Recordset
                runReco = DBLayer.execute_Query("SELECT inventory_run_name FROM inventory_run WHERE ID = ?;", New Object() {assignments.Fields("inventory_run_id").Value})
                If runReco.RecordCount = 1 Then
                    Dim countReco As ADODB.Recordset
                    ' EntryCount counts the run's inventory_run_assets rows, which are the
                    ' positions GetRunEntry accepts: 0 to EntryCount - 1.
                    countReco = DBLayer.execute_Query("SELECT COUNT(ID) as numberofrows FROM inventory_run_assets WHERE inventory_run_id = ?;", New Object() {assignments.Fields("inventory_run_id").Value})

                    countReco.MoveFirst()
                    runReco.MoveFirst()

                    lst.Add(New RunInfo() With {
                                           .Id = CInt(assignments.Fields("inventory_run_id").Value),
                                           .Name = runReco.Fields("inventory_run_name").Value,
                                           .EntryCount = countReco.Fields("numberofrows").Value,
                                           .Columns = columns
                                           })
                End If
                assignments.MoveNext()
            Next
            ret = lst
        Else
            ret = New List(Of RunInfo)
        End If
        DBLayer.close_connection()
        Return ret
    End Function
    ''' <summary>
    ''' Returns Nothing for a run ID without exactly one inventory_run row. Otherwise it returns the
    ''' name, the asset count and the tbl_asset column names, read the same way as in GetRunList.
    ''' </summary>
    Public Function GetRunInfo(pRunId As Integer, connectionString As String) As RunInfo
        DBLayer.open_connection(connectionString)

        Dim r As ADODB.Recordset = DBLayer.execute_Query("SELECT inventory_run_name FROM inventory_run WHERE ID = ?;", New Object() {pRunId})

        If r.RecordCount = 1 Then
            Dim countReco As ADODB.Recordset
            countReco = DBLayer.execute_Query("SELECT COUNT(ID) as numberofrows FROM inventory_run_assets WHERE inventory_run_id = ?;", New Object() {pRunId})
            countReco.MoveFirst()

            Dim columns As List(Of String) = New List(Of String)
            Dim assetReco As ADODB.Recordset = DBLayer.execute_Query("SELECT * FROM tbl_asset")
            assetReco.MoveFirst()

            For i As Integer = 0 To assetReco.Fields.Count - 1
                columns.Add(assetReco.Fields(i).Name())
            Next

            r.MoveFirst()
            Dim ret As New RunInfo() With {
                .Id = pRunId,
                .Name = r.Fields("inventory_run_name").Value,
                .EntryCount = countReco.Fields("numberofrows").Value,
                .Columns = columns
                }
            DBLayer.close_connection()
            Return ret
        Else
            DBLayer.close_connection()
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Selects by position among the run's assets, ordered by their inventory_run_assets ID and
    ''' counted from 0: with 3 assets, 0 to 2 are valid and 3 returns an empty Hashtable. The asset
    ''' row comes back as column name mapped to trimmed text with run values laid over it, and as a
    ''' side effect the asset is marked SCN.
    ''' </summary>
    Public Function GetRunEntry(pRunId As Integer, pEntryId As Integer, connectionString As String) As Hashtable
        DBLayer.open_connection(connectionString)
        'einlesen des Scanners von dem dieser Inventurlauf kommt 
        Dim ir As ADODB.Recordset
        Dim scannerReco As ADODB.Recordset
        Dim scannerName As String
        ' When several scanners are assigned to the run, the first row returned names the entry.
        scannerReco = DBLayer.execute_Query("SELECT scanner_name FROM scanners s INNER JOIN inventory_run_assignment i ON s.ID = i.scanner_id WHERE i.inventory_run_id = ?", New Object() {pRunId})
        scannerName = ""
        If scannerReco.RecordCount > 0 Then
            scannerReco.MoveFirst()
            scannerName = scannerReco.Fields(0).Value
        End If
        Dim ret As Hashtable
        ir = DBLayer.execute_Query("SELECT ID, asset_id FROM inventory_run_assets WHERE inventory_run_id = ? ORDER BY ID ASC", New Object() {pRunId})
        If ir.RecordCount > pEntryId Then
            ir.MoveFirst()
            If pEntryId <> 0 Then
                ' Move is relative to the current record, which is the first one, so it lands on
                ' zero-based position pEntryId.
                ir.Move(pEntryId)
            End If
            Dim assetId As Integer = CInt(ir.Fields("asset_id").Value)

            Dim r As ADODB.Recordset
            r = DBLayer.execute_Query("SELECT * FROM tbl_asset WHERE ID = ?", New Object() {assetId})
            If r.RecordCount = 1 Then
                r.MoveFirst()

                Dim tempHashtable = New Hashtable()
                For i As Integer = 0 To r.Fields.Count - 1
                    ' Empty values are stored as "".
                    If CStr(r.Fields(i).Value.ToString) = Nothing Then
                        tempHashtable.Add(r.Fields(i).Name, "")
                    Else
                        tempHashtable.Add(r.Fields(i).Name, r.Fields(i).Value.ToString.Trim)
                    End If
                Next

                ' Add would throw if tbl_asset itself had a SCANNER_STATUS column; the Item
                ' assignments below replace or add keys without that risk.
                tempHashtable.Add("SCANNER_STATUS", "N")
                tempHashtable.Item("SCANNER_NAME") = scannerName
                tempHashtable.Item("INVENTORY_RUN_ID") = pRunId
                tempHashtable.Item("XNOTE") = ""
                tempHashtable.Remove("CHECKBOX")

                ' SCN marks the asset as handed to a scanner; checkRunFinished keeps the run open
                ' while any of its assets still has it.
                DBLayer.execute_Query("update tbl_asset set TALLETO_STATUS = 'SCN'  WHERE ID = ?", New Object() {assetId})

                ret = tempHashtable
                DBLayer.close_connection()
                Return tempHashtable
            Else
                DBLayer.close_connection()
                Return New Hashtable
            End If
        Else
            DBLayer.close_connection()
            Return New Hashtable
        End If

    End Function

    ''' <summary>
    ''' Uses the same positional selection as GetRunEntry but returns a list: element 0 is the
    ''' asset, followed by one Hashtable per tbl_equipment row with the same ASSET, SUBNUMBER and
    ''' COMPANYCODE. Any exception is logged, and the list is returned as far as it got.
    ''' </summary>
    Public Function GetRunEntryEquipment(pRunId As Integer, pEntryId As Integer, connectionString As String) As List(Of Hashtable)
        Dim ret As New List(Of Hashtable)
        Try
            DBLayer.open_connection(connectionString)
            'einlesen des Scanners von dem dieser Inventurlauf kommt 
            Dim ir As ADODB.Recordset
            Dim scannerReco As ADODB.Recordset
            Dim scannerName As String
            scannerReco = DBLayer.execute_Query("SELECT scanner_name FROM scanners s INNER JOIN inventory_run_assignment i ON s.ID = i.scanner_id WHERE i.inventory_run_id = ?", New Object() {pRunId})
            scannerName = ""
            If scannerReco.RecordCount > 0 Then
                scannerReco.MoveFirst()
                scannerName = scannerReco.Fields(0).Value
            End If

            ' XDATE below is formatted with DateFormatString, so the scanner date format is loaded
            ' first, while the connection opened above is open.
            If Not DateFormatInitialised Then
                InitialiseDateFormat()
            End If

            ir = DBLayer.execute_Query("SELECT ID, asset_id FROM inventory_run_assets WHERE inventory_run_id = ? ORDER BY ID ASC", New Object() {pRunId})
            If ir.RecordCount > pEntryId Then
                ir.MoveFirst()
                If pEntryId <> 0 Then
                    ir.Move(pEntryId)
                End If
                Dim assetId = CInt(ir.Fields("asset_id").Value)
                Dim assetReco = DBLayer.execute_Query("SELECT * FROM tbl_asset WHERE ID = ?", New Object() {assetId})
                If assetReco.RecordCount = 1 Then
                    assetReco.MoveFirst()

                    Dim tempHashtable As Hashtable = New Hashtable()

                    For i As Integer = 0 To assetReco.Fields.Count - 1
                        If IsDBNull(assetReco.Fields(i).Value) OrElse IsNothing(assetReco.Fields(i).Value) Then
                            tempHashtable.Add(assetReco.Fields(i).Name, "")
                        Else
                            tempHashtable.Add(assetReco.Fields(i).Name, assetReco.Fields(i).Value.ToString.Trim)
                        End If
                    Next

                    tempHashtable.Add("SCANNER_STATUS", "N")
                    tempHashtable.Item("TALLETO_STATUS") = "SCN"
                    tempHashtable.Item("SCANNER_NAME") = scannerName
                    ' The run ID goes under INVENTORY_ID here. SetRunEntry2 reads it back from
                    ' that key, while GetRunEntry uses INVENTORY_RUN_ID.
                    tempHashtable.Add("INVENTORY_ID", pRunId)
                    tempHashtable.Item("XNOTE") = ""
                    tempHashtable.Remove("CHECKBOX")

                    tempHashtable.Add("TYPE", "ASSET")

                    ' A null XDATE makes CDate throw; the catch then returns an empty list,
                    ' because the asset has not been added yet. Dates in the year 1900 or earlier
                    ' go out as empty text.
                    Dim assetDate As Date = CDate(assetReco.Fields("XDATE").Value)
                    If assetDate.Year > 1900 Then
                        tempHashtable.Item("XDATE") = assetDate.ToString(DateFormatString)
                    Else
                        tempHashtable.Item("XDATE") = ""
                    End If


                    Dim equiReco As ADODB.Recordset
                    equiReco = DBLayer.execute_Query("SELECT * FROM tbl_equipment WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {assetReco.Fields("ASSET").Value, assetReco.Fields("SUBNUMBER").Value, assetReco.Fields("COMPANYCODE").Value})

                    ret.Add(tempHashtable)

                    If equiReco.RecordCount > 0 Then
                        equiReco.MoveFirst()

                        For y As Integer = 0 To equiReco.RecordCount - 1

                            Dim equipmentHasht As Hashtable = New Hashtable()

                            For i As Integer = 0 To equiReco.Fields.Count - 1
                                Dim fieldname As String = equiReco.Fields(i).Name
                                ' Equipment columns are renamed to the keys the scanner shows for
                                ' assets: EQUIPMENT becomes DESCRIPT and TEXT becomes DESCRIPT2.
                                ' COMPANYCODE is skipped here and added below from the asset.
                                If fieldname = "COMPANYCODE" Then
                                    Continue For
                                ElseIf fieldname = "EQUIPMENT" Then ' ID / Key
                                    If CStr(equiReco.Fields(i).Value.ToString) = Nothing Then
                                        equipmentHasht.Add("DESCRIPT", "")
                                    Else
                                        equipmentHasht.Add("DESCRIPT", equiReco.Fields(i).Value.ToString.Trim)
                                    End If
                                ElseIf fieldname = "TEXT" Then ' ID / Key
                                    If CStr(equiReco.Fields(i).Value.ToString) = Nothing Then
                                        equipmentHasht.Add("DESCRIPT2", "")
                                    Else
                                        equipmentHasht.Add("DESCRIPT2", equiReco.Fields(i).Value.ToString.Trim)
                                    End If
                                Else
                                    If CStr(equiReco.Fields(i).Value.ToString) = Nothing Then
                                        equipmentHasht.Add(equiReco.Fields(i).Name, "")
                                    Else
                                        equipmentHasht.Add(equiReco.Fields(i).Name, equiReco.Fields(i).Value.ToString.Trim)
                                    End If
                                End If
                            Next

                            ' ID is the asset's ID. Cost center, quantity, asset class and company
                            ' code are copied from the asset, and the remaining asset fields are
                            ' sent empty.
                            equipmentHasht.Add("ID", assetId)
                            equipmentHasht.Add("COSTCENTER", assetReco.Fields("COSTCENTER").Value)
                            equipmentHasht.Add("INVENTORY_ID", pRunId)
                            equipmentHasht.Add("QUANTITY", assetReco.Fields("QUANTITY").Value)
                            equipmentHasht.Add("ASSETCLASS", assetReco.Fields("ASSETCLASS").Value)
                            equipmentHasht.Add("SERIAL_NO", "")
                            equipmentHasht.Add("INVENT_NO", "")
                            equipmentHasht.Add("BASE_UOM_ISO", "")
                            equipmentHasht.Add("HISTORY", "")
                            equipmentHasht.Add("MAIN_DESCRIPT", "")
                            equipmentHasht.Add("ACCT_DETRM", "")
                            equipmentHasht.Add("BASE_UOM", "")
                            equipmentHasht.Add("COMPANYCODE", assetReco.Fields("COMPANYCODE").Value)

                            equipmentHasht.Add("SCANNER_STATUS", "N")
                            equipmentHasht.Add("TYPE", "EQUIPMENT")

                            equipmentHasht.Item("SCANNER_NAME") = scannerName
                            equipmentHasht.Item("XNOTE") = ""
                            equipmentHasht.Item("TALLETO_STATUS") = "SCN"

                            ' Same rule as for the asset date: a year of 1900 or earlier becomes
                            ' empty text, and a null value throws.
                            Dim equipmentDate As Date = CDate(equiReco.Fields("XDATE").Value)
                            If equipmentDate.Year > 1900 Then
                                equipmentHasht.Item("XDATE") = equipmentDate.ToString(DateFormatString)
                            Else
                                equipmentHasht.Item("XDATE") = ""
                            End If


                            ret.Add(equipmentHasht)
                            equiReco.MoveNext()
                        Next
                    End If

                    ' The asset is marked SCN in the table after its equipment has been read; the
                    ' Hashtables already carry SCN.
                    DBLayer.execute_Query("update tbl_asset set TALLETO_STATUS = 'SCN'  WHERE ID = ?", New Object() {assetId})

                End If

                DBLayer.close_connection()
            Else
                DBLayer.close_connection()
            End If
        Catch ex As Exception
            ClassLog.LogDisplay(ex)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' No matching rows give an empty array; a failure gives Nothing.
    ''' </summary>
    Public Function getEquipmentList(Asset As String, subnumber As String, CompanyCode As String, connectionstring As String) As String()
        Try
            Dim mylist As New List(Of String)
            DBLayer.open_connection(connectionstring)
            Dim assetReco As ADODB.Recordset = DBLayer.execute_Query("SELECT * FROM tbl_equipment WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {Asset, subnumber, CompanyCode})
            If assetReco.RecordCount > 0 Then
                assetReco.MoveFirst()
            End If
            For i = 0 To assetReco.RecordCount - 1
                mylist.Add(assetReco.Fields("EQUIPMENT").Value)
                assetReco.MoveNext()
            Next
            getEquipmentList = mylist.ToArray
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes one scanned entry sent as serialized key/value pairs. A TYPE of EQUIPMENT routes it
    ''' to tbl_equipment, and anything else goes to tbl_asset. The existing row is found by its key,
    ''' not by pAssetId, and is updated only when the scanner date is not older than the stored
    ''' XDATE (strictly newer for equipment); when no row exists, one is inserted. Returns "1" when
    ''' a statement ran, and "0" when the stored date wins or any step fails.
    ''' </summary>
    Public Function SetRunEntry2(pAssetId As Integer, pXML() As String, connectionString As String) As String
        Dim returnCode As String
        Try
            Dim mystringlist As New List(Of String)
            Dim assetReco As ADODB.Recordset
            DBLayer.open_connection(connectionString)

            ' Loads the scanner date format on the connection just opened, before any ParseDate or
            ' ParseDateMssql call below.
            If Not DateFormatInitialised Then
                InitialiseDateFormat()
            End If

            'immer die feldtbersetzung nutzen
            If DBLayer.isMSSQL() Then
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = 1 ORDER BY pos ASC")
            Else
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = true ORDER BY pos ASC")
            End If

            ' The readonly flag is tested as 1 on MSSQL and as true elsewhere. The field names
            ' collected are never put into the SET list.
            If (assetReco.RecordCount > 0) Then

                assetReco.MoveFirst()
                For i As Integer = 0 To assetReco.RecordCount - 1
                    mystringlist.Add(assetReco.Fields("field").Value)
                    assetReco.MoveNext()
                Next
            End If

            Dim createEquipmentEntry As Boolean = True
            Dim columnNames As New List(Of String)
            Dim columnvalues As New List(Of Object)
            Dim assetNo As String = Nothing
            Dim subnumber As String = Nothing
            Dim descript As String = Nothing
            Dim descript2 As String = Nothing
            Dim quantity As String = Nothing
            Dim pXDate As String = Nothing
            Dim pTalletoStatus As New ScanResultsHashtable
            Dim pScannerStatus As New ScanResultsHashtable

            Dim costcenter As String = Nothing
            Dim scanner As String = Nothing

            Dim inventory_run_id As String = Nothing
            Dim Latitude As String = Nothing
            Dim Longitude As String = Nothing
            Dim alt As String = Nothing
            Dim pType As String = Nothing
            Dim companyCode As String = Nothing

            Dim tmpSRH As ScanResultsHashtable
            For Each entryXml As String In pXML
                tmpSRH = New ScanResultsHashtable
                ' Each entry is one serialized ScanResultsHashtable with a Key and a Value; an
                ' entry that does not deserialize ends the call with "0".
                Dim x As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(tmpSRH.GetType())
                Dim r As System.IO.StringReader = New System.IO.StringReader(entryXml)
                tmpSRH = CType(x.Deserialize(r), ScanResultsHashtable)
                If tmpSRH.Key = "ASSET" Then
                    assetNo = tmpSRH.Value
                End If
                If tmpSRH.Key = "SUBNUMBER" Then
                    subnumber = tmpSRH.Value
                End If
                If tmpSRH.Key = "DESCRIPT" Then
                    descript = tmpSRH.Value
                End If
                If tmpSRH.Key = "DESCRIPT2" Then
                    descript2 = tmpSRH.Value
                End If
                If tmpSRH.Key = "QUANTITY" Then
                    quantity = tmpSRH.Value
                End If
                If tmpSRH.Key = "XDATE" Then
                    pXDate = tmpSRH.Value
                End If
                If tmpSRH.Key = "TALLETO_STATUS" Then
                    pTalletoStatus.Key = tmpSRH.Key
                    pTalletoStatus.Value = tmpSRH.Value
                End If
                '  Talleto Status Update
                If tmpSRH.Key = "COSTCENTER" Then
                    costcenter = tmpSRH.Value
                End If
                If tmpSRH.Key = "SCANNER_NAME" Then
                    scanner = tmpSRH.Value
                End If
                If tmpSRH.Key = "INVENTORY_ID" Then
                    inventory_run_id = tmpSRH.Value
                End If
                If tmpSRH.Key = "LATITUDE" Then
                    Latitude = tmpSRH.Value
                End If
                If tmpSRH.Key = "LONGITUDE" Then
                    Longitude = tmpSRH.Value
                End If
                If tmpSRH.Key = "ALTITUDE" Then
                    alt = tmpSRH.Value
                End If
                If tmpSRH.Key = "TYPE" Then
                    pType = tmpSRH.Value
                End If
                If tmpSRH.Key = "COMPANYCODE" Then
                    companyCode = tmpSRH.Value
                End If

                ' Value.Trim runs for every entry, and a null Value throws and ends the call with
                ' "0". XDATE is kept out here because it is added below after conversion. TALLETO_STATUS is derived from SCANNER_STATUS later.
                ' Blank COSTCENTER, DESCRIPT and DESCRIPT2 values are skipped so they do not
                ' overwrite stored text.
                If Not {"A_ID", "XDATE", "ID", "SCANNER_STATUS", "TALLETO_STATUS", "TYPE", "INVENTORY_RUN_ID", "INVENTORY_ID"}.Contains(tmpSRH.Key) _
                And Not (tmpSRH.Key = "COSTCENTER" And tmpSRH.Value.Trim.Equals(String.Empty)) _
                And Not (tmpSRH.Key = "DESCRIPT" And tmpSRH.Value.Trim.Equals(String.Empty)) _
                And Not (tmpSRH.Key = "DESCRIPT2" And tmpSRH.Value.Trim.Equals(String.Empty)) Then

                    ' Read-only config fields are never written, and keys that are not plain
                    ' column names are dropped, because the key text is placed into the SQL.
                    If mystringlist.IndexOf(tmpSRH.Key) <= -1 Then

                        If ValidColumn(tmpSRH.Key) Then
                            columnNames.Add(tmpSRH.Key & " = ?")
                            columnvalues.Add(tmpSRH.Value)
                        End If

                    End If
                End If

                If tmpSRH.Key = "SCANNER_STATUS" Then
                    pScannerStatus.Key = tmpSRH.Key
                    pScannerStatus.Value = tmpSRH.Value
                End If
                If tmpSRH.Key = "XDATE" Then

                    If ValidColumn(tmpSRH.Key) Then
                        columnNames.Add(tmpSRH.Key & " = ?")
                        ' XDATE goes through ParseDateMssql, so an unparsable date is written as
                        ' the default Date or as its yyyyMMdd text.
                        columnvalues.Add(ParseDateMssql(tmpSRH.Value))
                    End If

                End If
            Next

            ' Any TYPE other than EQUIPMENT, or no TYPE at all, is handled as an asset.
            If Not IsNothing(pType) Then
                If pType = "EQUIPMENT" Then
                    createEquipmentEntry = False
                End If
            End If

            If createEquipmentEntry Then

                ' The stored status is always derived from SCANNER_STATUS, whatever TALLETO_STATUS
                ' value the scanner sent; the TALLETO_STATUS entry only supplies the column name
                ' used below.
                pTalletoStatus.Value = SetTalletoStatus(pScannerStatus.Value.ToString)

                '' Here we know this is for the ASSET Table!
                Dim scannerdate As Date = ParseDate(pXDate)
                ' The incoming pAssetId is not used: the asset is looked up by ASSET, SUBNUMBER
                ' and COMPANYCODE, and its ID, or -1, replaces it.
                Dim resetco = DBLayer.execute_Query("SELECT * FROM tbl_asset WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?;", New Object() {assetNo, subnumber, companyCode})
                Dim assetdate As Date
                If resetco.RecordCount >= 1 Then
                    resetco.MoveFirst()
                    Dim assetID As Integer = resetco.Fields("ID").Value
                    If Not (IsDBNull(resetco.Fields("XDATE").Value)) OrElse IsNothing(resetco.Fields("XDATE").Value) Then
                        assetdate = resetco.Fields("XDATE").Value
                    Else
                        assetdate = New Date(1900, 1, 1)
                    End If
                    pAssetId = assetID
                Else
                    pAssetId = -1
                End If
                If ValidColumn(pTalletoStatus.Key.ToString) Then
                    columnNames.Add(pTalletoStatus.Key.ToString & " = ?")
                    columnvalues.Add(pTalletoStatus.Value.ToString)
                End If
                Dim asset_cmd = String.Join(",", columnNames.ToArray())

                ' A missing or unparsable scanner XDATE gives the default Date, the earliest
                ' possible value, which loses against any later stored date.
                If pAssetId > -1 Then
                    ' Equal dates still update, so a scan dated exactly the stored XDATE is
                    ' written. The scanner date has no time part, so a stored XDATE later on the
                    ' same day wins.
                    If (Date.Compare(scannerdate, assetdate) >= 0) Then
                        columnvalues.Add(pAssetId)
                        Dim query As String = "UPDATE tbl_asset SET " & asset_cmd & " WHERE ID = ?"
                        DBLayer.execute_Query(query, columnvalues.ToArray())
                        DBLayer.close_connection()
                        Return "1"
                    Else
                        ClassLog.LogDisplay("Keine Änderungen bei Asset '" & assetNo & "' durchgeführt. Das Asset-Datum ist jünger oder gleich als vom Scanner", ClassLog.LogTypes.LogTypInformation, "-")
                        Return "0"
                    End If
                Else
                    ' A new asset gets only these fourteen columns; other scanned keys collected
                    ' in columnNames are not used for the insert.
                    Dim sql As String = "INSERT INTO tbl_asset (ASSET,SUBNUMBER,DESCRIPT,DESCRIPT2,QUANTITY,XDATE,TALLETO_STATUS,COSTCENTER,SCANNER_NAME,INVENTORY_RUN_ID,LATITUDE,LONGITUDE,ALTITUDE,COMPANYCODE) VALUES(?,?,?,?,?,?,?,?,?,?,?,?,?,?);"
                    ' QUANTITY is converted to Integer; a non-numeric value throws, and the call
                    ' returns "0".
                    Dim quty As Integer = CInt(quantity)
                    ' The parsed scanner date is rendered in DateFormatString so that
                    ' ParseDateMssql can parse it again into a Date or yyyyMMdd text, depending on
                    ' MSSQLDATESTRING.
                    DBLayer.execute_Query(sql, New Object() {assetNo, subnumber, descript, descript2, quty, ParseDateMssql(scannerdate.ToString(DateFormatString)), pTalletoStatus.Value.ToString, costcenter, scanner, inventory_run_id, Latitude, Longitude, alt, companyCode})
                    Return "1"
                End If

            Else
                '' Here we know this is about the equipment table.
                Dim lremovebypos As New List(Of Integer)
                ' Every SET entry whose text starts with a missingColumns name is marked for
                ' removal, except "DESCRIPT2 = ?", which becomes "[TEXT] = ?"; Substring(9) cuts
                ' off exactly the nine letters of DESCRIPT2.
                For posS As Integer = 0 To columnNames.Count - 1
                    Dim f As Boolean = True
                    For Each mc As String In missingColumns
                        If columnNames(posS).StartsWith(mc) Then
                            f = False
                        End If
                    Next
                    If columnNames(posS).StartsWith("DESCRIPT2") Then
                        columnNames(posS) = "[TEXT]" & columnNames(posS).Substring(9)
                    ElseIf f = False Then
                        lremovebypos.Add(posS)
                    End If
                Next


                ' Positions were collected in ascending order, so each earlier removal shifts the
                ' later ones down by one: marks at 1 and 3 remove index 1, then index 3 - 1 = 2.
                ' Names and values are removed together so that the ? placeholders stay aligned.
                For posS = 0 To lremovebypos.Count - 1
                    columnNames.RemoveAt(lremovebypos(posS) - posS)
                    columnvalues.RemoveAt(lremovebypos(posS) - posS)
                Next

                Dim scannerdate As Date = ParseDate(pXDate)

                Dim tmpEquiReco As Object = CreateObject("ADODB.Recordset")
                ' The equipment number arrives in DESCRIPT, where GetRunEntryEquipment put it
                ' trimmed. It is padded back to 18 characters with spaces for the lookup, the
                ' update and the insert.
                tmpEquiReco = DBLayer.execute_Query("SELECT * FROM tbl_equipment WHERE EQUIPMENT = ?", New Object() {expandString(descript, 18)})
                Dim equidate As Date

                If tmpEquiReco.recordcount > 0 Then
                    tmpEquiReco.MoveFirst()

                    ' The status is derived here only for an existing equipment; the insert below
                    ' derives it itself.
                    pTalletoStatus.Value = SetTalletoStatus(pScannerStatus.Value.ToString)

                    If Not IsDBNull(tmpEquiReco.Fields("XDATE").Value) Then
                        If Not IsNothing(tmpEquiReco.Fields("XDATE").Value) Then
                            equidate = tmpEquiReco.Fields("XDATE").Value
                        Else
                            equidate = New Date(1900, 1, 1)
                        End If
                    Else
                        equidate = New Date(1900, 1, 1)
                    End If

                    If ValidColumn(pTalletoStatus.Key.ToString) Then
                        columnNames.Add(pTalletoStatus.Key.ToString & " = ?")
                        columnvalues.Add(pTalletoStatus.Value.ToString)
                    End If

                    Dim equi_cmd = String.Join(",", columnNames.ToArray())

                    ' Strictly newer only: an equipment scan dated the same as the stored XDATE is
                    ' not written and answers "0".
                    If Date.Compare(scannerdate, equidate) > 0 Then

                        Dim query As String = "UPDATE tbl_equipment SET " & equi_cmd & " WHERE EQUIPMENT = ?"
                        columnvalues.Add(expandString(descript, 18))

                        DBLayer.execute_Query(query, columnvalues.ToArray())
                        DBLayer.close_connection()

                        Return "1"
                    Else
                        ClassLog.LogDisplay("Keine Änderungen bei Equipment für Asset '" & assetNo & "' durchgeführt. Das Equipment-Datum ist junger oder gleich als vom Scanner", ClassLog.LogTypes.LogTypInformation, "-")
                        Return "0"
                    End If

                Else
                    ' A new equipment takes its text from DESCRIPT2 and its status from
                    ' SCANNER_STATUS.
                    Dim sql As String = "INSERT INTO tbl_equipment (EQUIPMENT,COMPANYCODE,ASSET,SUBNUMBER,[TEXT],XDATE,TALLETO_STATUS,LATITUDE,LONGITUDE,ALTITUDE,SCANNER_NAME) VALUES(?,?,?,?,?,?,?,?,?,?,?);"

                    DBLayer.execute_Query(sql, New Object() {expandString(descript, 18), companyCode, assetNo, subnumber, descript2, ParseDateMssql(scannerdate.ToString(DateFormatString)), SetTalletoStatus(pScannerStatus.Value.ToString), Latitude, Longitude, alt, scanner})

                    DBLayer.close_connection()

                    Return "1"
                End If

            End If
        Catch ex As Exception
            returnCode = "0"
        End Try
        Return returnCode

    End Function

    ''' <summary>
    ''' A variant of the asset path. A negative pAssetId is resolved by ASSET and SUBNUMBER only;
    ''' DESCRIPT and DESCRIPT2 are never updated; XDATE is passed on as sent; and there is no date
    ''' comparison. An update answers "1" and an insert answers "0".
    ''' </summary>
    Public Function SetRunEntry3(pAssetId As Integer, pXML() As String, connectionString As String) As String
        Dim returnCode As String
        Try
            Dim mystringlist As New List(Of String)
            Dim assetReco As ADODB.Recordset
            DBLayer.open_connection(connectionString)

            'immer die feldtbersetzung nutzen
            If DBLayer.isMSSQL() Then
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = 1 ORDER BY pos ASC")
            Else
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = true ORDER BY pos ASC")

            End If

            If (assetReco.RecordCount > 0) Then

                assetReco.MoveFirst()
                For i As Integer = 0 To assetReco.RecordCount - 1
                    mystringlist.Add(assetReco.Fields("field").Value)
                    assetReco.MoveNext()
                Next
            End If

            Dim columnNames As New List(Of String)
            Dim columnvalues As New List(Of Object)

            Dim assetNo As String = Nothing
            Dim subnumber As String = Nothing
            Dim descript As String = Nothing
            Dim descript2 As String = Nothing
            Dim quantity As String = Nothing
            Dim pXDate As String = Nothing
            Dim pTalletoStatus As New ScanResultsHashtable
            Dim pScannerStatus As New ScanResultsHashtable

            Dim costcenter As String = Nothing
            Dim scanner As String = Nothing

            Dim inventory_run_id As String = Nothing
            Dim Latitude As String = Nothing
            Dim Longitude As String = Nothing
            Dim alt As String = Nothing

            Dim tmpSRH As ScanResultsHashtable
            For Each entryXml As String In pXML
                tmpSRH = New ScanResultsHashtable
                Dim x As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(tmpSRH.GetType())
                Dim r As System.IO.StringReader = New System.IO.StringReader(entryXml)
                tmpSRH = CType(x.Deserialize(r), ScanResultsHashtable)
                If tmpSRH.Key = "ASSET" Then
                    assetNo = tmpSRH.Value
                End If
                If tmpSRH.Key = "SUBNUMBER" Then
                    subnumber = tmpSRH.Value
                End If
                If tmpSRH.Key = "DESCRIPT" Then
                    descript = tmpSRH.Value
                End If
                If tmpSRH.Key = "DESCRIPT2" Then
                    descript2 = tmpSRH.Value
                End If
                If tmpSRH.Key = "QUANTITY" Then
                    quantity = tmpSRH.Value
                End If
                If tmpSRH.Key = "XDATE" Then
                    pXDate = tmpSRH.Value
                End If
                If tmpSRH.Key = "TALLETO_STATUS" Then
                    pTalletoStatus.Key = tmpSRH.Key
                    pTalletoStatus.Value = tmpSRH.Value
                End If
                '  Talleto Status Update
                If tmpSRH.Key = "COSTCENTER" Then
                    costcenter = tmpSRH.Value
                End If
                If tmpSRH.Key = "SCANNER_NAME" Then
                    scanner = tmpSRH.Value
                End If
                If tmpSRH.Key = "INVENTORY_RUN_ID" Then
                    inventory_run_id = tmpSRH.Value
                End If
                If tmpSRH.Key = "LATITUDE" Then
                    Latitude = tmpSRH.Value
                End If
                If tmpSRH.Key = "LONGITUDE" Then
                    Longitude = tmpSRH.Value
                End If
                If tmpSRH.Key = "ALTITUDE" Then
                    alt = tmpSRH.Value
                End If

                ' Unlike SetRunEntry2, XDATE, TYPE and INVENTORY_RUN_ID are not excluded here, so
                ' they enter the SET list as sent; ValidColumn still drops INVENTORY_ID.
                If Not tmpSRH.Key = "A_ID" And Not tmpSRH.Key = "ID" And Not tmpSRH.Key = "SCANNER_STATUS" And Not tmpSRH.Key = "TALLETO_STATUS" _
                And Not tmpSRH.Key = "DESCRIPT" And Not tmpSRH.Key = "DESCRIPT2" Then
                    If mystringlist.IndexOf(tmpSRH.Key) <= -1 Then
                        If ValidColumn(tmpSRH.Key) Then
                            columnNames.Add(tmpSRH.Key & " = ?")
                            columnvalues.Add(tmpSRH.Value)
                        End If
                    End If
                End If

                If tmpSRH.Key = "SCANNER_STATUS" Then
                    pScannerStatus.Key = tmpSRH.Key
                    pScannerStatus.Value = tmpSRH.Value
                End If

            Next

            ' The status column is added only when a row with that ASSET and SUBNUMBER exists;
            ' otherwise pAssetId stays negative and the insert below runs.
            If pAssetId < 0 Then
                pTalletoStatus.Value = SetTalletoStatus(pScannerStatus.Value.ToString)
                Dim talletoReco = CreateObject("ADODB.Recordset")
                talletoReco.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                talletoReco = DBLayer.execute_Query("SELECT * FROM tbl_asset WHERE ASSET = ? AND SUBNUMBER = ?;", New Object() {assetNo, subnumber})
                If talletoReco.RecordCount >= 1 Then
                    talletoReco.MoveFirst()

                    Dim assetId As Integer = talletoReco.Fields("ID").Value
                    pAssetId = assetId

                    If ValidColumn(pTalletoStatus.Key.ToString) Then
                        columnNames.Add(pTalletoStatus.Key.ToString & " = ?")
                        columnvalues.Add(pTalletoStatus.Value.ToString)
                    End If

                End If

            Else
                ' The status text comes from SetTalletoStatus, which returns only fixed codes or "",
                ' so it can stand in the SQL literally.
                columnNames.Add("TALLETO_STATUS = '" & SetTalletoStatus(pScannerStatus.Value.ToString) & "'")
            End If

            Dim asset_cmd = String.Join(",", columnNames.ToArray())

            If pAssetId > -1 Then
                columnvalues.Add(pAssetId)
                Dim query As String = "UPDATE tbl_asset SET " & asset_cmd & " WHERE ID = ?"
                DBLayer.execute_Query(query, columnvalues.ToArray())
                DBLayer.close_connection()
                Return "1"
            Else
                Dim sql As String = "INSERT INTO tbl_asset (ASSET,SUBNUMBER,DESCRIPT,DESCRIPT2,QUANTITY,XDATE,TALLETO_STATUS,COSTCENTER,SCANNER_NAME,INVENTORY_RUN_ID,LATITUDE,LONGITUDE,ALTITUDE) VALUES(?,?,?,?,?,?,?,?,?,?,?,?,?);"
                DBLayer.execute_Query(sql, New Object() {assetNo, subnumber, descript, descript2, quantity, pXDate, pTalletoStatus.Value.ToString, costcenter, scanner, inventory_run_id, Latitude, Longitude, alt})
                DBLayer.close_connection()
                Return "0"
            End If
        Catch ex As Exception
            returnCode = "0"
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Updates or inserts one tbl_equipment row from serialized key/value pairs. A non-negative
    ''' pEquipmentId is the row's ID; a negative one is resolved through the EQUIPMENT value, and
    ''' when no row has that value, a new row is inserted from the captured values. An update
    ''' answers "1", an insert "0", and any error "0".
    ''' </summary>
    Public Function SetRunEntryEquipment(pEquipmentId As Integer, pXML() As String, connectionString As String) As String
        Dim returnCode As String
        Try
            Dim mystringlist As New List(Of String)
            Dim assetReco As ADODB.Recordset
            DBLayer.open_connection(connectionString)

            'immer die feldtbersetzung nutzen
            If DBLayer.isMSSQL() Then
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = 1 ORDER BY pos ASC")
            Else
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = true ORDER BY pos ASC")

            End If

            If (assetReco.RecordCount > 0) Then

                assetReco.MoveFirst()
                For i As Integer = 0 To assetReco.RecordCount - 1
                    mystringlist.Add(assetReco.Fields("field").Value)
                    assetReco.MoveNext()
                Next
            End If

            Dim columnNames As New List(Of String)
            Dim columnvalues As New List(Of Object)

            Dim assetNo As String = Nothing
            Dim subnumber As String = Nothing
            Dim equipmentNo As String = Nothing
            Dim companycode As String = Nothing
            Dim descript2 As String = Nothing
            Dim pXDate As String = Nothing
            Dim Xnote As String = Nothing
            Dim pTalletoStatus As New ScanResultsHashtable
            Dim pScannerStatus As New ScanResultsHashtable

            Dim scanner As String = Nothing

            Dim Latitude As String = Nothing
            Dim Longitude As String = Nothing
            Dim alt As String = Nothing
            Dim room As String = Nothing

            Dim tmpSRH As ScanResultsHashtable
            For Each entryXml As String In pXML
                tmpSRH = New ScanResultsHashtable
                Dim x As System.Xml.Serialization.XmlSerializer = New System.Xml.Serialization.XmlSerializer(tmpSRH.GetType())
                Dim r As System.IO.StringReader = New System.IO.StringReader(entryXml)
                tmpSRH = CType(x.Deserialize(r), ScanResultsHashtable)
                ' Values for the insert are captured only when the ID is unknown; a known ID needs
                ' only the SET list.
                If pEquipmentId < 0 Then

                    If tmpSRH.Key = "EQUIPMENT" Then
                        equipmentNo = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "ASSET" Then
                        assetNo = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "SUBNUMBER" Then
                        subnumber = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "COMPANYCODE" Then
                        companycode = tmpSRH.Value
                    End If

                    If tmpSRH.Key = "TEXT" Then
                        descript2 = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "XNOTE" Then
                        Xnote = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "XDATE" Then
                        pXDate = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "TALLETO_STATUS" Then
                        pTalletoStatus.Key = tmpSRH.Key
                        pTalletoStatus.Value = tmpSRH.Value
                    End If
                    '  Talleto Status Update
                    If tmpSRH.Key = "SCANNER_NAME" Then
                        scanner = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "LATITUDE" Then
                        Latitude = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "LONGITUDE" Then
                        Longitude = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "ALTITUDE" Then
                        alt = tmpSRH.Value
                    End If
                    If tmpSRH.Key = "ROOM" Then
                        room = tmpSRH.Value
                    End If
                End If
                ' Only IsColumnName is applied here, so an INVENTORY_ID entry passes; XDATE is
                ' handled below through ValidColumn and ParseDateMssql.
                If Not {"A_ID", "ID", "SCANNER_STATUS", "TALLETO_STATUS", "XDATE"}.Contains(tmpSRH.Key) Then
                    If mystringlist.IndexOf(tmpSRH.Key) <= -1 Then
                        If IsColumnName(tmpSRH.Key) Then
                            columnNames.Add(tmpSRH.Key & " = ?")
                            columnvalues.Add(tmpSRH.Value)
                        End If
                    End If
                End If

                If tmpSRH.Key = "SCANNER_STATUS" Then
                    pScannerStatus.Key = tmpSRH.Key
                    pScannerStatus.Value = tmpSRH.Value
                End If

                If tmpSRH.Key = "XDATE" Then
                    If ValidColumn(tmpSRH.Key) Then
                        columnNames.Add(tmpSRH.Key & " = ?")
                        columnvalues.Add(ParseDateMssql(tmpSRH.Value))
                    End If
                End If

            Next

            If pEquipmentId < 0 Then
                pTalletoStatus.Value = SetTalletoStatus(pScannerStatus.Value.ToString)
                Dim talletoReco = CreateObject("ADODB.Recordset")
                talletoReco.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                ' Looks the value up exactly as sent, without the 18-character padding
                ' SetRunEntry2 applies.
                talletoReco = DBLayer.execute_Query("SELECT * FROM tbl_equipment WHERE EQUIPMENT = ?", New Object() {equipmentNo})
                If talletoReco.RecordCount >= 1 Then
                    talletoReco.MoveFirst()

                    Dim equipmentId As Integer = talletoReco.Fields("ID").Value
                    pEquipmentId = equipmentId

                    columnNames.Add(pTalletoStatus.Key.ToString & " = ?")
                    columnvalues.Add(pTalletoStatus.Value.ToString)
                End If
            Else
                ' For a known ID the column name is fixed rather than taken from a TALLETO_STATUS
                ' entry.
                columnNames.Add("TALLETO_STATUS = ?")
                columnvalues.Add(SetTalletoStatus(pScannerStatus.Value.ToString))
            End If

            Dim equi_cmd = String.Join(",", columnNames.ToArray())

            If pEquipmentId > -1 Then

                ' The ID is an Integer turned into digits before it goes into the SQL text; the
                ' values are bound through execute_command on the given connection string.
                Dim query As String = "UPDATE tbl_equipment SET " & equi_cmd & " WHERE ID = " + pEquipmentId.ToString
                DBLayer.execute_command(query, columnvalues.ToArray(), connectionString)
                DBLayer.close_connection()

                Return "1"
            Else
                Dim sql As String = "INSERT INTO tbl_equipment (EQUIPMENT,COMPANYCODE,ASSET,SUBNUMBER,[TEXT],XNOTE,XDATE,TALLETO_STATUS,ROOM,LATITUDE,LONGITUDE,ALTITUDE,SCANNER_NAME) VALUES(?,?,?,?,?,?,?,?,?,?,?,?,?);"
                DBLayer.execute_command(sql, New Object() {equipmentNo, companycode, assetNo, subnumber, descript2, Xnote, ParseDateMssql(pXDate), pTalletoStatus.Value.ToString, room, Latitude, Longitude, alt, scanner}, connectionString)
                DBLayer.close_connection()
                Return "0"
            End If
        Catch ex As Exception
            returnCode = "0"
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Takes a Hashtable instead of XML. Every key except ID and the read-only fields becomes a SET
    ''' clause, with Integer values written bare and all other values in single quotes. The answer
    ''' is "1" for a non-negative pAssetId and "0" otherwise.
    ''' </summary>
    Public Function SetRunEntry(pAssetId As Integer, pData As System.Collections.Hashtable, connectionString As String) As String
        Dim returnCode As String
        Try
            Dim mystringlist As New List(Of String)
            Dim assetReco As ADODB.Recordset
            DBLayer.open_connection(connectionString)
            If DBLayer.isMSSQL() Then
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = 1 ORDER BY pos ASC")
            Else
                assetReco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = true ORDER BY pos ASC")
            End If

            If (assetReco.RecordCount > 0) Then

                assetReco.MoveFirst()
                For i As Integer = 0 To assetReco.RecordCount - 1
                    mystringlist.Add(assetReco.Fields("field").Value)
                    assetReco.MoveNext()
                Next
            End If

            Dim columnNames As New List(Of String)
            For Each e As DictionaryEntry In pData
                If Not e.Key = "ID" And mystringlist.IndexOf(CStr(e.Key)) <= -1 Then
                    If e.Value.GetType Is GetType(Integer) Then
                        columnNames.Add(e.Key & " = " & e.Value)
                    Else
                        columnNames.Add(e.Key & " = '" & e.Value & "'")
                    End If
                End If

            Next
            Dim command_so = String.Join(",", columnNames.ToArray())

            If pAssetId > -1 Then
                Dim query As String = "UPDATE tbl_asset SET " & command_so & " WHERE ID = " & pAssetId.ToString
                DBLayer.close_connection()
                Return "1"
            Else
                DBLayer.close_connection()
                Return "0"
            End If
        Catch ex As Exception
            returnCode = "0"
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Answers "1" when exactly one scanners row has the name, inserting that row first when there
    ''' is none; two or more rows give "0" and nothing is changed.
    ''' </summary>
    Public Function RegisterScanner(pScannerName As String, connectionString As String) As String
        DBLayer.open_connection(connectionString)
        Dim reco As ADODB.Recordset
        Dim sql As String
        reco = DBLayer.execute_Query("SELECT id,comment FROM scanners WHERE scanner_name = ?", New Object() {pScannerName})
        If reco.RecordCount = 1 Then
            Return "1"
        ElseIf reco.RecordCount <= 0 Then
            sql = "INSERT INTO scanners (scanner_name) VALUES (?)"
            DBLayer.execute_Query(sql, New Object() {pScannerName})
            reco = DBLayer.execute_Query("SELECT id,comment FROM scanners WHERE scanner_name = ?", New Object() {pScannerName})
            If reco.RecordCount = 1 Then
                DBLayer.close_connection()
                Return "1"
            Else
                DBLayer.close_connection()
                Return "0"
            End If
        Else
            DBLayer.close_connection()
            Return "0"
        End If
    End Function

    Public Function IsScannerRegistered(pScannerName As String, connectionString As String) As String
        DBLayer.open_connection(connectionString)
        Dim reco As ADODB.Recordset
        reco = DBLayer.execute_Query("SELECT id FROM scanners WHERE scanner_name = ?", New Object() {pScannerName})
        If reco.RecordCount = 1 Then
            DBLayer.close_connection()
            Return "1"
        Else
            DBLayer.close_connection()
            Return "0"
        End If
    End Function

    ''' <summary>
    ''' The same read-only list that SetRunEntry2, SetRunEntry3 and SetRunEntryEquipment load and
    ''' never write to.
    ''' </summary>
    Public Function GetReadOnlyFields(connectionString As String) As String()
        Dim fields As New List(Of String)
        DBLayer.open_connection(connectionString)
        Dim reco As ADODB.Recordset
        If DBLayer.isMSSQL() Then
            reco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = 1 ORDER BY pos ASC")
        Else
            reco = DBLayer.execute_Query("SELECT pos,field FROM tbl_asset_config WHERE readonly = true ORDER BY pos ASC")
        End If
        If reco.RecordCount > 0 Then
            reco.MoveFirst()
            For i As Integer = 0 To reco.RecordCount - 1
                fields.Add(reco.Fields("field").Value)
                reco.MoveNext()
            Next
        End If
        DBLayer.close_connection()
        Return fields.ToArray()
    End Function

    ''' <summary>
    ''' A field that appears twice in tbl_asset_config makes Add throw, because Hashtable keys must
    ''' be unique.
    ''' </summary>
    Public Function GetFieldNames(connectionString As String) As Hashtable
        Dim fieldNames As New Hashtable
        DBLayer.open_connection(connectionString)
        Dim reco As ADODB.Recordset = DBLayer.execute_Query("SELECT pos, field, htext FROM tbl_asset_config ORDER BY pos ASC")
        If reco.RecordCount > 0 Then
            reco.MoveFirst()
            For i As Integer = 0 To reco.RecordCount - 1
                fieldNames.Add(reco.Fields("field").Value, If(IsDBNull(reco.Fields("htext").Value), "", reco.Fields("htext").Value))
                reco.MoveNext()
            Next
        End If
        DBLayer.close_connection()
        Return fieldNames
    End Function

    Public Function GetDisplayedFields(connectionString As String) As String()
        Dim fields As New List(Of String)
        DBLayer.open_connection(connectionString)
        Dim reco As ADODB.Recordset
        If DBLayer.isMSSQL() Then
            reco = DBLayer.execute_Query("SELECT pos, field FROM tbl_asset_config WHERE displayonscanner = 1 ORDER BY pos ASC")
        Else
            reco = DBLayer.execute_Query("SELECT pos, field FROM tbl_asset_config WHERE displayonscanner = true ORDER BY pos ASC")
        End If
        If reco.RecordCount > 0 Then
            reco.MoveFirst()
            For i As Integer = 0 To reco.RecordCount - 1
                fields.Add(reco.Fields("field").Value)
                reco.MoveNext()
            Next
        End If
        DBLayer.close_connection()
        Return fields.ToArray()
    End Function


    ''' <summary>
    ''' A run counts as finished when none of its assets has TALLETO_STATUS SCN, and
    ''' inventory_run.finished is then set. A run without assets, or whose asset_id values are all
    ''' null, counts as finished. Returns "1" unless an exception occurred.
    ''' </summary>
    Public Function checkRunFinished(runId As Integer, connected As Boolean, connectionString As String) As String
        Dim returnCode As String = "1"

        Try
            If Not connected Then
                DBLayer.open_connection(connectionString)
            End If

            Dim run As ADODB.Recordset
            run = DBLayer.execute_Query("SELECT asset_id FROM inventory_run_assets WHERE inventory_run_id = ?", New Object() {runId})

            If run.RecordCount > 0 Then
                run.MoveFirst()
            End If

            Dim finish As Boolean = True
            Dim cmd As New List(Of Object)
            Dim Query As String = "SELECT TALLETO_STATUS FROM tbl_asset WHERE "
            Dim count As Integer = 0

            Do While Not run.EOF
                If Not IsDBNull(run.Fields("asset_id").Value) AndAlso Not IsNothing(run.Fields("asset_id").Value) Then
                    cmd.Add(run.Fields("asset_id").Value)
                    ' Adds one OR term per asset; two assets give WHERE (ID = ?) OR (ID = ?) once
                    ' the trailing " OR " is cut below.
                    Query = Query & "(ID = ?) OR "
                    count += 1
                End If
                run.MoveNext()
            Loop

            ' Removes the last four characters, the final " OR ". When count is 0 the shortened
            ' text is not executed.
            Query = Query.Substring(0, Query.Length - 4)
            Dim retfinish As ADODB.Recordset
            If count > 0 Then
                retfinish = DBLayer.execute_Query(Query, cmd.ToArray())
                If retfinish.RecordCount > 0 Then
                    retfinish.MoveFirst()
                End If
                Do While Not retfinish.EOF
                    If Not IsDBNull(retfinish.Fields("TALLETO_STATUS").Value) AndAlso Not IsNothing(retfinish.Fields("TALLETO_STATUS").Value) Then
                        If retfinish.Fields("TALLETO_STATUS").Value.Equals("SCN") Then
                            finish = False
                        End If
                    End If
                    retfinish.MoveNext()
                Loop
            End If

            If finish Then
                ' finished is bound as a Boolean parameter.
                DBLayer.execute_Query("UPDATE inventory_run SET finished = ? WHERE ID = ?", New Object() {True, runId})
            End If

            If Not connected Then
                DBLayer.close_connection()
            End If
        Catch ex As Exception
            returnCode = "0"
            ClassLog.LogDisplay(ex)
        End Try

        Return returnCode
    End Function

    ''' <summary>
    ''' Opens with the default connection string unless connected is True, reads DATEFORMAT from the
    ''' whole station_parameter table, and hands the first matching asset to the recordset overload.
    ''' </summary>
    Public Function ChangeAssetFromEquipment(Asset As String, Subnumber As String, Companycode As String, connected As Boolean) As String
        Try
            If Not connected Then
                DBLayer.open_connection("")
            End If
            Dim assetReco As ADODB.Recordset = DBLayer.execute_Query("SELECT * FROM tbl_asset WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {Asset, Subnumber, Companycode})
            Dim resp_stationParam As ADODB.Recordset = DBLayer.execute_Query("SELECT * FROM station_parameter")

            Dim tmpDateFormat As String = ReadStationParameter(resp_stationParam, "DATEFORMAT")
            ' ReadStationParameter answers "" when neither the user station nor $$TALLETO has a
            ' DATEFORMAT value.
            If tmpDateFormat = "" Then
                tmpDateFormat = DefaultDateFormat
            End If

            assetReco.MoveFirst()
            Return ChangeAssetFromEquipment(assetReco, tmpDateFormat)

        Catch ex As Exception
            Return "0"
        End Try

    End Function

    ''' <summary>
    ''' Derives an asset's status, date and note from its equipment. Any equipment status other than
    ''' OK or OK2 makes the asset CHK, otherwise AOK; XDATE becomes the latest equipment date, and
    ''' XNOTE becomes the note all equipment share, or "" when the notes differ. Assets already at
    ''' OK or OK2, and assets without equipment, are left alone and answer "0"; a written asset
    ''' answers "1".
    ''' </summary>
    Public Function ChangeAssetFromEquipment(assetReco As ADODB.Recordset, pDateFormat As String) As String

        Try

            Dim tmpDateFormat As String = pDateFormat

            Dim returncode As String = "0"
            ' Requery refreshes the recordset so that a status written since it was opened is
            ' seen.
            assetReco.Requery()
            If Not assetReco.EOF Then
                If Not {"OK", "OK2"}.Contains(CStr(assetReco.Fields("TALLETO_STATUS").Value)) Then

                    Dim assetStatus As String = ""
                    Dim anyNotOk As Boolean = False
                    Dim firstXnote As String = ""
                    Dim firstDate As Date

                    Dim equiReco As ADODB.Recordset
                    equiReco = DBLayer.execute_Query("SELECT * FROM tbl_equipment WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {assetReco.Fields("ASSET").Value, assetReco.Fields("SUBNUMBER").Value, assetReco.Fields("COMPANYCODE").Value})

                    If equiReco.RecordCount > 0 Then
                        equiReco.MoveFirst()
                        Dim allDatesParsed As Boolean = True
                        Dim equipmentDates As New List(Of Date)
                        Do While Not equiReco.EOF

                            Dim tmpdate As Date

                            Try
                                ' XDATE is parsed with the exact format and the invariant culture.
                                ' The first value that does not match stops the loop and leaves
                                ' firstDate at the default Date, which is then written.
                                tmpdate = Date.ParseExact(equiReco.Fields("XDATE").Value, tmpDateFormat, DateTimeFormatInfo.InvariantInfo)
                                equipmentDates.Add(tmpdate)

                            Catch ex As Exception
                                allDatesParsed = False
                                Exit Do
                            End Try
                            equiReco.MoveNext()
                        Loop
                        If allDatesParsed Then
                            ' Sorted newest first, so element 0 is the latest; for example, dates
                            ' in early and mid March yield the mid-March one.
                            equipmentDates.Sort(
                                Function(x As Date, y As Date) y.CompareTo(x))
                            Dim helper = equipmentDates(0)
                            ' The latest date is turned into text in pDateFormat and parsed back
                            ' with CDate, which uses the current culture.
                            firstDate = CDate(helper.ToString(tmpDateFormat))
                        End If
                    End If

                    If equiReco.RecordCount > 0 Then
                        equiReco.MoveFirst()
                        ' The note survives only when every equipment has the same XNOTE: A, A
                        ' gives A, and A, B gives "".
                        firstXnote = equiReco.Fields("XNOTE").Value
                        Do While Not equiReco.EOF
                            If Not firstXnote = equiReco.Fields("XNOTE").Value Then
                                firstXnote = ""
                                Exit Do
                            End If
                            equiReco.MoveNext()
                        Loop
                    End If

                    If equiReco.RecordCount > 0 Then
                        equiReco.MoveFirst()
                        Do While Not equiReco.EOF

                            Dim equipmentStatus As Object = equiReco.Fields("TALLETO_STATUS").Value
                            ' Any equipment status other than OK or OK2 gives the asset "CHK";
                            ' otherwise it gets "AOK".
                            Select Case equipmentStatus
                                Case "OK"

                                Case "OK2"
                                Case Else
                                    anyNotOk = True
                            End Select

                            equiReco.MoveNext()
                        Loop

                        ' The update is keyed by ASSET, SUBNUMBER and COMPANYCODE, so every
                        ' tbl_asset row with that key receives the same status, date and note.
                        If anyNotOk Then
                            assetStatus = "CHK"
                        Else
                            assetStatus = "AOK"
                        End If

                        'ins asset schreiben
                        DBLayer.execute_Query("UPDATE tbl_asset SET TALLETO_STATUS = ?, XDATE = ?, XNOTE = ? WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {assetStatus, firstDate, firstXnote, assetReco.Fields("ASSET").Value, assetReco.Fields("SUBNUMBER").Value, assetReco.Fields("COMPANYCODE").Value})
                        returncode = "1"
                    End If
                End If
            End If
            Return returncode

        Catch ex As Exception
            Return "0"
        End Try

    End Function


    ''' <summary>
    ''' Allows only names made of letters, digits and underscores, and refuses INVENTORY_ID as well;
    ''' COSTCENTER passes, while "X-Y" or "A B" do not. Callers place these names straight into SQL
    ''' text.
    ''' </summary>
    Function ValidColumn(name As String) As Boolean
        Return IsColumnName(name) AndAlso Not name.Equals("INVENTORY_ID")
    End Function

    Private Function IsColumnName(name As String) As Boolean
        If String.IsNullOrEmpty(name) Then Return False
        For Each c As Char In name
            If Not (Char.IsLetterOrDigit(c) OrElse c = "_"c) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Right-pads with spaces up to length; Nothing counts as "", and longer strings come back
    ''' unchanged. For example, "4711" with length 18 becomes "4711" followed by 14 spaces.
    ''' </summary>
    Private Function expandString(str As String, length As Integer) As String

        Dim ret As String = str
        If IsNothing(str) Then
            ret = ""
        End If

        Do While (ret.Length < length)
            ret = ret & " "
        Loop
        Return ret

    End Function

    ''' <summary>
    ''' Scans a preloaded station_parameter recordset twice: first the "$$$" user station, then
    ''' $$TALLETO. Null or empty values are skipped, and "" is returned when nothing matches.
    ''' </summary>
    Public Function ReadStationParameter(pStationReco As ADODB.Recordset, pXparameter As String) As String

        ' The same "$$$" plus account name station that the single-parameter readParameter
        ' overload uses.
        Dim systemUser As String = "$$$" & Environment.UserName

        If pStationReco.RecordCount > 0 Then

            ' Moves the recordset's cursor, and both passes start with MoveFirst, so a caller
            ' reusing the recordset cannot rely on its position afterwards.
            pStationReco.MoveFirst()
            'user $$$
            Do While Not pStationReco.EOF

                'CORRECT STATION & parameter & value <> emty
                If pStationReco.Fields("station").Value = systemUser _
                AndAlso pStationReco.Fields("xparameter").Value = pXparameter _
                AndAlso Not IsDBNull(pStationReco.Fields("xvalue").Value) _
                AndAlso Not IsNothing(pStationReco.Fields("xvalue").Value) _
                AndAlso pStationReco.Fields("xvalue").Value <> "" Then
                    Return pStationReco.Fields("xvalue").Value
                End If

                pStationReco.MoveNext()

            Loop

            ' The second pass runs only when the user station had no usable value.
            pStationReco.MoveFirst()
            Do While Not pStationReco.EOF

                'CORRECT STATION & parameter & value <> emty
                If pStationReco.Fields("station").Value = "$$TALLETO" _
                AndAlso pStationReco.Fields("xparameter").Value = pXparameter _
                AndAlso Not IsDBNull(pStationReco.Fields("xvalue").Value) _
                AndAlso Not IsNothing(pStationReco.Fields("xvalue").Value) _
                AndAlso pStationReco.Fields("xvalue").Value <> "" Then
                    Return pStationReco.Fields("xvalue").Value
                End If

                pStationReco.MoveNext()

            Loop
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Finds the first d, M and y in the format and the length of each run of that letter. For
    ''' example, "yyyy-MM-dd" gives year at 0 with length 4, month at 5 with length 2, and day at 8
    ''' with length 2. A format missing any of the three letters is replaced by dd.MM.yyyy, and no
    ''' argument reparses the current DateFormatString.
    ''' </summary>
    Sub ChangeDateFormat(Optional NewDateFormat As String = "")
        If Not NewDateFormat.Equals("") Then
            DateFormatString = NewDateFormat
        End If
        Dim DateChars As Char() = DateFormatString.ToCharArray
        DFDayStart = -1
        DFMonthStart = -1
        DFYearStart = -1
        DFYearLength = 0
        DFDayLength = 0
        DFMonthLength = 0
        For x As Integer = 0 To DateChars.Length - 1
            If DFDayStart = -1 AndAlso DateChars(x) = "d"c Then DFDayStart = x
            If DFMonthStart = -1 AndAlso DateChars(x) = "M"c Then DFMonthStart = x
            If DFYearStart = -1 AndAlso DateChars(x) = "y"c Then DFYearStart = x
        Next x
        ' The product is zero when any start is still -1, meaning that letter was not found.
        If (DFYearStart + 1) * (DFDayStart + 1) * (DFMonthStart + 1) = 0 Then
            ChangeDateFormat(DefaultDateFormat)
            Exit Sub
        End If
        ' Each length counts consecutive equal letters from the start, so dd.MM.yy gives a year
        ' length of 2, which ParseDate treats as a two-digit year.
        While DFYearStart + DFYearLength < DateChars.Length AndAlso DateChars(DFYearStart + DFYearLength) = "y"c
            DFYearLength += 1
        End While
        While DFDayStart + DFDayLength < DateChars.Length AndAlso DateChars(DFDayStart + DFDayLength) = "d"c
            DFDayLength += 1
        End While
        While DFMonthStart + DFMonthLength < DateChars.Length AndAlso DateChars(DFMonthStart + DFMonthLength) = "M"c
            DFMonthLength += 1
        End While
    End Sub

    ''' <summary>
    ''' Reads SCANNERDATEFORMAT and MSSQLDATESTRING through ReadStationParameter, with its
    ''' user-then-$$TALLETO order, using DBLayer.execute_Query without opening a connection itself.
    ''' A missing SCANNERDATEFORMAT keeps the current format. Any failure is swallowed, and the flag
    ''' is still set.
    ''' </summary>
    Public Sub InitialiseDateFormat()

        Try
            Dim readco As ADODB.Recordset = DBLayer.execute_Query("SELECT * FROM station_parameter")
            Dim server As New DataService
            Dim xvalue As String = server.ReadStationParameter(readco, "SCANNERDATEFORMAT")

            MssqlStringFormat = server.ReadStationParameter(readco, "MSSQLDATESTRING")

            ChangeDateFormat(xvalue)
        Catch ex As Exception

        End Try

        DateFormatInitialised = True

    End Sub

    ''' <summary>
    ''' Returns a Date when MSSQLDATESTRING is NO; otherwise it returns yyyyMMdd text, so
    ''' "05.03.2024" in dd.MM.yyyy becomes "20240305".
    ''' </summary>
    Public Function ParseDateMssql(StringToConvert As String) As Object
        Dim res As Date = ParseDate(StringToConvert)
        If MssqlStringFormat = "NO" Then
            Return res
        Else
            Return res.ToString("yyyyMMdd")
        End If
    End Function

    ''' <summary>
    ''' Reads day, month and year at the positions ChangeDateFormat found; with dd.MM.yyyy,
    ''' "05.03.2024" gives day 5, month 3 and year 2024. A month or day of 0, an impossible date, a
    ''' string that is too short, or Nothing all give the default Date.
    ''' </summary>
    Public Function ParseDate(StringToConvert As String) As Date
        If Not DateFormatInitialised Then
            InitialiseDateFormat()
        End If
        Try
            Dim ConvYear As Integer
            Dim ConvMonth As Integer
            Dim ConvDay As Integer

            ' A two-digit year becomes 19xx when 20xx would be more than 15 years beyond the
            ' current year, and 20xx otherwise; "85" gives 1985 as long as 2085 is that far ahead.
            If DFYearLength < 4 Then
                ConvYear = CInt(StringToConvert.Substring(DFYearStart, DFYearLength))
                If ConvYear + 2000 > Date.Now.Year + 15 Then
                    ConvYear = CInt("1900".Substring(0, 4 - DFYearLength) + StringToConvert.Substring(DFYearStart, DFYearLength))
                Else
                    ConvYear = CInt("2000".Substring(0, 4 - DFYearLength) + StringToConvert.Substring(DFYearStart, DFYearLength))
                End If
            Else
                ConvYear = CInt(StringToConvert.Substring(DFYearStart, 4))
            End If

            ' Month and day read at most two characters each, even when the format has a longer
            ' run of that letter.
            ConvMonth = CInt(StringToConvert.Substring(DFMonthStart, Math.Min(2, DFMonthLength)))
            ConvDay = CInt(StringToConvert.Substring(DFDayStart, Math.Min(2, DFDayLength)))
            If ConvMonth = 0 OrElse ConvDay = 0 Then
                Return New Date
            End If
            Dim temp = New Date(ConvYear, ConvMonth, ConvDay)
            Return temp

        Catch ex As Exception
            Return New Date
        End Try

    End Function

    ''' <summary>
    ''' Uses the same position scanning as ChangeDateFormat, but for a format given per call and
    ''' without touching the DF fields. A format missing d, M or y gives the default Date.
    ''' </summary>
    Function ParseCustomDate(StringToConvert As String, FormatString As String) As Date
        Try

            Dim ConvYear As Integer
            Dim ConvMonth As Integer
            Dim ConvDay As Integer

            Dim DateChars As Char() = FormatString.ToCharArray
            Dim CDYearStart As Integer = -1
            Dim CDMonthStart As Integer = -1
            Dim CDDayStart As Integer = -1
            ' The lengths start at 1 because the start character already matches; the loops below
            ' only count the letters after it.
            Dim CDYearLength As Integer = 1
            Dim CDMonthLength As Integer = 1
            Dim CDDayLength As Integer = 1

            For x As Integer = 0 To DateChars.Length - 1
                If CDDayStart = -1 AndAlso DateChars(x) = "d"c Then CDDayStart = x
                If CDMonthStart = -1 AndAlso DateChars(x) = "M"c Then CDMonthStart = x
                If CDYearStart = -1 AndAlso DateChars(x) = "y"c Then CDYearStart = x
            Next x
            ' The same missing-letter test as in ChangeDateFormat, but it returns the default Date
            ' instead of switching formats.
            If ((CDYearStart + 1) * (CDDayStart + 1) * (CDMonthStart + 1)) = 0 Then Return New Date
            While CDYearStart + CDYearLength < DateChars.Length AndAlso DateChars(CDYearStart + CDYearLength) = "y"c
                CDYearLength += 1
            End While
            While CDDayStart + CDDayLength < DateChars.Length AndAlso DateChars(CDDayStart + CDDayLength) = "d"c
                CDDayLength += 1
            End While
            While CDMonthStart + CDMonthLength < DateChars.Length AndAlso DateChars(CDMonthStart + CDMonthLength) = "M"c
                CDMonthLength += 1
            End While

            If CDYearLength < 4 Then
                ConvYear = CInt(StringToConvert.Substring(CDYearStart, CDYearLength))
                If ConvYear + 2000 > Date.Now.Year + 15 Then
                    ConvYear = CInt("1900".Substring(4 - CDYearLength) + StringToConvert.Substring(CDYearStart, CDYearLength))
                Else
                    ConvYear = CInt("2000".Substring(4 - CDYearLength) + StringToConvert.Substring(CDYearStart, CDYearLength))
                End If
            Else
                ConvYear = CInt(StringToConvert.Substring(CDYearStart, 4))
            End If

            ConvMonth = CInt(StringToConvert.Substring(CDMonthStart, Math.Min(2, CDMonthLength)))
            ConvDay = CInt(StringToConvert.Substring(CDDayStart, Math.Min(2, CDDayLength)))
            If ConvMonth = 0 OrElse ConvDay = 0 Then
                Return New Date
            End If
            Return New Date(ConvYear, ConvMonth, ConvDay)

        Catch ex As Exception
            Return New Date
        End Try

    End Function
End Class
