' Pulls equipment rows from the SAP table V_EQUI through RFC_READ_TABLE, using either the NCo
' destination or the older server connection, and keeps only rows whose asset, subnumber and
' company code fill all 20 key characters. It then merges those rows, sorted by that key, against
' tbl_asset, so only equipment tied to a known asset survives. The survivors are re-sorted by
' equipment number and merged against tbl_equipment. Matching records get their text and asset
' fields updated, and new records are added for the rest. Both merges move their recordset cursor
' forward only, so the SQL ORDER BY and the array sort must agree on order.
Imports SAP.Middleware.Connector
Imports ADODB

Partial Public Class form_main
    Inherits Form

#Region "Read object data"
    Private Sub ReadEquipmentFromSAPtoDB()
        Dim ServerTime As Date = DateTime.Now

        Dim rfx As IRfcFunction
        Dim tblDATA As IRfcTable
        Dim tblFields As IRfcTable
        Dim tblOptions As IRfcTable
        Dim row As IRfcStructure

        Dim rsData As ADODB.Recordset

        Dim sData As New LinkedList(Of String)
        Dim previousEquipment As String = ""

        Dim str_equipment As String, str_asset As String, str_subnumber As String, str_companycode As String, str_text As String

        Dim ht As LinkedListNode(Of String)

        Dim i As Integer

        Dim rsEquipment As ADODB.Recordset

        Dim dbKey, dbVal As Array

        Dim dbEquip As Array
        Dim sapEquip As Array

        Dim sapEquipments As New LinkedList(Of String)

        Dim assetKey As String

        Dim fields() As Object

        Try

            ' UseNco selects the connector. Both branches fill sapEquipments with the same
            ' 78-character fixed-width WA rows, so everything after this If works the same either
            ' way.
            If UseNco = True Then                                   'Zmiana 20130313
                Dim v As String = ""

                Dim connected As Boolean = True
                ' A cached destination is pinged first and rebuilt if the ping throws. If no
                ' connection results, the method returns without touching the database.
                If NCoDestConnected Then
                    Try
                        NCoDest.Ping()
                    Catch ex As Exception
                        connected = CreateNCoDest(False)
                    End Try
                Else
                    connected = CreateNCoDest(False)
                End If

                If connected Then
                    rfx = NCoDest.Repository.CreateFunction("RFC_READ_TABLE")
                    rfx.SetValue("QUERY_TABLE", "V_EQUI")

                    tblDATA = rfx.GetTable("DATA")
                    tblFields = rfx.GetTable("FIELDS")
                    tblOptions = rfx.GetTable("OPTIONS")

                    ' The five field rows fix the column layout of each WA line: equipment number
                    ' at 0-17, text at 18-57, asset at 58-69, subnumber at 70-73 and company code
                    ' at 74-77. That totals 78, which is why only rows of exactly that length are
                    ' kept.
                    tblFields.Append()
                    tblFields.Append()
                    tblFields.Append()
                    tblFields.Append()
                    tblFields.Append()

                    tblFields(0).SetValue("FIELDNAME", "EQUNR")
                    tblFields(1).SetValue("FIELDNAME", "EQKTX")
                    tblFields(2).SetValue("FIELDNAME", "ANLNR")       'Asset
                    tblFields(3).SetValue("FIELDNAME", "ANLUN")       'Subnumber
                    tblFields(4).SetValue("FIELDNAME", "BUKRS")       'Company code

                    tblOptions.Append()
                    ' The WHERE condition goes in as one OPTIONS row and filters V_EQUI by the
                    ' destination's logon language.
                    tblOptions(0).SetValue("TEXT", "SPRAS = '" + NCoDest.Language + "'")

                    rfx.Invoke(NCoDest)

                    For Each row In tblDATA
                        Dim rowText As String = row("WA").GetValue().ToString()
                        ' The 20-character key slice starting at 58 must contain no space. For
                        ' example, an asset number padded with blanks puts a space in the key, and
                        ' that row is skipped.
                        If rowText.Length = 78 Then
                            If rowText.Substring(58, 20).Contains(" ") = False Then           'Dla obiektów, których numer jest dłuższy od 20 znaków 'nie czytać' pochodzą z tabeli wartości technicznych
                                sapEquipments.AddLast(rowText)
                            End If
                        End If
                    Next

                Else
                    Exit Sub
                End If
            Else
                ' Errors in this branch are reported, and the method then continues with whatever
                ' rows were collected, possibly none.
                Try
                    If server.IsConnected = False Then SAP_Login(False, False)
                    If server.IsConnected Then
                        Cursor.Current = Cursors.WaitCursor

                        Dim rfmTable As New clsRFC_Read_TABLE                              'zmiana 20131119
                        Dim FieldNames As New List(Of String)
                        Dim ReadOptions As New List(Of String)

                        FieldNames.Add("EQUNR")       '1
                        FieldNames.Add("EQKTX")       '2
                        FieldNames.Add("ANLNR")       '3
                        FieldNames.Add("ANLUN")       '4
                        FieldNames.Add("BUKRS")       '5

                        ' This branch filters on the fixed language DE instead of a connection
                        ' setting. It uses the same field order, so the WA layout is the same.
                        ReadOptions.Add("SPRAS = 'DE'")
                        Dim RFCtbl = rfmTable.SetParams("V_EQUI", FieldNames, ReadOptions)

                        For Each rfcDataElement In RFCtbl.Rows
                            Dim waText As String = rfcDataElement.value("WA")
                            If waText.Length = 78 Then
                                If waText.Substring(58, 20).Contains(" ") = False Then           'Dla obiektów, których numer jest dłuższy od 20 znaków 'nie czytać' pochodzą z tabeli wartości technicznych
                                    sapEquipments.AddLast(waText)
                                End If
                            End If
                        Next

                    End If
                Catch ex As Exception
                    ReportException(ex, False)
                End Try
            End If


            ' The query is ordered by the same three columns that form the key, so this cursor can
            ' advance in step with the sorted SAP keys. If there are no asset rows, the method
            ' returns before any equipment change.
            rsData = DataBase.Execute("SELECT ASSET, SUBNUMBER, COMPANYCODE FROM tbl_asset ORDER BY ASSET, SUBNUMBER, COMPANYCODE")
            If rsData.RecordCount > 0 Then
                rsData.MoveFirst()
            Else
                Exit Sub
            End If

            ' These are parallel arrays: sapEquip holds the sort key and dbEquip the full row, so
            ' sorting one carries the other along.
            dbEquip = Array.CreateInstance(GetType(String), sapEquipments.Count)
            sapEquip = Array.CreateInstance(GetType(String), sapEquipments.Count)

            ht = sapEquipments.First
            For i = 0 To sapEquipments.Count - 1
                dbEquip(i) = ht.Value
                ' The key is asset+subnumber+company code (12+4+4 = 20 characters). It must line
                ' up with the assetKey concatenation below.
                sapEquip(i) = ht.Value.Substring(58, 20)
                ht = ht.Next
            Next i

            Array.Sort(sapEquip, dbEquip)       '1 - porównywany array, 2 - array sortowany na podstawie innego arraya

            'dbKey -  kopiowany z sortowanego
            'dbVal -  sortowany

            For i = 0 To sapEquipments.Count - 1

                ' Merge step: the asset cursor advances while its key is smaller than the current
                ' SAP key and never moves back. Example: with SAP keys A, C and asset keys B, C,
                ' the cursor stops at B for A, so A has no match; for C it moves on to C and the
                ' row is kept. After EOF, no later key can match.
                If Not (rsData.EOF) Then
                    ' The concatenated values must total exactly 12+4+4 characters to equal a SAP
                    ' key, so stored values of another length never match.
                    assetKey = rsData.Fields("ASSET").Value & rsData.Fields("SUBNUMBER").Value & rsData.Fields("COMPANYCODE").Value
                    Do While Not rsData.EOF AndAlso String.Compare(assetKey, sapEquip(i)) < 0
                        rsData.MoveNext()
                        If Not (rsData.EOF) Then
                            assetKey = rsData.Fields("ASSET").Value & rsData.Fields("SUBNUMBER").Value & rsData.Fields("COMPANYCODE").Value
                        End If
                    Loop

                    If rsData.EOF = False Then
                        If assetKey = sapEquip(i) Then
                            sData.AddLast(dbEquip(i))
                        End If
                    End If
                End If

            Next i

            ' This second array pair uses dbVal, the trimmed equipment number, as the sort key,
            ' and dbKey, the full matched row, as the item.
            dbKey = Array.CreateInstance(GetType(String), sData.Count)
            dbVal = Array.CreateInstance(GetType(String), sData.Count)

            ht = sData.First
            For i = 0 To sData.Count - 1
                dbKey(i) = ht.Value
                dbVal(i) = ht.Value.Substring(0, 18).Trim
                ht = ht.Next
            Next i

            Array.Sort(dbVal, dbKey)       '1 - porównywany array, 2 - array sortowany na podstawie innego arraya

            ' A keyset cursor with optimistic locking lets existing rows be edited in place and
            ' new rows be added through the same recordset.
            rsEquipment = New ADODB.Recordset
            rsEquipment.Open("SELECT * FROM tbl_equipment ORDER BY EQUIPMENT", MainModule.DataBase, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)
            If rsEquipment.RecordCount > 0 Then
                rsEquipment.MoveFirst()
            End If

            Dim Equipments As New LinkedList(Of String)

            For i = 0 To dbKey.Length - 1
                ' An exception on one row is caught and ignored, and the loop goes on to the next
                ' row.
                Try
                    ' Because dbVal is sorted, repeats of an equipment number sit next to each
                    ' other. Only the first of each number is applied or queued.
                    If Not dbVal(i) = previousEquipment Then
                        Do While Not rsEquipment.EOF AndAlso String.Compare(rsEquipment.Fields("EQUIPMENT").Value.trim, dbVal(i)) < 0                    'nie TEQ nia ma w tabeli EQUI nie ma numeru inwentarzowego lub str_equipment jest nie ali ni ze str_equipment to przejdż do następnego         'porównaj index i string
                            rsEquipment.MoveNext()
                        Loop
                        ' Equipment numbers not found in tbl_equipment are queued in Equipments
                        ' and inserted after this merge finishes.
                        If Not rsEquipment.EOF AndAlso rsEquipment.Fields("EQUIPMENT").Value.Trim = dbVal(i) Then
                            ' Only the text and asset columns are overwritten. ADO saves pending
                            ' edits on a row when the cursor moves off it.
                            rsEquipment.Fields("TEXT").Value = dbKey(i).Substring(18, 40)
                            rsEquipment.Fields("ASSET").Value = dbKey(i).Substring(58, 12)          'asset
                            rsEquipment.Fields("SUBNUMBER").Value = dbKey(i).Substring(70, 4)
                            rsEquipment.Fields("COMPANYCODE").Value = dbKey(i).Substring(74, 4)
                        Else
                            'dla sprawdzenia:
                            Equipments.AddLast(dbKey(i))
                        End If

                        previousEquipment = dbVal(i)
                    End If
                Catch ex As Exception
                End Try
            Next

            ' These columns are filled from the SAP row. Every other column of a new record gets a
            ' single space, except XDATE, which gets Date.MinValue.
            fields = New Object() {"EQUIPMENT", "COMPANYCODE", "ASSET", "SUBNUMBER", "TEXT"}
            ht = Equipments.First

            For i = 0 To Equipments.Count - 1
                str_equipment = ht.Value.Substring(0, 18).Trim
                str_text = ht.Value.Substring(18, 40)
                str_asset = ht.Value.Substring(58, 12)
                str_subnumber = ht.Value.Substring(70, 4)
                str_companycode = ht.Value.Substring(74, 4)

                ' When AddNew is called while a new record is still pending, ADO saves that
                ' pending record first.
                rsEquipment.AddNew()

                For Each c As Object In rsEquipment.Fields
                    If Not fields.Contains(c.Name) Then
                        If c.name.Equals("XDATE") Then
                            c.Value = Date.MinValue
                        Else
                            c.value = " "
                        End If
                    Else
                        Select Case c.name
                            Case "EQUIPMENT"
                                c.Value = str_equipment
                            Case "COMPANYCODE"
                                c.Value = str_companycode
                            Case "ASSET"
                                c.Value = str_asset
                            Case "SUBNUMBER"
                                c.Value = str_subnumber
                            ' Case Else can only be TEXT, the one name left in fields.
                            Case Else
                                c.Value = str_text
                        End Select
                    End If
                Next c

                ht = ht.Next
            Next i

            ' This Update saves the last pending edit or new record. It is skipped only when the
            ' table is empty and nothing was added.
            If rsEquipment.RecordCount > 0 Then rsEquipment.Update()

        Catch rfcEx As Exception
            ' Any exception not caught by the inner blocks is shown to the user and logged as an
            ' error, ending the run. Rows already saved stay saved.
            MsgBox(rfcEx.Message)
            LogEntry(rfcEx.Message, LogTypes.LogTypeError, "", "")
        End Try
    End Sub

#End Region

#Region "Show objects"
    ''' <summary>
    ''' Passes False to expandEquipments and does nothing else.
    ''' </summary>
    Private Sub ButtonEquipment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        expandEquipments(False)
    End Sub

#End Region

End Class
