' Stand-in SAP system (part 1 of 2). Not SAP code: a small system written from what the callers use,
' reached both through the SAP NCo stand-in (SapNco.vb) and the SAP GUI function control stand-in
' (SapGuiFunctions.vb).
'
' Data file: ONE plain XML file that a tester writes (see sapsystem.sample.xml). It is chosen, in this
' order, by
'   1. the environment variable SAPSTANDIN_DATA (a path; used even if the file is missing),
'   2. the logon's application server (NCo ASHOST, control ApplicationServer) if it names an
'      existing file,
'   3. sapsystem.xml beside this dll (sapnco.dll).
' A missing file means the system cannot be reached (RfcCommunicationException / Logon False).
' Every logon check and call reads the file fresh; a commit writes the changed asset attributes back
' (XML comments and layout kept, atomic replace, lock file "<file>.lock"), so a program and a service
' in the same or another process share one system. Labels are appended as tab-separated lines to
' "<file name without extension>.spool.txt" beside the data file.
'
' Logon: user (any case), password and client must match a <User> entry; checked at Ping, at
' CreateFunction and Invoke (NCo) and at Logon and Call (control). A non-silent control logon takes
' the first <User> entry, as if it had been typed into SAP's logon dialog.
'
' Functions served (parameters as the callers name them): BAPI_FIXEDASSET_GETLIST,
' RFC_READ_TABLE (table V_EQUI), BAPI_FIXEDASSET_CHANGE, BAPI_TRANSACTION_COMMIT,
' BAPI_TRANSACTION_ROLLBACK, Z_FI_ASSET_LABEL_PRINT_RFC. BAPI_FIXEDASSET_CHANGE keeps its change in
' the caller's session (a logical unit of work); BAPI_TRANSACTION_COMMIT in the same session, or an
' NCo RfcTransaction.Commit, writes it to the file. A plain NCo Invoke has no session beyond the call
' (stateless), so a change made by it alone is dropped, as in SAP.
'
' Values: DATS fields are stored yyyyMMdd and written to the file as yyyy-MM-dd; NCo hands them out as
' yyyy-MM-dd ("0000-00-00" when initial), the control as dd.MM.yyyy ("00:00:00" when initial, the
' text a German SAP GUI gives for an empty date). CHAR values lose trailing blanks. In RFC_READ_TABLE
' conditions a literal is cut to its field's length, so SPRAS = 'DE' compares as 'D'.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace SapStandIn

    Public NotInheritable Class SapSystem

        Public Const DataFileVariable As String = "SAPSTANDIN_DATA"
        Public Const DefaultFileName As String = "sapsystem.xml"

        Public ReadOnly DataFile As String

        Private Sub New(dataFile As String)
            Me.DataFile = dataFile
        End Sub

        ''' <summary>The system for a logon; appServer is NCo's ASHOST or the control's ApplicationServer.</summary>
        Public Shared Function Resolve(appServer As String) As SapSystem
            Dim file As String = Environment.GetEnvironmentVariable(DataFileVariable)
            If String.IsNullOrEmpty(file) Then
                If Not String.IsNullOrWhiteSpace(appServer) AndAlso System.IO.File.Exists(appServer.Trim()) Then
                    file = appServer.Trim()
                Else
                    file = Path.Combine(Path.GetDirectoryName(GetType(SapSystem).Assembly.Location), DefaultFileName)
                End If
            End If
            Return New SapSystem(Path.GetFullPath(file))
        End Function

#Region "Data file"

        Public Function Load() As XmlDocument
            If Not File.Exists(DataFile) Then
                Throw New SapCommunicationError("Partner not reached: data file " & DataFile & " of the stand-in SAP system does not exist")
            End If
            For attempt As Integer = 1 To 5
                Try
                    Dim doc As New XmlDocument With {.PreserveWhitespace = True}
                    doc.Load(DataFile)
                    Return doc
                Catch ex As IOException When attempt < 5
                    System.Threading.Thread.Sleep(100)
                Catch ex As Exception
                    Throw New SapCommunicationError("Data file " & DataFile & " of the stand-in SAP system cannot be read: " & ex.Message, ex)
                End Try
            Next
            Return Nothing
        End Function

        Private Sub Save(doc As XmlDocument)
            Dim temp As String = DataFile & "." & System.Diagnostics.Process.GetCurrentProcess().Id & ".tmp"
            Using w As New StreamWriter(temp, False, New UTF8Encoding(False))
                doc.Save(w)
            End Using
            File.Replace(temp, DataFile, Nothing)
        End Sub

        ''' <summary>Holds "&lt;file&gt;.lock" while a commit reads, changes and writes the file.</summary>
        Private Function Lock() As IDisposable
            Dim lockFile As String = DataFile & ".lock"
            Dim started As Date = Date.Now
            Do
                Try
                    Return New FileLock(lockFile, New FileStream(lockFile, FileMode.CreateNew, FileAccess.Write, FileShare.None))
                Catch ex As IOException
                    If (Date.Now - File.GetLastWriteTime(lockFile)).TotalSeconds > 30 Then
                        Try : File.Delete(lockFile) : Catch : End Try   ' left behind by a crashed process
                    ElseIf (Date.Now - started).TotalSeconds > 30 Then
                        Throw New SapCommunicationError("Data file " & DataFile & " stays locked (" & lockFile & ")", ex)
                    End If
                    System.Threading.Thread.Sleep(50)
                End Try
            Loop
        End Function

        Private NotInheritable Class FileLock
            Implements IDisposable
            Private ReadOnly path As String
            Private ReadOnly stream As FileStream
            Public Sub New(path As String, stream As FileStream)
                Me.path = path
                Me.stream = stream
            End Sub
            Public Sub Dispose() Implements IDisposable.Dispose
                stream.Dispose()
                Try : File.Delete(path) : Catch : End Try
            End Sub
        End Class

        Private Shared Function Elements(parent As XmlNode, name As String) As IEnumerable(Of XmlElement)
            Return parent.ChildNodes.OfType(Of XmlElement)().Where(Function(e) e.Name = name)
        End Function

        Private Shared Function Same(a As String, b As String) As Boolean
            Return String.Equals(If(a, "").Trim(), If(b, "").Trim(), StringComparison.Ordinal)
        End Function

        Private Shared Function FindAsset(doc As XmlDocument, companyCode As String, asset As String, subnumber As String) As XmlElement
            Return Elements(doc.DocumentElement, "Asset").FirstOrDefault(
                Function(e) Same(e.GetAttribute("COMPANYCODE"), companyCode) AndAlso Same(e.GetAttribute("ASSET"), asset) AndAlso
                            Same(e.GetAttribute("SUBNUMBER"), subnumber))
        End Function

        ''' <summary>V_EQUI rows: top-level &lt;Equipment&gt; elements, and those inside an &lt;Asset&gt;,
        ''' which take BUKRS, ANLNR and ANLUN from the asset unless they set them.</summary>
        Private Shared Function EquipmentRows(doc As XmlDocument) As List(Of Func(Of String, String))
            Dim rows As New List(Of Func(Of String, String))
            For Each e In Elements(doc.DocumentElement, "Equipment")
                Dim el = e
                rows.Add(Function(f) el.GetAttribute(f))
            Next
            Dim fromAsset As New Dictionary(Of String, String) From {{"BUKRS", "COMPANYCODE"}, {"ANLNR", "ASSET"}, {"ANLUN", "SUBNUMBER"}}
            For Each a In Elements(doc.DocumentElement, "Asset")
                For Each e In Elements(a, "Equipment")
                    Dim el = e, asset = a
                    rows.Add(Function(f) If(el.HasAttribute(f) OrElse Not fromAsset.ContainsKey(f), el.GetAttribute(f), asset.GetAttribute(fromAsset(f))))
                Next
            Next
            Return rows
        End Function

