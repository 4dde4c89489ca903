' Copies SAP equipment master data into the local equipment table and prints asset labels for the
' checked grid rows. The copy reads V_EQUI through RFC_READ_TABLE, over either an NCo destination
' or the older server connection, into fixed-width 78-character rows. It keeps only rows whose
' asset appears in tbl_asset, found by a merge walk over the two sorted lists. It then does a
' second merge walk against tbl_equipment sorted by equipment, updating the rows it finds and
' appending the rest. The label button either prints the grid directly under NCo or sends one
' label RFC per checked row.
Imports SAP.Middleware.Connector

Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    Private Sub ReadEquipmentFromSAPtoDBMultiple()
        Dim dtimStartTime As DateTime
        Dim strSubnumber, strText, strAssetNumber As String
        Dim strCompanyCode As String
        Dim rstAsset As ADODB.Recordset
        Dim strEquipment As String
        Dim strValue As String

        dtimStartTime = Date.Now

        Try
            ' Rows whose asset key exactly matched a tbl_asset record. Filled by the first merge
            ' and then re-sorted by equipment number for the second merge.
            Dim SqlStringArray As New LinkedList(Of String)
            ' Raw 78-character SAP rows. The substrings below assume this layout: equipment 0-17,
            ' text 18-57, asset 58-69, subnumber 70-73, company code 74-77.
            Dim items As New LinkedList(Of String)
            Dim strASSET As String
            ' Last equipment number handled in the second merge. A repeated equipment number in
            ' the sorted list is skipped, so only its first row updates or inserts.
            Dim previousEquipment As String
            Dim astr_KEY As Array
            Dim astr_ASSET As Array
            Dim rst_EQUI As ADODB.Recordset
            Dim intI As Integer

            'End add 6.7.2011

            previousEquipment = ""

            If UseNco Then
                Dim currentConn As Boolean
                Dim errorinfo As String

                errorinfo = ""

                currentConn = True
                ' A cached destination is reused only if it answers a ping. Otherwise a new one is
                ' created, and if that fails the method leaves before touching the database.
                If NCoDestConnected Then
                    Try
                        NCoDest.Ping()
                    Catch ex As Exception
                        currentConn = CreateNCoDest(False)
                    End Try
                Else
                    currentConn = CreateNCoDest(False)
                End If

                If currentConn Then

                    Dim NCoFunction As IRfcFunction
                    Dim NCoTable, NCoFields, NCoOptions As IRfcTable
                    Dim intTestanzahl, intTestanzahl2 As Integer
                    Dim NCoStructure As IRfcStructure
                    Dim strRFC_ASSET As String

                    NCoFunction = NCoDest.Repository.CreateFunction("RFC_READ_TABLE")

                    'do all table names in upper case
                    NCoFunction.SetValue("QUERY_TABLE", "V_EQUI")

                    NCoTable = NCoFunction.GetTable("DATA")

                    ' Five FIELDS rows are appended and then filled by index. Their order fixes
                    ' the column order inside each DATA row's WA string.
                    NCoFields = NCoFunction.GetTable("FIELDS")
                    NCoOptions = NCoFunction.GetTable("OPTIONS")
                    NCoFields.Append()
                    NCoFields.Append()
                    NCoFields.Append()
                    NCoFields.Append()
                    NCoFields.Append()
                    NCoFields(0).SetValue("FIELDNAME", "EQUNR")
                    NCoFields(1).SetValue("FIELDNAME", "EQKTX")
                    NCoFields(2).SetValue("FIELDNAME", "ANLNR")
                    NCoFields(3).SetValue("FIELDNAME", "ANLUN")
                    NCoFields(4).SetValue("FIELDNAME", "BUKRS")

                    'write options
                    NCoOptions.Append()

                    ' Restricts the read to rows in the logon language of the NCo destination. The
                    ' non-NCo branch below uses a fixed 'DE' instead.
                    NCoOptions(0).SetValue("TEXT", "SPRAS = '" + NCoDest.Language + "'")

                    NCoFunction.Invoke(NCoDest)

                    'add 6.7.2011
                    For intTestanzahl = 10 To testanzahl + 10
                        For intTestanzahl2 = 10 To EquiTestAnzahl + 10

                            For Each NCoStructure In NCoTable
                                strRFC_ASSET = NCoStructure("WA").GetValue.ToString
                                'counter
                                If strRFC_ASSET.Length = 78 Then
                                    ' The 20 characters from offset 58 are asset, subnumber and
                                    ' company code together. A blank anywhere in them means one of
                                    ' these is missing, so the row can never match tbl_asset.
                                    If Not strRFC_ASSET.Substring(58, 20).Contains(" ") Then
                                        items.AddLast(CStr(intTestanzahl2) + CStr(intTestanzahl) + strRFC_ASSET.Substring(4, 54) + CStr(intTestanzahl) + strRFC_ASSET.Substring(60))
                                    End If
                                End If
                            Next

                        Next
                    Next

                Else
                    Exit Sub
                End If
            Else
                'non Nco
                Try
                    ' If the login fails, the following check stays false. The method then goes on
                    ' to the database steps with an empty item list.
                    If Not server.IsConnected = True Then
                        SAP_Login(False, False)
                    End If

                    If server.IsConnected Then

                        Cursor.Current = Cursors.WaitCursor
                        Dim read As New clsRFC_Read_TABLE
                        Dim selection As Object

                        Dim fieldNames As New List(Of String)
                        Dim where_options As New List(Of String)

                        fieldNames.Add("EQUNR")
                        fieldNames.Add("EQKTX")
                        fieldNames.Add("ANLNR")
                        fieldNames.Add("ANLUN")
                        fieldNames.Add("BUKRS")

                        where_options.Add("SPRAS = 'DE'")

                        selection = read.SetParams("V_EQUI", fieldNames, where_options)
                        For Each row As Object In selection.Rows
                            strValue = CStr(row.value("WA"))
                            If strValue.Length = 78 Then
                                If Not strValue.Substring(58, 20).Contains(" ") Then
                                    items.AddLast(strValue)
                                End If
                            End If
                        Next row
                    End If
                Catch ex As Exception
                    ' Exceptions here are reported and not rethrown. The database merge still runs
                    ' with whatever rows were collected.
                    ReportException(ex, False)
                End Try

                'None NCo End
            End If

            'get asset from db
            rstAsset = DataBase.Execute("SELECT ASSET, SUBNUMBER, COMPANYCODE FROM tbl_asset ORDER BY ASSET, SUBNUMBER, COMPANYCODE")

            ' With no assets nothing can match, so the method returns without opening
            ' tbl_equipment.
            If rstAsset.RecordCount > 0 Then
                rstAsset.MoveFirst()
            Else
                Exit Sub
            End If

            'bring asset to array for search
            'part 1
            astr_KEY = Array.CreateInstance(GetType(String), items.Count)
            astr_ASSET = Array.CreateInstance(GetType(String), items.Count)
            Dim strListItem As LinkedListNode(Of String) = items.First

            For intI = 0 To items.Count - 1
                astr_KEY(intI) = strListItem.Value
                'remove blend
                astr_ASSET(intI) = strListItem.Value.Substring(58, 20)
                strListItem = strListItem.Next
            Next
            'sort algo
            Array.Sort(astr_ASSET, astr_KEY)

            For intI = 0 To items.Count - 1
                If rstAsset.EOF = False Then
                    'set search keys
                    strASSET = rstAsset.Fields("ASSET").Value & rstAsset.Fields("SUBNUMBER").Value & rstAsset.Fields("COMPANYCODE").Value
                    ' Advances the asset recordset until its key is no longer smaller than the
                    ' current SAP key. This works only because both sides are in ascending order.
                    ' The recordset never moves back, so several SAP rows with the same asset key
                    ' all match the same record.
                    While rstAsset.EOF = False AndAlso String.Compare(strASSET, astr_ASSET(intI)) < 0
                        rstAsset.MoveNext()
                        If rstAsset.EOF = False Then
                            strASSET = rstAsset.Fields("ASSET").Value & rstAsset.Fields("SUBNUMBER").Value & rstAsset.Fields("COMPANYCODE").Value
                        End If
                    End While
                    ' Only an exact match of the concatenated asset, subnumber and company code is
                    ' kept. Smaller SAP keys simply fall through.
                    If rstAsset.EOF = False AndAlso strASSET = astr_ASSET(intI) Then
                        'exact match
                        SqlStringArray.AddLast(astr_KEY(intI))
                    End If
                End If
            Next

            'resort SqlStringArray
            Dim astr_tempSqlStringArray As Array
            Dim astr_SqlStringArray As Array
            astr_tempSqlStringArray = Array.CreateInstance(GetType(String), SqlStringArray.Count)
            astr_SqlStringArray = Array.CreateInstance(GetType(String), SqlStringArray.Count)
            strListItem = SqlStringArray.First

            For intI = 0 To SqlStringArray.Count - 1
                astr_tempSqlStringArray(intI) = strListItem.Value
                'remove blend
                astr_SqlStringArray(intI) = strListItem.Value.Substring(0, 18).Trim
                strListItem = strListItem.Next
            Next
            'sort algo
            Array.Sort(astr_SqlStringArray, astr_tempSqlStringArray)


            rst_EQUI = New ADODB.Recordset
            ' A keyset cursor with optimistic locking allows field edits and AddNew on the same
            ' recordset. ADO saves an edited record when the cursor moves off it or Update is
            ' called.
            rst_EQUI.Open("SELECT * FROM tbl_equipment ORDER BY EQUIPMENT", DataBase, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            If rst_EQUI.RecordCount > 0 Then
                rst_EQUI.MoveFirst()
            End If

            Dim SqlStringArrayold As New LinkedList(Of String)

            ' A failure on one row is caught inside the loop, so the walk continues with the next
            ' row.
            For intI = 0 To astr_tempSqlStringArray.Length - 1
                Try
                    If Not (astr_SqlStringArray(intI) = previousEquipment) Then
                        'set search keys
                        'correct existing sqlstring field
                        While rst_EQUI.EOF = False AndAlso String.Compare(rst_EQUI.Fields("EQUIPMENT").value.trim, astr_SqlStringArray(intI)) < 0
                            'move forward on rst_EQUI up to astr_SqlStringArray(intI)
                            rst_EQUI.MoveNext()
                        End While
                        ' A found equipment only has its text and asset assignment overwritten.
                        ' Other columns keep their stored values.
                        If rst_EQUI.EOF = False AndAlso rst_EQUI.Fields("EQUIPMENT").value.Trim = astr_SqlStringArray(intI) Then
                            'exact match
                            'correct sqlstring
                            rst_EQUI.Fields("TEXT").Value = astr_tempSqlStringArray(intI).Substring(18, 40)
                            rst_EQUI.Fields("ASSET").Value = astr_tempSqlStringArray(intI).Substring(58, 12)
                            rst_EQUI.Fields("SUBNUMBER").Value = astr_tempSqlStringArray(intI).Substring(70, 4)
                            rst_EQUI.Fields("COMPANYCODE").Value = astr_tempSqlStringArray(intI).Substring(74, 4)

                        Else
                            ' Equipment not yet in the table is collected and inserted after the
                            ' merge. Appending records in the middle of this walk would disturb
                            ' the ordered cursor.
                            SqlStringArrayold.AddLast(astr_tempSqlStringArray(intI))

                        End If

                        'set last data record handled
                        previousEquipment = astr_SqlStringArray(intI)
                    End If
                Catch ex As Exception

                End Try

            Next

            ' Columns filled from the SAP row. Every other column of a new record gets a
            ' placeholder so it is not left empty.
            Dim suppliedFields As Object() = {"EQUIPMENT", "COMPANYCODE", "ASSET", "SUBNUMBER", "TEXT"}

            strListItem = SqlStringArrayold.First

            For intI = 0 To SqlStringArrayold.Count - 1
                strEquipment = strListItem.Value.Substring(0, 18).Trim
                strText = strListItem.Value.Substring(18, 40)
                strAssetNumber = strListItem.Value.Substring(58, 12)
                strSubnumber = strListItem.Value.Substring(70, 4)
                strCompanyCode = strListItem.Value.Substring(74, 4)

                rst_EQUI.AddNew()

                For Each Field_Equi In rst_EQUI.Fields
                    If Not suppliedFields.Contains(Field_Equi.Name) Then
                        ' XDATE is the one column given a date placeholder (Date.MinValue). All
                        ' other unsupplied columns receive a single space.
                        If Field_Equi.name.Equals("XDATE") Then
                            Field_Equi.Value = Date.MinValue
                        Else
                            Field_Equi.value = " "
                        End If
                    Else
                        Select Case Field_Equi.name
                            Case "EQUIPMENT"
                                Field_Equi.Value = strEquipment
                            Case "COMPANYCODE"
                                Field_Equi.Value = strCompanyCode
                            Case "ASSET"
                                Field_Equi.Value = strAssetNumber
                            Case "SUBNUMBER"
                                Field_Equi.Value = strSubnumber
                            ' TEXT is the only supplied column left for this branch.
                            Case Else
                                Field_Equi.Value = strText
                        End Select
                    End If
                Next
                strListItem = strListItem.Next
            Next
            ' Moving to the first record and calling Update commits the record still pending from
            ' the last AddNew. Each earlier AddNew already saved the record added before it.
            rst_EQUI.MoveFirst()

            rst_EQUI.Update()

        Catch ex As Exception
            ' Any error outside the per-row handler ends the run. It is shown to the user and also
            ' written to the log.
            MsgBox(ex.Message)
            LogEntry(ex.Message, LogTypes.LogTypeError, "", "")

        End Try
    End Sub

    Private Sub btnLabel_Click(sender As Object, e As EventArgs) Handles btnLabel.Click
        ' With NCo the labels come from the grid's own print routine, and no RFC is sent.
        If UseNco Then
            PrintFromGridView(DataGridView1)
            Exit Sub
        End If
        If Not server.IsConnected Then SAP_Login(False, False)
        Dim labelPrint As New clsFI_ASSET_LABEL_PRINT_RFC
        Dim printed As Integer = 0
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Only rows whose checkbox column is ticked are printed. Each one sends a separate
            ' print request for company code, asset and subnumber to the PRINTER parameter.
            If CBool(row.Cells(CheckBoxColumnName).Value) Then
                Dim ret = labelPrint.SetPrintParams(row.Cells("COMPANYCODE").Value, row.Cells("ASSET").Value, row.Cells("SUBNUMBER").Value, "", ReadParameter("PRINTER"))
                ' A Nothing result is neither counted nor reported. Error results show their
                ' message, and only non-error results add to the count.
                If ret IsNot Nothing AndAlso ret.isError Then
                    MsgBox(ret.RMESSAGE)
                ElseIf ret IsNot Nothing Then
                    printed += 1
                End If
            End If
        Next
        ' Reports how many labels succeeded and the printer used. With two of three checked rows
        ' succeeding, for example, it shows 2.
        MsgBox(printed & " Label gedruckt an " & ReadParameter("PRINTER"))
    End Sub

End Class
