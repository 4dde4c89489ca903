' Reads fixed assets from SAP into the application's asset data and then reloads the local
' database view, using either SAP .NET Connector or a COM-based RFC wrapper depending on UseNco.
' On the NCo path, ReadfromSAPintoTabMultiple builds a BAPI_FIXEDASSET_GETLIST call with selection
' criteria. It then turns each returned table into an array of field-name dictionaries, merges
' them with CombineArray and passes the result to UpdateAssetTableFromDictionary.
' TableToArrayMultiple and TableToAdoRsMultiple repeat every SAP row in several passes counted
' from 10, putting the pass number in place of the first two ASSET characters so the copies get
' distinct keys. The file also holds a test-license exit routine and a wrapper that loads a
' label-print RFC function over the COM connection.
Imports SAP.Middleware.Connector
Imports System.ComponentModel

Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All parameters are optional; an empty or Nothing company code and a Nothing ReadInvKz fall
    ''' back to My.Settings, and Nothing arrays are treated as empty, so calling with only a company
    ''' code reads every asset of that company.
    ''' </summary>
    Public Sub ReadfromSAPintoTabMultiple(Optional COMPANYCODE As String = "",
                                Optional ByVal ReadInvKz As Boolean? = Nothing,
                                Optional ByVal DepreciationArea As String = Nothing,
                                Optional ByVal AssetClassArray As String() = Nothing,
                                Optional ByVal CostCenterArray As String() = Nothing)

        ' Nothing or an empty string means no depreciation area was requested; any other value,
        ' for example a two-character area code, turns on the DEPRECIATIONAREAVALS request and its
        ' extra result table.
        Dim DepreciationAreaGiven As Boolean = If(IsDBNull(DepreciationArea) OrElse IsNothing(DepreciationArea) OrElse String.Empty.Equals(DepreciationArea), False, True)

        'Now we read Data into DataTable dataSetList and use BI+

        If UseNco Then
            ' The criteria loops below iterate these arrays, so Nothing is replaced by an empty
            ' array rather than being checked inside each loop.
            If IsNothing(CostCenterArray) Then
                CostCenterArray = New String() {}
            End If
            If IsNothing(AssetClassArray) Then
                AssetClassArray = New String() {}
            End If


            Dim connected As Boolean = True

            LogEntry("Read Assets from SAP with Nco", LogTypes.LogTypInformation, "", "")

            Try
                Dim anzahl As String
                Dim DataByKeyDic As Dictionary(Of String, Dictionary(Of String, String))
                DataByKeyDic = New Dictionary(Of String, Dictionary(Of String, String))
                ' VB string comparison treats Nothing as equal to "", so a Nothing company code
                ' also takes the settings default here.
                If COMPANYCODE = "" Then
                    COMPANYCODE = My.Settings.COMPANYCODE
                End If
                If IsNothing(ReadInvKz) Then
                    ReadInvKz = My.Settings.INVKZ
                End If
                anzahl = "0"

                Cursor.Current = Cursors.WaitCursor

                ' A destination that claims to be connected is pinged first; if the ping throws,
                ' the destination is rebuilt, and the result decides whether the BAPI call below
                ' runs at all.
                If NCoDestConnected Then
                    Try
                        'If something happens to the Destination try relogin.
                        NCoDest.Ping()
                    Catch ex As Exception
                        connected = CreateNCoDest(False)
                    End Try
                Else
                    connected = CreateNCoDest(False)
                End If


                If connected Then


                    ' The REQUESTEDTABLESX flags pick which result tables SAP fills; inventory,
                    ' general and time-dependent data are always requested because all three
                    ' arrays are passed to CombineArray later.
                    Dim NCoRFC As IRfcFunction = NCoDest.Repository.CreateFunction("BAPI_FIXEDASSET_GETLIST")
                    Dim Requests As IRfcStructure = NCoRFC.GetStructure("REQUESTEDTABLESX")
                    NCoRFC.SetValue("COMPANYCODE", COMPANYCODE)
                    NCoRFC.SetValue("MAXENTRIES", anzahl)
                    Requests.SetValue("INVENTORY", "X")  'R_INVENTORY
                    Requests.SetValue("GENERALDATA", "X")  'R_GENERALDATA

                    Requests.SetValue("TIMEDEPENDENTDATA", "X")  'R_TIMEDEPENDENTDATA 

                    ' The depreciation parameter must also be marked active, otherwise NCo would
                    ' not send it even though a value is set.
                    If DepreciationAreaGiven Then
                        Requests.SetValue("DEPRECIATIONAREAVALS", "X") 'R_DEPRECIATIONAREAVALS 
                        NCoRFC.SetParameterActive("DEPRECIATIONAREAVALS", True)
                        NCoRFC.SetValue("DEPRECIATIONAREA", DepreciationArea)
                    End If
                    Dim selectionCriteria As IRfcTable = NCoRFC.GetTable("SELECTIONCRITERIA")

                    ' After the defaulting above ReadInvKz always holds a value, so this tests the
                    ' flag itself; when it is set, only assets marked for inventory listing are
                    ' requested.
                    If (ReadInvKz) Then

                        ' Each criterion is added with Insert and then written into the row at
                        ' index 0; the same pattern is used for every filter below.
                        selectionCriteria.Insert()
                        selectionCriteria.CurrentIndex = 0
                        selectionCriteria.CurrentRow.SetValue("PARAMETER", "INVENTORY")
                        selectionCriteria.CurrentRow.SetValue("FIELD", "INCLUDE_IN_LIST")
                        selectionCriteria.CurrentRow.SetValue("SIGN", "I")
                        selectionCriteria.CurrentRow.SetValue("OPTION", "EQ")
                        selectionCriteria.CurrentRow.SetValue("LOW", "X")

                    End If


                    ' Blank or Nothing entries are skipped, so an array of only empty strings adds
                    ' no cost-center filter at all.
                    For Each stCostCent As String In CostCenterArray
                        If Not IsNothing(stCostCent) AndAlso Not String.IsNullOrEmpty(stCostCent) Then
                            selectionCriteria.Insert()
                            selectionCriteria.CurrentIndex = 0
                            selectionCriteria.CurrentRow.SetValue("PARAMETER", "TIMEDEPENDENTDATA")
                            selectionCriteria.CurrentRow.SetValue("FIELD", "COSTCENTER")
                            selectionCriteria.CurrentRow.SetValue("SIGN", "I")
                            selectionCriteria.CurrentRow.SetValue("OPTION", "EQ")
                            selectionCriteria.CurrentRow.SetValue("LOW", stCostCent)
                        End If
                    Next

                    ' Asset classes become GENERALDATA criteria in the same way the cost centers
                    ' became TIMEDEPENDENTDATA criteria.
                    For Each stAssClass As String In AssetClassArray
                        If Not IsNothing(stAssClass) AndAlso Not String.IsNullOrEmpty(stAssClass) Then
                            selectionCriteria.Insert()
                            selectionCriteria.CurrentIndex = 0
                            selectionCriteria.CurrentRow.SetValue("PARAMETER", "GENERALDATA")
                            selectionCriteria.CurrentRow.SetValue("FIELD", "ASSETCLASS")
                            selectionCriteria.CurrentRow.SetValue("SIGN", "I")
                            selectionCriteria.CurrentRow.SetValue("OPTION", "EQ")
                            selectionCriteria.CurrentRow.SetValue("LOW", stAssClass)
                        End If
                    Next

                    ' Any RFC failure raised here jumps to the outer Catch, which resets the
                    ' cursor and reports the exception; the equipment read and DB reload at the
                    ' end still run.
                    NCoRFC.Invoke(NCoDest)
                    Dim tablegen As IRfcTable = NCoRFC.GetTable("GENERALDATA")
                    Dim tableinv As IRfcTable = NCoRFC.GetTable("INVENTORY")
                    Dim depreciationTable As IRfcTable
                    Dim tableRITimedependent As IRfcTable = NCoRFC.GetTable("TIMEDEPENDENTDATA")

                    Dim CompareDate As DateTime = DateTime.Now
                    ' These three tables go through TableToArrayMultiple and are therefore
                    ' multiplied per pass, while the depreciation table below uses TableToArray
                    ' and is not.
                    Dim tablegenA As Dictionary(Of String, String)() = TableToArrayMultiple(tablegen)
                    Dim tableinvA As Dictionary(Of String, String)() = TableToArrayMultiple(tableinv)
                    Dim depreciationRows As Dictionary(Of String, String)()
                    Dim tableRITimedependentA As Dictionary(Of String, String)() = TableToArrayMultiple(tableRITimedependent)

                    If DepreciationAreaGiven Then
                        depreciationTable = NCoRFC.GetTable("DEPRECIATIONAREAVALS")
                        depreciationRows = TableToArray(depreciationTable)
                    Else
                        depreciationRows = Nothing
                    End If

                    'Process changed Assets


                    dataSetListtemp.Clear()

                    ' depreciationRows is Nothing when no depreciation area was given.
                    DataByKeyDic = CombineArray(tablegenA, tableinvA, tableRITimedependentA, depreciationRows)

                    ' The merged dictionary is keyed by asset, and the company code is passed
                    ' along so the update can scope its rows to that company.
                    UpdateAssetTableFromDictionary(DataByKeyDic, COMPANYCODE)

                Else
                    ' When no connection could be made, a message box is shown and no assets are
                    ' read.
                    MsgBox("Konnte nicht mit SAP verbinden, Senden wurde abgebrochen.")

                End If
                Cursor.Current = Cursors.Default
            Catch ex As Exception
                Cursor.Current = Cursors.Default

                ReportException(ex, False)
            End Try
        Else
            LogEntry("Read Assets from SAP", LogTypes.LogTypInformation, "", "")
            Try

                Dim Ergebnis As Dictionary(Of String, Dictionary(Of String, String))
                Dim anzahl As String
                ' In the COM path, the wrapper class performs the whole BAPI call inside SetParams
                ' and returns the already merged asset dictionary.
                Dim AssetGetList As clsRFC_BAPI_FIXEDASSET_GETLIST
                If COMPANYCODE = "" Then
                    COMPANYCODE = My.Settings.COMPANYCODE
                End If
                If IsNothing(ReadInvKz) Then
                    ReadInvKz = My.Settings.INVKZ
                End If
                anzahl = "0"

                Cursor.Current = Cursors.WaitCursor
                ' One login attempt is made; if it still fails, the block is skipped silently,
                ' without the message the NCo path shows.
                If Not server.IsConnected Then
                    SAP_Login(False, False)
                End If
                If server.IsConnected Then

                    Cursor.Current = Cursors.WaitCursor
                    AssetGetList = New clsRFC_BAPI_FIXEDASSET_GETLIST
                    Ergebnis = AssetGetList.SetParams(COMPANYCODE, anzahl, ReadInvKz, DepreciationArea, AssetClassArray, CostCenterArray)

                    dataSetListtemp.Clear()

                    ' The merge runs only when rows exist.
                    If Ergebnis.Count > 0 Then
                        UpdateAssetTableFromDictionary(Ergebnis, COMPANYCODE)


                    End If
                End If
                Cursor.Current = Cursors.Default
            Catch ex As Exception
                Cursor.Current = Cursors.Default

                ReportException(ex, False)
            End Try
        End If
        ' Both calls run after either path, whether the SAP read succeeded, failed or was skipped,
        ' so the view is always refreshed from the database.
        ReadEquipmentFromSAPtoDBMultiple()
        ClearandReadFromDB()


    End Sub



    ''' <summary>
    ''' Builds a client-side ADODB recordset with one column per SAP table field and one record per
    ''' row and pass; an empty field list yields an empty, unopened recordset.
    ''' </summary>
    Public Function TableToAdoRsMultiple(ByVal table As SAP.Middleware.Connector.IRfcTable) As ADODB.Recordset
        Dim Retrecordset = New ADODB.Recordset
        Dim elem As RfcElementMetadata
        Dim j As Integer
        Dim i, k As Integer
        Dim row As IRfcStructure
        Dim pos As Integer
        Dim val As String

        Try
            If table.ElementCount = 0 Then
                Retrecordset = New ADODB.Recordset
            Else
                'Appending Columns
                For i = 0 To table.ElementCount - 1

                    elem = table.GetElementMetadata(i)

                    ' Date fields become timestamps, numeric fields become decimals, and
                    ' everything else becomes a char column two characters wider than the field's
                    ' Unicode length.
                    Select Case elem.Name
                        Case ("DATE")
                            Retrecordset.Fields.Append(elem.Name, ADODB.DataTypeEnum.adDBTimeStamp, , ADODB.FieldAttributeEnum.adFldUnspecified)
                        Case ("TO_DATE")
                            Retrecordset.Fields.Append(elem.Name, ADODB.DataTypeEnum.adDBTimeStamp, , ADODB.FieldAttributeEnum.adFldUnspecified)
                        Case ("FROM_DATE")
                            Retrecordset.Fields.Append(elem.Name, ADODB.DataTypeEnum.adDBTimeStamp, , ADODB.FieldAttributeEnum.adFldUnspecified)
                        ' This case expression equals elem.Name only when the name is in
                        ' NumberFields; otherwise it compares against the name with a trailing
                        ' space, so non-numeric fields fall through to the next cases.
                        Case IIf(NumberFields.Contains(elem.Name), elem.Name, elem.Name & " ")
                            Retrecordset.Fields.Append(elem.Name, ADODB.DataTypeEnum.adDecimal, , ADODB.FieldAttributeEnum.adFldUnspecified)
                        Case "SHIFT_FACT"
                            Retrecordset.Fields.Append(elem.Name, ADODB.DataTypeEnum.adDecimal, , ADODB.FieldAttributeEnum.adFldUnspecified)
                        Case Else
                            Dim DateFields As String() = {"DATE", "TO_DATE", "FROM_DATE"}

                            If DateFields.Contains(elem.Name) Then
                                Retrecordset.Fields.Append(elem.Name, ADODB.DataTypeEnum.adChar, System.Math.Max(elem.UcLength + 2, DateFormatString.Length), ADODB.FieldAttributeEnum.adFldUnspecified)
                            Else
                                Retrecordset.Fields.Append(elem.Name, ADODB.DataTypeEnum.adChar, elem.UcLength + 2, ADODB.FieldAttributeEnum.adFldUnspecified)
                            End If
                    End Select

                Next i

                ' The recordset is opened client-side with no connection, so it exists only in
                ' memory until Update.
                Retrecordset.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                Retrecordset.Open()

                ' The pass counter runs from 10 to testanzahl + 10 inclusive; with testanzahl = 2
                ' the passes are 10, 11 and 12, so every SAP row is added three times.
                For j = 10 To testanzahl + 10 ' count
                    For k = 0 To (table.RowCount - 1)

                        row = table.Item(k)


                        'Setting Columns
                        Retrecordset.AddNew()
                        For i = 0 To table.ElementCount - 1
                            Try


                                val = row.Item(i).GetValue.ToString()

                                ' Every straight quote is replaced; for "O'Brien", InStr finds
                                ' position 2, Left gives "O", Right takes 7-2-1+1 = 5 characters
                                ' "Brien", giving "O´Brien", and the next search finds none.
                                pos = 0
                                Do
                                    ' Each straight quote is replaced by ´.
                                    pos = InStr(pos + 1, val, "'") '39 "'"
                                    If pos <> 0 Then
                                        val = Strings.Left(val, pos - 1) + "´" + Strings.Right(val, Len(val) - pos - Len("'") + 1)
                                    Else
                                        Exit Do
                                    End If
                                Loop

                                ' Date fields are converted and the rest of the loop body is
                                ' skipped; a conversion error stores Date.MinValue instead of
                                ' failing the record.
                                Try
                                    Select Case table.GetElementMetadata(i).Name
                                        Case "DATE", "TO_DATE", "FROM_DATE"
                                            Retrecordset.Fields(i).Value = NcoStringToDate(val.Trim())
                                            Continue For
                                        Case Else
                                    End Select

                                Catch ex As Exception
                                    Retrecordset.Fields(i).Value = Date.MinValue
                                    Continue For
                                End Try

                                ' The first two characters of the asset number are replaced by the
                                ' pass number, for example "000000001234" in pass 11 becomes
                                ' "110000001234", keeping the length while the pass number has two
                                ' digits.
                                If (Retrecordset.Fields(i).Name = "ASSET") Then
                                    val = j & val.Substring(2)
                                End If

                                Retrecordset.Fields(i).Value = val
                            Catch ex As Exception
                                ReportException(ex, False)
                            End Try
                        Next i
                    Next k
                Next j
                ' A single Update commits all rows added above in one step.
                Retrecordset.Update()

            End If
        Catch ex As Exception
            ReportException(ex, False)
            MsgBox("SAP Nco Error")
        End Try

        Return Retrecordset
    End Function
    ''' <summary>
    ''' Returns one dictionary per SAP row and pass, keyed by field name; it has RowCount ×
    ''' testanzahl slots, and a table with no fields gives an empty array.
    ''' </summary>
    Public Function TableToArrayMultiple(table As SAP.Middleware.Connector.IRfcTable) As Dictionary(Of String, String)()
        Dim retarray(-1) As Dictionary(Of String, String)
        ' The array is sized before the field check; with testanzahl = 0 or no rows it stays
        ' empty, and the loops below never run.
        ReDim Preserve retarray(table.RowCount * testanzahl - 1)
        Dim j As Integer
        Dim c As Integer
        Dim i, k As Integer
        Dim row As IRfcStructure
        Dim pos As Integer
        Dim datarow As Dictionary(Of String, String)
        Dim fieldname As String
        Dim fieldcontent As String
        Dim indexOfAssetRow As Integer

        Try
            If table.ElementCount = 0 Then
                Dim retarray2(-1) As Dictionary(Of String, String)
                TableToArrayMultiple = New Dictionary(Of String, String)() {}
                Return retarray2
            Else
                'Setting Columns

                For j = 10 To testanzahl + 9 ' count for test of memory leak
                    ' Unlike the recordset version, the passes run from 10 to testanzahl + 9,
                    ' giving exactly testanzahl copies, which matches the array size.
                    For k = 0 To (table.RowCount - 1)

                        row = table.Item(k)

                        datarow = New Dictionary(Of String, String)

                        'Setting Columns
                        For i = 0 To table.ElementCount - 1
                            Try
                                fieldname = table.GetElementMetadata(i).Name

                                fieldcontent = row.Item(i).GetValue.ToString()

                                pos = 0
                                Do
                                    pos = InStr(pos + 1, fieldcontent, "'") '39 "'"
                                    If pos <> 0 Then
                                        fieldcontent = Strings.Left(fieldcontent, pos - 1) + "´" + Strings.Right(fieldcontent, Len(fieldcontent) - pos - Len("'") + 1)
                                    Else
                                        Exit Do
                                    End If
                                Loop

                                Try
                                    ' DATE is parsed and reformatted with DateFormatString, while
                                    ' TO_DATE and FROM_DATE are always blanked; if parsing fails,
                                    ' the value becomes an empty string.
                                    Select Case fieldname
                                        Case "DATE", "TO_DATE", "FROM_DATE"
                                            Dim fieldcontentAsDate As DateTime
                                            Select Case fieldname
                                                Case "DATE"
                                                    fieldcontentAsDate = NcoStringToDate(fieldcontent.Trim())
                                                    fieldcontent = fieldcontentAsDate.ToString(DateFormatString)
                                                Case Else
                                                    fieldcontent = ""
                                            End Select

                                        Case Else
                                    End Select

                                Catch ex As Exception
                                    fieldcontent = ""
                                End Try

                                ' The same pass-number prefix as in the recordset version is
                                ' applied so that repeated copies of one asset get different keys.
                                If (fieldname = "ASSET") Then
                                    fieldcontent = j & fieldcontent.Substring(2)
                                End If


                                ' A duplicate field name would make Add throw; the exception is
                                ' reported, and the row keeps the first value.
                                datarow.Add(fieldname, fieldcontent)
                            Catch ex As Exception
                                ReportException(ex, False)
                            End Try
                        Next i
                        ' Rows are stored pass by pass; with RowCount = 3, pass j = 11 and row k =
                        ' 1 the slot is 1 + 1 × 3 = 4, and an exception stops filling, leaving the
                        ' remaining slots Nothing.
                        indexOfAssetRow = k + (j - 10) * table.RowCount
                        retarray(indexOfAssetRow) = datarow
                    Next k
                Next j
            End If
        Catch ex As Exception
            ReportException(ex, False)
            MsgBox("SAP Nco Error")
        End Try

        Return retarray

    End Function
    ''' <summary>
    ''' Runs a full asset read for company code "1000", with every other option taken from the
    ''' defaults.
    ''' </summary>
    Private Sub Button1_Click_3(sender As Object, e As EventArgs)

        ReadfromSAPintoTabMultiple("1000")


    End Sub

    ''' <summary>
    ''' Logs the exit, and for a test license shows a closing message and tries to open a web page
    ''' before the program ends.
    ''' </summary>
    Private Sub goodbye()
        LogEntry("Quitting TALLETO", LogTypes.LogTypInformation, "", "")

        If Lizenz.TestLicense Then

            MsgBox("Die Test-Version wird beendet.")
            ' Without a browser (Mono: always) the page stays closed and the program still ends.
            Try
                System.Diagnostics.Process.Start("http://vendor.example")
            Catch ex As Win32Exception
            End Try
        End If

    End Sub
    Partial Public Class clsFI_ASSET_LABEL_PRINT_RFC
        ''' <summary>
        ''' Both fields hold late-bound COM objects: msapRFCC is the function collection, and
        ''' msapRFC is the label-print function loaded into it.
        ''' </summary>
        Private msapRFC As Object
        Private msapRFCC As Object

        ''' <summary>
        ''' True once the label-print function object was obtained in the constructor; it stays
        ''' False when not logged in or when loading failed.
        ''' </summary>
        Public ReadOnly Property isOK() As Boolean
            Get
                If msapRFC Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get

        End Property

        ''' <summary>
        ''' The COM object is created outside the Try, so a failure to create it goes to the caller,
        ''' while connection and function-loading errors are only reported.
        ''' </summary>
        Public Sub New()
            msapRFCC = CreateObject("SAP.Functions")
            Try
                If server.IsConnected Then
                    msapRFCC.Connection = server.Connection2
                    ' Only the first Add result is kept; the second call's return value is
                    ' discarded.
                    msapRFC = msapRFCC.Add("Z_FI_ASSET_LABEL_PRINT_RFC")
                    msapRFCC.Add("Z_FI_ASSET_LABEL_PRINT_RFC")
                Else
                    ' Without a connection the function is not loaded, so isOK reports False
                    ' afterwards.
                    MsgBox("Bitte einloggen", , "clsRFCNotConnected")
                End If
            Catch ex As Exception
                ReportException(ex, False)
            End Try
        End Sub

    End Class


End Class