#End Region

#Region "Logon"

        Public Sub CheckLogon(user As String, password As String, client As String)
            Dim doc = Load()
            Dim users = Elements(doc.DocumentElement, "User").Where(Function(u) Same(u.GetAttribute("Client"), client)).ToList()
            If users.Count = 0 Then Throw New SapLogonError("Client " & client & " is not available in this system")
            If Not users.Any(Function(u) String.Equals(u.GetAttribute("Name").Trim(), If(user, "").Trim(), StringComparison.OrdinalIgnoreCase) AndAlso
                                         u.GetAttribute("Password") = If(password, "")) Then
                Throw New SapLogonError("Name or password is incorrect (repeat logon)")
            End If
        End Sub

        ''' <summary>What a user would type into SAP's logon dialog: the first &lt;User&gt; entry
        ''' (Name, Password, Client, Language).</summary>
        Public Function DialogLogonEntry() As String()
            Dim u = Elements(Load().DocumentElement, "User").FirstOrDefault()
            If u Is Nothing Then Throw New SapLogonError("The stand-in system has no <User> entry to log on with")
            Return {u.GetAttribute("Name"), u.GetAttribute("Password"), u.GetAttribute("Client"), u.GetAttribute("Language")}
        End Function

#End Region

#Region "Calls"

        Public Shared Function FindFunction(name As String) As SapFunctionDef
            Dim def As SapFunctionDef = Nothing
            Catalog.TryGetValue(If(name, "").Trim(), def)
            Return def
        End Function

        ''' <summary>Runs a call: active import and table values go in, the function fills exports and
        ''' tables, and the active ones are copied back into the caller's objects in place (a RETURN
        ''' structure fetched before the call shows the result afterwards).</summary>
        Public Sub Execute(c As SapCall, session As SapSession)
            Dim work As New SapCall(c.Def)
            For i As Integer = 0 To c.Values.Length - 1
                If c.Active(i) AndAlso c.Param(i).Direction <> SapDirection.Export Then work.Values(i) = SapCall.CopyOf(c.Values(i))
            Next
            c.Def.Handler(Me, work, session)
            For i As Integer = 0 To c.Values.Length - 1
                If Not c.Active(i) OrElse c.Param(i).Direction = SapDirection.Import Then Continue For
                If TypeOf c.Values(i) Is SapRecord Then
                    DirectCast(c.Values(i), SapRecord).CopyFrom(DirectCast(work.Values(i), SapRecord))
                ElseIf TypeOf c.Values(i) Is SapTable Then
                    DirectCast(c.Values(i), SapTable).CopyFrom(DirectCast(work.Values(i), SapTable))
                Else
                    c.Values(i) = work.Values(i)
                End If
            Next
        End Sub

        ''' <summary>COMMIT WORK: writes the session's pending changes to the data file.</summary>
        Public Sub Commit(session As SapSession)
            If session.Pending.Count = 0 Then Return
            Using Lock()
                Dim doc = Load()
                For Each change In session.Pending
                    Dim asset = FindAsset(doc, change.CompanyCode, change.Asset, change.Subnumber)
                    If asset Is Nothing Then Continue For
                    For Each kv In change.Values
                        asset.SetAttribute(kv.Key.Name, kv.Key.ToFile(kv.Value))
                    Next
                Next
                Save(doc)
            End Using
            session.Pending.Clear()
        End Sub

        Private Shared ReadOnly doneTids As New HashSet(Of String)

        ''' <summary>Transactional RFC: runs the functions of one TID once, in one unit of work, and
        ''' commits. A TID already run does nothing until it is confirmed.</summary>
        Public Sub RunTransaction(tid As String, calls As IEnumerable(Of SapCall))
            SyncLock doneTids
                If doneTids.Contains(tid) Then Return
            End SyncLock
            Dim session As New SapSession
            For Each c In calls
                Execute(c, session)
            Next
            Commit(session)
            SyncLock doneTids
                doneTids.Add(tid)
            End SyncLock
        End Sub

        Public Shared Sub ConfirmTransaction(tid As String)
            SyncLock doneTids
                doneTids.Remove(tid)
            End SyncLock
        End Sub

#End Region

#Region "Function catalog"

        Private Shared Function Ch(name As String, length As Integer) As SapField
            Return New SapField(name, length)
        End Function
        Private Shared Function Nm(name As String, length As Integer) As SapField
            Return New SapField(name, length, SapKind.Num)
        End Function
        Private Shared Function Dt(name As String) As SapField
            Return New SapField(name, 8, SapKind.Dat)
        End Function
        Private Shared Function Imp(f As SapField) As SapParameter
            Return New SapParameter(SapDirection.Import, f)
        End Function
        Private Shared Function Imp(name As String, fields As SapField()) As SapParameter
            Return New SapParameter(SapDirection.Import, name, fields)
        End Function
        Private Shared Function Exp(name As String, fields As SapField()) As SapParameter
            Return New SapParameter(SapDirection.Export, name, fields)
        End Function
        Private Shared Function Tab(name As String, fields As SapField()) As SapParameter
            Return New SapParameter(SapDirection.Tables, name, fields)
        End Function

        Private Shared ReadOnly BapiRet2 As SapField() = {Ch("TYPE", 1), Ch("ID", 20), Nm("NUMBER", 3), Ch("MESSAGE", 220),
                                                           Ch("MESSAGE_V1", 50), Ch("MESSAGE_V2", 50), Ch("MESSAGE_V3", 50), Ch("MESSAGE_V4", 50)}

        ' Fields of the GETLIST result tables; each asset's values come from its <Asset> attributes.
        Private Shared ReadOnly GeneralData As SapField() = {Ch("COMPANYCODE", 4), Ch("ASSET", 12), Ch("SUBNUMBER", 4), Ch("ASSETCLASS", 8),
            Ch("DESCRIPT", 50), Ch("DESCRIPT2", 50), Ch("ACCT_DETRM", 8), Ch("SERIAL_NO", 18), Ch("INVENT_NO", 25), Ch("QUANTITY", 17),
            Ch("BASE_UOM", 3), Ch("BASE_UOM_ISO", 3), Ch("HISTORY", 1), Ch("MAIN_DESCRIPT", 50)}
        Private Shared ReadOnly InventoryData As SapField() = {Ch("ASSET", 12), Ch("SUBNUMBER", 4), Dt("DATE"), Ch("NOTE", 15), Ch("INCLUDE_IN_LIST", 1)}
        Private Shared ReadOnly TimeDependentData As SapField() = {Ch("ASSET", 12), Ch("SUBNUMBER", 4), Ch("COSTCENTER", 10), Ch("ROOM", 8)}
        Private Shared ReadOnly DepreciationValues As SapField() = {Ch("ASSET", 12), Ch("SUBNUMBER", 4), Nm("AREA", 2), Nm("FISC_YEAR", 4),
            Ch("CURRENT_APC", 24), Ch("CURRENT_NBV", 24), Ch("CURRENCY", 5)}
        ' BAPI_FIXEDASSET_CHANGE INVENTORY / INVENTORYX: the attributes of <Asset> it may change.
        Private Shared ReadOnly InventoryChange As SapField() = {Dt("DATE"), Ch("NOTE", 15), Ch("INCLUDE_IN_LIST", 1)}
        ' The one table RFC_READ_TABLE serves: V_EQUI, rows from <Equipment> elements.
        Private Shared ReadOnly VEqui As SapField() = {Ch("EQUNR", 18), Ch("SPRAS", 1), Ch("EQKTX", 40), Ch("BUKRS", 4), Ch("ANLNR", 12), Ch("ANLUN", 4)}

        Private Shared ReadOnly Catalog As New Dictionary(Of String, SapFunctionDef)(StringComparer.OrdinalIgnoreCase) From {
            {"BAPI_FIXEDASSET_GETLIST", New SapFunctionDef("BAPI_FIXEDASSET_GETLIST", AddressOf AssetGetList,
                Imp(Ch("COMPANYCODE", 4)), Imp(Nm("MAXENTRIES", 10)), Imp(Nm("DEPRECIATIONAREA", 2)),
                Imp("REQUESTEDTABLESX", {Ch("GENERALDATA", 1), Ch("INVENTORY", 1), Ch("TIMEDEPENDENTDATA", 1), Ch("DEPRECIATIONAREAVALS", 1)}),
                Tab("SELECTIONCRITERIA", {Ch("PARAMETER", 32), Ch("FIELD", 30), Ch("SIGN", 1), Ch("OPTION", 2), Ch("LOW", 50)}),
                Tab("GENERALDATA", GeneralData), Tab("INVENTORY", InventoryData), Tab("TIMEDEPENDENTDATA", TimeDependentData),
                Tab("DEPRECIATIONAREAVALS", DepreciationValues))},
            {"RFC_READ_TABLE", New SapFunctionDef("RFC_READ_TABLE", AddressOf ReadTable,
                Imp(Ch("QUERY_TABLE", 30)), Imp(Ch("DELIMITER", 1)),
                Tab("OPTIONS", {Ch("TEXT", 72)}), Tab("FIELDS", {Ch("FIELDNAME", 30)}), Tab("DATA", {Ch("WA", 512)}))},
            {"BAPI_FIXEDASSET_CHANGE", New SapFunctionDef("BAPI_FIXEDASSET_CHANGE", AddressOf AssetChange,
                Imp(Ch("COMPANYCODE", 4)), Imp(Ch("ASSET", 12)), Imp(Ch("SUBNUMBER", 4)),
                Imp("INVENTORY", InventoryChange), Imp("INVENTORYX", InventoryChange.Select(Function(f) Ch(f.Name, 1)).ToArray()),
                Exp("RETURN", BapiRet2))},
            {"BAPI_TRANSACTION_COMMIT", New SapFunctionDef("BAPI_TRANSACTION_COMMIT", AddressOf TransactionCommit,
                Imp(Ch("WAIT", 1)), Exp("RETURN", BapiRet2))},
            {"BAPI_TRANSACTION_ROLLBACK", New SapFunctionDef("BAPI_TRANSACTION_ROLLBACK", AddressOf TransactionRollback,
                Exp("RETURN", BapiRet2))},
            {"Z_FI_ASSET_LABEL_PRINT_RFC", New SapFunctionDef("Z_FI_ASSET_LABEL_PRINT_RFC", AddressOf LabelPrint,
                Imp(Ch("I_BUKRS", 4)), Imp(Ch("I_ANLN1", 12)), Imp(Ch("I_ANLN2", 4)), Imp(Ch("I_PDEST", 30)), Imp(Ch("I_EQUNR", 18)),
                Imp(Ch("I_PIMMED", 1)), Imp(Ch("I_PNEWID", 1)), Imp(Ch("I_PFINAL", 1)), Imp(Ch("I_DIALOG", 1)), Imp(Nm("I_RSPOCOPIES", 3)),
                Imp(Ch("I_FORMNAME", 30)), Imp(Ch("I_STAND_TEXT", 30)), Imp(Ch("I_E_ONLY", 1)), Imp(Ch("I_ASSET_TEXT", 50)),
                Exp("RETURN", BapiRet2))}
        }

        Private Shared Sub SetReturn(ret As SapRecord, type As String, number As Integer, message As String, ParamArray v As String())
            ret.Set("TYPE", type)
            ret.Set("ID", "ZSTANDIN")
            ret.Set("NUMBER", number)
            ret.Set("MESSAGE", message)
            For i As Integer = 0 To Math.Min(v.Length, 4) - 1
                ret.Set("MESSAGE_V" & (i + 1), v(i))
            Next
        End Sub

        ''' <summary>Fills a new row of table t from an element's attributes (or a getter).</summary>
        Private Shared Sub AddRow(t As SapTable, value As Func(Of String, String))
            Dim r = t.AddRow()
            For i As Integer = 0 To t.Fields.Length - 1
                r.SetAt(i, value(t.Fields(i).Name))
            Next
        End Sub

#End Region

#Region "BAPI_FIXEDASSET_GETLIST"

        ''' <summary>Assets of COMPANYCODE, filtered by SELECTIONCRITERIA (rows with the same PARAMETER and
        ''' FIELD are alternatives, different fields must all hold; SIGN I/E, OPTION EQ/NE), sorted by
        ''' asset and subnumber, at most MAXENTRIES (0 = all). Fills the tables flagged in
        ''' REQUESTEDTABLESX: one GENERALDATA, INVENTORY and TIMEDEPENDENTDATA row per asset, and the
        ''' DEPRECIATIONAREAVALS rows of area DEPRECIATIONAREA (all areas when it is initial).</summary>
        Private Shared Sub AssetGetList(sys As SapSystem, c As SapCall, session As SapSession)
            Dim doc = sys.Load()
            Dim req = c.Struct("REQUESTEDTABLESX")
            Dim maxEntries As Integer = CInt(c.Text("MAXENTRIES"))
            Dim areaField = c.Param(c.ParamIndex("DEPRECIATIONAREA")).Field
            Dim area As String = c.Text("DEPRECIATIONAREA")
            Dim tables As String() = {"GENERALDATA", "INVENTORY", "TIMEDEPENDENTDATA", "DEPRECIATIONAREAVALS"}
            For Each name In tables
                c.Table(name).Rows.Clear()
            Next

            Dim criteria = c.Table("SELECTIONCRITERIA").Rows.GroupBy(Function(r) r.Get("PARAMETER").ToUpperInvariant() & "-" & r.Get("FIELD").ToUpperInvariant()).ToList()
            Dim assets = Elements(doc.DocumentElement, "Asset").
                Where(Function(a) Same(a.GetAttribute("COMPANYCODE"), c.Text("COMPANYCODE"))).
                Where(Function(a) criteria.All(Function(g) Selected(c, a, g.ToList()))).
                OrderBy(Function(a) a.GetAttribute("ASSET"), StringComparer.Ordinal).
                ThenBy(Function(a) a.GetAttribute("SUBNUMBER"), StringComparer.Ordinal).ToList()
            If maxEntries > 0 AndAlso assets.Count > maxEntries Then assets = assets.Take(maxEntries).ToList()

            For Each a In assets
                Dim asset = a
                For Each name In tables.Take(3)
                    If req.Get(name) = "X" Then AddRow(c.Table(name), Function(f) asset.GetAttribute(f))
                Next
                If req.Get("DEPRECIATIONAREAVALS") = "X" Then
                    For Each dep In Elements(asset, "Depreciation")
                        Dim values = dep
                        If area <> areaField.Initial() AndAlso areaField.ToInternal(values.GetAttribute("AREA")) <> area Then Continue For
                        AddRow(c.Table("DEPRECIATIONAREAVALS"), Function(f) If(values.HasAttribute(f), values.GetAttribute(f), asset.GetAttribute(f)))
                    Next
                End If
            Next
        End Sub

        ''' <summary>One group of SELECTIONCRITERIA rows (same PARAMETER and FIELD) against an asset.</summary>
        Private Shared Function Selected(c As SapCall, asset As XmlElement, rows As List(Of SapRecord)) As Boolean
            Dim tableIndex As Integer = c.IndexOf(rows(0).Get("PARAMETER"))
            Dim field As SapField = Nothing
            If tableIndex >= 0 AndAlso c.Param(tableIndex).IsTable Then
                field = c.Param(tableIndex).Fields.FirstOrDefault(Function(f) String.Equals(f.Name, rows(0).Get("FIELD"), StringComparison.OrdinalIgnoreCase))
            End If
            If field Is Nothing Then field = New SapField(rows(0).Get("FIELD").ToUpperInvariant(), 50)
            Dim value As String = field.ToInternal(asset.GetAttribute(field.Name))
            Dim hit = Function(r As SapRecord) As Boolean
                          Dim equal As Boolean = value = field.ToInternal(r.Get("LOW"))
                          Select Case r.Get("OPTION").ToUpperInvariant()
                              Case "EQ" : Return equal
                              Case "NE" : Return Not equal
                              Case Else : Return False
                          End Select
                      End Function
            Dim includes = rows.Where(Function(r) r.Get("SIGN").ToUpperInvariant() <> "E").ToList()
            Dim excludes = rows.Where(Function(r) r.Get("SIGN").ToUpperInvariant() = "E").ToList()
            Return (includes.Count = 0 OrElse includes.Any(hit)) AndAlso Not excludes.Any(hit)
        End Function

#End Region

#Region "RFC_READ_TABLE"

        ''' <summary>Reads V_EQUI: the FIELDS asked for (all when none), in that order, each padded to
        ''' its length and joined by DELIMITER (nothing when it is blank) into DATA-WA, for the rows
        ''' the OPTIONS lines (joined by blanks) select.</summary>
        Private Shared Sub ReadTable(sys As SapSystem, c As SapCall, session As SapSession)
            Dim table As String = c.Text("QUERY_TABLE").Trim().ToUpperInvariant()
            If table <> "V_EQUI" Then Throw New SapAbapError("TABLE_NOT_AVAILABLE", "Table " & table & " is not available")
            Dim fields As New List(Of SapField)
            For Each r In c.Table("FIELDS").Rows
                Dim f = VEqui.FirstOrDefault(Function(x) String.Equals(x.Name, r.Get("FIELDNAME").Trim(), StringComparison.OrdinalIgnoreCase))
                If f Is Nothing Then Throw New SapAbapError("FIELD_NOT_VALID", "Field " & r.Get("FIELDNAME") & " is not in " & table)
                fields.Add(f)
            Next
            If fields.Count = 0 Then fields.AddRange(VEqui)
            Dim where = WhereClause.Parse(String.Join(" ", c.Table("OPTIONS").Rows.Select(Function(r) r.Get("TEXT"))), VEqui)
            Dim delimiter As String = c.Text("DELIMITER")
            Dim data = c.Table("DATA")
            data.Rows.Clear()
            For Each row In EquipmentRows(sys.Load())
                Dim values = VEqui.ToDictionary(Function(f) f.Name, Function(f) f.ToInternal(row(f.Name)))
                If Not where(values) Then Continue For
                Dim wa As String = String.Join(delimiter, fields.Select(Function(f) values(f.Name).PadRight(f.Length)))
                If wa.TrimEnd().Length > data.Fields(0).Length Then Throw New SapAbapError("DATA_BUFFER_EXCEEDED", "Selected fields do not fit into 512 characters")
                data.AddRow().SetAt(0, wa)
            Next
        End Sub

        ''' <summary>The OPTIONS condition: field = 'literal' (also EQ, &lt;&gt;, NE), field [NOT] LIKE
        ''' 'pattern' (% and _), AND, OR, NOT, parentheses.</summary>
        Private NotInheritable Class WhereClause
            Private ReadOnly tokens As New List(Of String)
            Private ReadOnly fields As SapField()
            Private pos As Integer

            Public Shared Function Parse(text As String, fields As SapField()) As Func(Of Dictionary(Of String, String), Boolean)
                Dim w As New WhereClause(text, fields)
                If w.tokens.Count = 0 Then Return Function(r) True
                Dim result = w.OrExpr()
                If w.pos < w.tokens.Count Then w.Fail()
                Return result
            End Function

            Private Sub New(text As String, fields As SapField())
                Me.fields = fields
                Dim i As Integer = 0
                While i < text.Length
                    Dim ch As Char = text(i)
                    If Char.IsWhiteSpace(ch) Then
                        i += 1
                    ElseIf ch = "'"c Then
                        Dim sb As New StringBuilder("'")
                        i += 1
                        Do
                            If i >= text.Length Then Fail()
                            If text(i) = "'"c Then
                                If i + 1 < text.Length AndAlso text(i + 1) = "'"c Then
                                    sb.Append("'"c) : i += 2
                                Else
                                    i += 1 : Exit Do
                                End If
                            Else
                                sb.Append(text(i)) : i += 1
                            End If
                        Loop
                        tokens.Add(sb.ToString())
                    ElseIf "()".Contains(ch) Then
                        tokens.Add(ch) : i += 1
                    ElseIf "<>=".Contains(ch) Then
                        Dim op As String = text.Substring(i, Math.Min(2, text.Length - i))
                        If op <> "<>" Then op = ch
                        tokens.Add(op) : i += op.Length
                    Else
                        Dim start As Integer = i
                        While i < text.Length AndAlso Not Char.IsWhiteSpace(text(i)) AndAlso Not "()<>='".Contains(text(i))
                            i += 1
                        End While
                        tokens.Add(text.Substring(start, i - start).ToUpperInvariant())
                    End If
                End While
            End Sub

            Private Sub Fail()
                Throw New SapAbapError("OPTION_NOT_VALID", "The OPTIONS condition is not valid")
            End Sub

            Private Function Peek() As String
                Return If(pos < tokens.Count, tokens(pos), "")
            End Function

            Private Function [Next]() As String
                If pos >= tokens.Count Then Fail()
                pos += 1
                Return tokens(pos - 1)
            End Function

            Private Function OrExpr() As Func(Of Dictionary(Of String, String), Boolean)
                Dim left = AndExpr()
                While Peek() = "OR"
                    pos += 1
                    Dim a = left, b = AndExpr()
                    left = Function(r) a(r) OrElse b(r)
                End While
                Return left
            End Function

            Private Function AndExpr() As Func(Of Dictionary(Of String, String), Boolean)
                Dim left = NotExpr()
                While Peek() = "AND"
                    pos += 1
                    Dim a = left, b = NotExpr()
                    left = Function(r) a(r) AndAlso b(r)
                End While
                Return left
            End Function

            Private Function NotExpr() As Func(Of Dictionary(Of String, String), Boolean)
                If Peek() = "NOT" Then
                    pos += 1
                    Dim a = NotExpr()
                    Return Function(r) Not a(r)
                End If
                If Peek() = "(" Then
                    pos += 1
                    Dim inner = OrExpr()
                    If [Next]() <> ")" Then Fail()
                    Return inner
                End If
                Return Comparison()
            End Function

            Private Function Comparison() As Func(Of Dictionary(Of String, String), Boolean)
                Dim name As String = [Next]()
                Dim field = fields.FirstOrDefault(Function(f) f.Name = name)
                If field Is Nothing Then Fail()
                Dim op As String = [Next]()
                Dim negate As Boolean = False
                If op = "NOT" Then negate = True : op = [Next]()
                Dim literal As String = [Next]()
                If Not literal.StartsWith("'") OrElse (negate AndAlso op <> "LIKE") Then Fail()
                literal = literal.Substring(1)
                If op = "LIKE" Then
                    Dim pattern As New Regex("^" & Regex.Escape(literal.TrimEnd()).Replace("%", ".*").Replace("_", ".") & "$")
                    Return Function(r) pattern.IsMatch(r(field.Name)) Xor negate
                End If
                Dim value As String = Nothing
                Try
                    value = field.ToInternal(literal)
                Catch ex As FormatException
                    Fail()
                End Try
                Select Case op
                    Case "=", "EQ" : Return Function(r) r(field.Name) = value
                    Case "<>", "NE" : Return Function(r) r(field.Name) <> value
                End Select
                Fail()
                Return Nothing
            End Function
        End Class

#End Region

#Region "BAPI_FIXEDASSET_CHANGE, BAPI_TRANSACTION_COMMIT / _ROLLBACK"

        ''' <summary>Checks the asset and keeps the INVENTORY fields flagged "X" in INVENTORYX as a pending
        ''' change of the session; RETURN says what happened.</summary>
        Private Shared Sub AssetChange(sys As SapSystem, c As SapCall, session As SapSession)
            Dim ret = c.Struct("RETURN")
            Dim bukrs = c.Text("COMPANYCODE"), anln1 = c.Text("ASSET"), anln2 = c.Text("SUBNUMBER")
            If FindAsset(sys.Load(), bukrs, anln1, anln2) Is Nothing Then
                SetReturn(ret, "E", 1, "Asset " & anln1 & "-" & anln2 & " does not exist in company code " & bukrs, anln1, anln2, bukrs)
                Return
            End If
            Dim inventory = c.Struct("INVENTORY"), flags = c.Struct("INVENTORYX")
            Dim change As New SapAssetChange With {.CompanyCode = bukrs, .Asset = anln1, .Subnumber = anln2}
            For i As Integer = 0 To inventory.Fields.Length - 1
                If flags.Get(inventory.Fields(i).Name) = "X" Then change.Values.Add(New KeyValuePair(Of SapField, String)(inventory.Fields(i), inventory.GetAt(i)))
            Next
            session.Pending.Add(change)
            SetReturn(ret, "S", 2, "Asset " & anln1 & "-" & anln2 & " in company code " & bukrs & " changed", anln1, anln2, bukrs)
        End Sub

        Private Shared Sub TransactionCommit(sys As SapSystem, c As SapCall, session As SapSession)
            sys.Commit(session)
        End Sub

        Private Shared Sub TransactionRollback(sys As SapSystem, c As SapCall, session As SapSession)
            session.Pending.Clear()
        End Sub

#End Region

#Region "Z_FI_ASSET_LABEL_PRINT_RFC"

        ''' <summary>Prints the label of asset I_BUKRS / I_ANLN1 / I_ANLN2 (and equipment I_EQUNR when
        ''' given) on printer I_PDEST, which must be a &lt;Printer&gt; of the system: one tab-separated
        ''' line (time, printer, company code, asset, subnumber, inventory number, description,
        ''' equipment, equipment text) appended to the spool file.</summary>
        Private Shared Sub LabelPrint(sys As SapSystem, c As SapCall, session As SapSession)
            Dim ret = c.Struct("RETURN")
            Dim doc = sys.Load()
            Dim bukrs = c.Text("I_BUKRS"), anln1 = c.Text("I_ANLN1"), anln2 = c.Text("I_ANLN2"), pdest = c.Text("I_PDEST"), equnr = c.Text("I_EQUNR")
            Dim asset = FindAsset(doc, bukrs, anln1, anln2)
            If asset Is Nothing Then
                SetReturn(ret, "E", 1, "Asset " & anln1 & "-" & anln2 & " does not exist in company code " & bukrs, anln1, anln2, bukrs)
                Return
            End If
            Dim printer = Elements(doc.DocumentElement, "Printer").FirstOrDefault(Function(p) String.Equals(p.GetAttribute("Name").Trim(), pdest, StringComparison.OrdinalIgnoreCase))
            If pdest = "" OrElse printer Is Nothing Then
                SetReturn(ret, "E", 3, "Output device " & pdest & " is not known", pdest)
                Return
            End If
            pdest = printer.GetAttribute("Name").Trim()
            Dim equipmentText As String = ""
            If equnr <> "" Then
                Dim equipment = EquipmentRows(doc).FirstOrDefault(Function(e) Same(e("EQUNR"), equnr))
                If equipment Is Nothing Then
                    SetReturn(ret, "E", 5, "Equipment " & equnr & " does not exist", equnr)
                    Return
                End If
                equipmentText = equipment("EQKTX")
            End If
            Dim line As String = String.Join(vbTab, {Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), pdest, bukrs, anln1, anln2,
                                                     asset.GetAttribute("INVENT_NO"), asset.GetAttribute("DESCRIPT"), equnr, equipmentText})
            Dim spool As String = Path.Combine(Path.GetDirectoryName(sys.DataFile), Path.GetFileNameWithoutExtension(sys.DataFile) & ".spool.txt")
            File.AppendAllText(spool, line & Environment.NewLine, Encoding.UTF8)
            SetReturn(ret, "S", 4, "Label for asset " & anln1 & "-" & anln2 & " printed on " & pdest, anln1, anln2, pdest)
        End Sub

#End Region

    End Class

End Namespace
