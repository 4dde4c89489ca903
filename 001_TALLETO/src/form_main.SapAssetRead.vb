' Reads fixed assets from SAP with the RFC function BAPI_FIXEDASSET_GETLIST and merges them into
' the local tbl_asset table. ReadfromSAPintoTab builds the call either through the NCo destination
' (NCoDest) or, when NCoModule.UseNco is off, through clsRFC_BAPI_FIXEDASSET_GETLIST. Both paths
' yield one dictionary of asset rows keyed by asset, which UpdateAssetTableFromDictionary
' reconciles against an ADODB recordset: it updates, deletes or adds rows. After either path,
' equipment is read and the view reloaded from the database, even when the SAP read failed,
' because errors are reported rather than rethrown.
Imports SAP.Middleware.Connector
Partial Public Class form_main
    Inherits System.Windows.Forms.Form
#Region "Main RFC_Functions"



    ''' <summary>
    ''' Function to read the actual assets from sap
    ''' </summary>
    ''' <param name="COMPANYCODE"></param>
    ''' <param name="ReadInvKz"></param>
    ''' <param name="DepreciationArea"></param>
    ''' <param name="AssetClassArray"></param>
    ''' <param name="CostCenterArray"></param>
    ''' <remarks></remarks>
    Public Sub ReadfromSAPintoTab(Optional ByVal COMPANYCODE As String = "",
                                  Optional ByVal ReadInvKz As Boolean? = Nothing,
                                  Optional ByVal DepreciationArea As String = Nothing,
                                  Optional ByVal AssetClassArray() As String = Nothing,
                                  Optional ByVal CostCenterArray() As String = Nothing)

        ' True only when a real area code was passed; Nothing and "" both mean no depreciation
        ' values are requested or read, and StructVal then stays Nothing.
        Dim depreciationAreaGiven As Boolean = Not (IsDBNull(DepreciationArea) OrElse
                                               IsNothing(DepreciationArea) OrElse
                                               String.Empty.Equals(DepreciationArea))
        ' Chooses between the NCo call built inline below and the older RFC path in the Else
        ' branch; both fall through to the equipment read and DB reload at the end.
        If NCoModule.UseNco Then
            ' Missing filter arrays become empty arrays so the criteria loops below run zero times
            ' instead of failing on Nothing.
            If IsNothing(CostCenterArray) Then
                CostCenterArray = New String() {}
            End If
            If IsNothing(AssetClassArray) Then
                AssetClassArray = New String() {}
            End If

            Dim SAPConnected As Boolean = True
            LogEntry("Read Assets from SAP with Nco")
            Try


                Dim MAXENTRIES As String

                ' This starting value is replaced by the result of CombineArray; it is only kept
                ' if the call never happens.
                Dim DataTableList As New Dictionary(Of String, Dictionary(Of String, String))

                ' An empty company code falls back to the saved setting, and that resolved code is
                ' also passed to UpdateAssetTableFromDictionary, which then limits the table
                ' update to that company.
                If COMPANYCODE = "" Then COMPANYCODE = My.Settings.COMPANYCODE

                ' ReadInvKz is a Nullable Boolean; only Nothing takes the setting, so an explicit
                ' False still disables the inventory filter.
                If IsNothing(ReadInvKz) Then ReadInvKz = My.Settings.INVKZ

                MAXENTRIES = "0"

                Cursor.Current = Cursors.WaitCursor

                ' An existing destination is checked with Ping; only if the ping throws, or there
                ' is no destination yet, is a new one created, and its result decides
                ' SAPConnected.
                If NCoDestConnected Then
                    Try
                        NCoDest.Ping()
                    Catch ex As Exception
                        SAPConnected = CreateNCoDest(False)

                    End Try

                Else
                    SAPConnected = CreateNCoDest(False)

                End If

                If SAPConnected Then
                    Dim fn As IRfcFunction
                    Dim REQUESTEDTABLESX As IRfcStructure
                    ' REQUESTEDTABLESX marks with "X" which output tables SAP should fill;
                    ' GENERALDATA, INVENTORY and TIMEDEPENDENTDATA are always requested because
                    ' all three are read after Invoke.
                    fn = NCoDest.Repository.CreateFunction("BAPI_FIXEDASSET_GETLIST")
                    REQUESTEDTABLESX = fn.GetStructure("REQUESTEDTABLESX")

                    fn.SetValue("COMPANYCODE", COMPANYCODE)
                    fn.SetValue("MAXENTRIES", MAXENTRIES)


                    REQUESTEDTABLESX.SetValue("INVENTORY", "X")
                    REQUESTEDTABLESX.SetValue("GENERALDATA", "X")
                    REQUESTEDTABLESX.SetValue("TIMEDEPENDENTDATA", "X")
                    ' The depreciation table is requested, activated and filtered by area only
                    ' together, matching the later read of DEPRECIATIONAREAVALS under the same
                    ' flag.
                    If depreciationAreaGiven Then
                        REQUESTEDTABLESX.SetValue("DEPRECIATIONAREAVALS", "X")
                        fn.SetParameterActive("DEPRECIATIONAREAVALS", True)

                        fn.SetValue("DEPRECIATIONAREA", DepreciationArea)
                    End If


                    Dim SELECTIONCRITERIA As IRfcTable = fn.GetTable("SELECTIONCRITERIA")

                    ' With the flag set, only assets whose inventory INCLUDE_IN_LIST equals "X"
                    ' are selected.
                    If ReadInvKz Then
                        SELECTIONCRITERIA.Insert()
                        SELECTIONCRITERIA.CurrentIndex = 0
                        SELECTIONCRITERIA.CurrentRow.SetValue("PARAMETER", "INVENTORY")
                        SELECTIONCRITERIA.CurrentRow.SetValue("FIELD", "INCLUDE_IN_LIST")
                        SELECTIONCRITERIA.CurrentRow.SetValue("SIGN", "I")
                        SELECTIONCRITERIA.CurrentRow.SetValue("OPTION", "EQ")
                        SELECTIONCRITERIA.CurrentRow.SetValue("LOW", "X")

                    End If

                    ' Each non-empty cost center adds one criterion row; for example {"1000", "",
                    ' Nothing} adds exactly one row, with LOW "1000".
                    For s = 0 To CostCenterArray.Count - 1
                        Dim costCenter As String = CostCenterArray(s)
                        If Not IsNothing(costCenter) AndAlso
                           Not String.IsNullOrEmpty(costCenter) Then
                            SELECTIONCRITERIA.Insert()
                            SELECTIONCRITERIA.CurrentIndex = 0
                            SELECTIONCRITERIA.CurrentRow.SetValue("PARAMETER", "TIMEDEPENDENTDATA")
                            SELECTIONCRITERIA.CurrentRow.SetValue("FIELD", "COSTCENTER")
                            SELECTIONCRITERIA.CurrentRow.SetValue("SIGN", "I")
                            SELECTIONCRITERIA.CurrentRow.SetValue("OPTION", "EQ")
                            SELECTIONCRITERIA.CurrentRow.SetValue("LOW", costCenter)
                        End If
                    Next

                    ' Asset classes are filtered the same way as cost centers, skipping Nothing
                    ' and empty entries.
                    For u = 0 To AssetClassArray.Count - 1
                        Dim assetClass As String = AssetClassArray(u)
                        If Not IsNothing(assetClass) AndAlso
                            Not String.IsNullOrEmpty(assetClass) Then

                            SELECTIONCRITERIA.Insert()
                            SELECTIONCRITERIA.CurrentIndex = 0
                            SELECTIONCRITERIA.CurrentRow.SetValue("PARAMETER", "GENERALDATA")
                            SELECTIONCRITERIA.CurrentRow.SetValue("FIELD", "ASSETCLASS")
                            SELECTIONCRITERIA.CurrentRow.SetValue("SIGN", "I")
                            SELECTIONCRITERIA.CurrentRow.SetValue("OPTION", "EQ")
                            SELECTIONCRITERIA.CurrentRow.SetValue("LOW", assetClass)
                        End If
                    Next


                    ' The criteria and flags above must all be set before this call; the output
                    ' tables are only read after it.
                    fn.Invoke(NCoDest)

                    Dim GeneralTable As IRfcTable = fn.GetTable("GENERALDATA")
                    Dim InvTable As IRfcTable = fn.GetTable("INVENTORY")
                    Dim TimeTable As IRfcTable = fn.GetTable("TIMEDEPENDENTDATA")
                    Dim ReadStartTime As DateTime = DateTime.Now

                    ' Each returned table is turned into an array of row dictionaries that
                    ' CombineArray then merges into the one dictionary keyed per asset.
                    Dim StructArray() As Dictionary(Of String, String) = TableToArray(GeneralTable)
                    Dim StructInv() As Dictionary(Of String, String) = TableToArray(InvTable)
                    Dim StructTime() As Dictionary(Of String, String) = TableToArray(TimeTable)
                    Dim StructVal() As Dictionary(Of String, String)

                    ' Without a depreciation area StructVal is Nothing, so CombineArray receives
                    ' no depreciation rows.
                    If depreciationAreaGiven Then
                        Dim depreciationTable As IRfcTable = fn.GetTable("DEPRECIATIONAREAVALS")


                        StructVal = TableToArray(depreciationTable)
                    Else
                        StructVal = Nothing

                    End If

                    ' dataSetListtemp is emptied before the asset table is rewritten, as the
                    ' non-NCo path also does.
                    dataSetListtemp.Clear()
                    ' The keys built here must match the ones UpdateAssetTableFromDictionary
                    ' builds from the recordset, which are ASSET & SUBNUMBER when a company code
                    ' is given.
                    DataTableList = CombineArray(StructArray, StructInv, StructTime, StructVal)

                    UpdateAssetTableFromDictionary(DataTableList, COMPANYCODE)
                    Try
                    Catch ex As Exception
                    End Try
                Else
                    ' On a failed connection only a message is shown; the update is skipped, but
                    ' the equipment read and DB reload below still run.
                    MsgBox("Konnte nicht mit SAP verbinden, Senden wurde abgebrochen.")
                End If
                Cursor.Current = Cursors.Default
            Catch ex As Exception
                ' The cursor is restored before reporting so the wait cursor does not stay after
                ' an error.
                Cursor.Current = Cursors.Default
                ReportException(ex)

            End Try


        Else
            ' Legacy path: the RFC wrapper class builds the call and returns the merged asset
            ' dictionary itself.
            LogEntry("Read Assets from SAP")

            Try
                If COMPANYCODE = "" Then COMPANYCODE = My.Settings.COMPANYCODE

                If IsNothing(ReadInvKz) Then ReadInvKz = My.Settings.INVKZ


                Dim MAXENTRIES As String


                MAXENTRIES = "0"

                Cursor.Current = Cursors.WaitCursor

                ' Login is tried once; if the server is still not connected afterwards, nothing is
                ' read and no message is shown.
                If server.IsConnected = False Then
                    SAP_Login(False)
                End If

                If server.IsConnected Then
                    Cursor.Current = Cursors.WaitCursor

                    Dim MebisOBject As New clsRFC_BAPI_FIXEDASSET_GETLIST()

                    ' SetParams takes the same filters as the NCo path and returns the combined
                    ' dictionary that is passed on to the update.
                    Dim DataTableList As Dictionary(Of String, Dictionary(Of String, String)) = MebisOBject.SetParams(COMPANYCODE,
                                                                                                                      MAXENTRIES,
                                                                                                                      ReadInvKz,
                                                                                                                      DepreciationArea,
                                                                                                                      AssetClassArray,
                                                                                                                      CostCenterArray)
                    dataSetListtemp.Clear()

                    ' An empty result skips the update, leaving the table untouched for this
                    ' company.
                    If DataTableList.Count > 0 Then
                        UpdateAssetTableFromDictionary(DataTableList, COMPANYCODE)
                    End If

                End If
                Cursor.Current = Cursors.Default
            Catch ex As Exception
                Cursor.Current = Cursors.Default
                ReportException(ex)

            End Try

        End If

        ' Runs after both paths and regardless of success, since every exception above was caught
        ' and reported.
        ReadEquipmentFromSAPtoDB()

        ClearandReadFromDB()

    End Sub


    ''' <summary>
    ''' Updates the asset table with data from a dictionary
    ''' </summary>
    ''' <param name="NewTable"></param>
    ''' <param name="CompanyCode">If you want to update a table related to a -> speficific <- Company Code</param>
    ''' <remarks></remarks>
    Public Sub UpdateAssetTableFromDictionary(ByVal NewTable As Dictionary(Of String, Dictionary(Of String, String)),
                                               Optional ByVal CompanyCode As String = "")
        ' Collects exceptions from all rows so one failing asset does not stop the rest; they are
        ' reported once, at the end.
        Dim ExTable As New Hashtable
        Try
            Dim mRecordS As New ADODB.Recordset
            Dim NewTableline As Dictionary(Of String, String)

            Dim fieldName As String
            Dim fieldType As Object

            Dim Key As String
            Dim recordKey As String

            ' A client-side cursor is used so RecordCount is filled, which the checks before
            ' MoveFirst and before the final Update depend on.
            mRecordS.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            Dim xnewVal As String = ""
            Dim xnewASSET As String = ""

            Dim OldDate As Date
            Dim xnewDate As Date = Nothing
            Dim xnewValue As Double = 0

            Dim Datebatable As New LinkedList(Of Dictionary(Of String, Object))
            Dim Oldtime As Date = Date.Now

            ' Only the first dictionary entry is inspected: DATE is preferred, then XDATE,
            ' otherwise "" so the rows are treated as having no date.
            Dim DateField As String

            ' determining the best dates Attribute= best  XDAte, first the date then nothing.

            DateField = IIf(NewTable.Count > 0 AndAlso NewTable(NewTable.Keys(0)).ContainsKey("DATE"),
                            "DATE",
                            IIf(NewTable.Count > 0 AndAlso NewTable(NewTable.Keys(0)).ContainsKey("XDATE"),
                                "XDATE",
                                ""))



            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' string literal.
            If Not (CompanyCode = "") Then
                mRecordS.Open("SELECT * FROM tbl_asset WHERE COMPANYCODE = '" & CompanyCode.Replace("'", "''") & "'",
                              DataBase,
                              ADODB.CursorTypeEnum.adOpenKeyset,
                              ADODB.LockTypeEnum.adLockOptimistic)

            Else
                mRecordS.Open("SELECT * FROM tbl_asset",
                              DataBase,
                              ADODB.CursorTypeEnum.adOpenKeyset,
                              ADODB.LockTypeEnum.adLockOptimistic)
            End If

            If mRecordS.RecordCount > 0 Then
                mRecordS.MoveFirst()
            End If

            ' Returns before the report line at the end, so nothing is changed or reported for an
            ' empty input.
            If NewTable.Count = 0 Then
                Exit Sub
            End If

            recordKey = ""

            While mRecordS.EOF = False

                ' Keys are concatenated without a separator; with a company filter, ASSET "1000"
                ' and SUBNUMBER "0" give "10000", and without one the company code is appended,
                ' for example "100001000".
                If Not (CompanyCode = "") Then
                    recordKey = mRecordS.Fields("ASSET").Value & mRecordS.Fields("SUBNUMBER").Value
                Else
                    recordKey = mRecordS.Fields("ASSET").Value & mRecordS.Fields("SUBNUMBER").Value & mRecordS.Fields("COMPANYCODE").Value
                End If


                If NewTable.ContainsKey(recordKey) Then
                    NewTableline = NewTable(recordKey)

                    ' A status of "XXX" deletes the row; MoveNext is called here and the loop
                    ' continues so the MoveNext at the bottom is not run twice.
                    If NewTableline.ContainsKey("TALLETO_STATUS") AndAlso
                        NewTableline("TALLETO_STATUS").Equals("XXX") Then
                        mRecordS.Delete(ADODB.AffectEnum.adAffectCurrent)

                        mRecordS.MoveNext()

                        NewTable.Remove(recordKey)
                        Continue While
                    End If

                    ' The stored XDATE is the reference for deciding whether the incoming row is
                    ' newer.
                    OldDate = mRecordS.Fields("XDATE").Value

                    Dim overwrite As Boolean = False

                    Try
                        ' Without a usable date, a row is only overwritten if its stored date is
                        ' before 1901, which is treated as never set; it then gets the default
                        ' Date.
                        If DateField.Equals("") OrElse NewTableline(DateField).Trim = "" Then

                            If OldDate.Year < 1901 Then
                                overwrite = True
                                xnewDate = Nothing

                            End If
                        Else

                            ' Equal dates also overwrite, so reading the same data again refreshes
                            ' the row.
                            xnewDate = ParseDate(NewTableline(DateField))
                            overwrite = Date.Compare(xnewDate, OldDate) >= 0
                        End If

                        If overwrite Then
                            ' ID is never written; NumberFields keep their raw text and other
                            ' fields are trimmed; XNOTE takes NOTE whenever the field is absent
                            ' from the new row.
                            For Each i In mRecordS.Fields
                                fieldName = i.name

                                If fieldName.Equals("XDATE") Then

                                    mRecordS.Fields("XDATE").Value = xnewDate

                                ElseIf NewTableline.ContainsKey(fieldName) And Not fieldName.Equals("ID") Then

                                    If NumberFields.Contains(fieldName) Then
                                        i.Value = NewTableline(fieldName)
                                    Else
                                        i.Value = NewTableline(fieldName).Trim()
                                    End If
                                ElseIf NewTableline.ContainsKey("NOTE") Then

                                    mRecordS.Fields("XNOTE").Value = NewTableline("NOTE").Trim()
                                End If
                            Next
                        End If
                    Catch ex As Exception

                        ' Any failure above, such as a date ParseDate cannot read, falls back to
                        ' copying all matching fields trimmed and resetting XDATE to
                        ' Date.MinValue; only if this also fails is the original error recorded.
                        Try
                            For Each i In mRecordS.Fields
                                fieldName = i.name

                                If fieldName.Equals("XDATE") Then
                                    mRecordS.Fields("XDATE").Value = Date.MinValue
                                ElseIf NewTableline.ContainsKey(fieldName) Then
                                    i.Value = NewTableline(fieldName).Trim()
                                ElseIf NewTableline.ContainsKey("NOTE") Then

                                    mRecordS.Fields("XNOTE").Value = NewTableline("NOTE").Trim()
                                End If
                            Next

                        Catch ex2 As Exception
                            ExceptionTableEntry(ExTable, ex)

                        End Try
                    End Try

                    ' Removing matched keys leaves only assets not yet in the table for the insert
                    ' loop below.
                    NewTable.Remove(recordKey)
                ElseIf IsDBNull(mRecordS.Fields("ASSET").Value) Or
                        IsDBNull(mRecordS.Fields("SUBNUMBER").Value) Or
                        IsDBNull(mRecordS.Fields("COMPANYCODE").Value) Then
                    ' Rows missing from the SAP result are kept, except rows where any key column
                    ' is null, which are deleted.
                    mRecordS.Delete(ADODB.AffectEnum.adAffectCurrent)

                End If

                mRecordS.MoveNext()
            End While

            'Add new records to the Db
            For Each Key In NewTable.Keys
                ' Whatever keys remain are new assets; rows marked "XXX" are skipped, so assets
                ' deleted in SAP are never added.
                Try
                    NewTableline = NewTable(Key)
                    If NewTableline.ContainsKey("TALLETO_STATUS") AndAlso
                        NewTableline("TALLETO_STATUS").Equals("XXX") Then
                        Continue For
                    End If

                    mRecordS.AddNew()


                    For Each i In mRecordS.Fields
                        fieldName = i.name

                        ' Values come from the dictionary except XDATE; integer columns go through
                        ' CInt, so "42" becomes 42 and non-numeric text throws into the Catch
                        ' below.
                        If NewTableline.Keys.Contains(i.Name) AndAlso
                            Not i.name.Equals("XDATE") Then
                            fieldType = i.Type

                            If fieldType = ADODB.DataTypeEnum.adBigInt OrElse
                                fieldType = ADODB.DataTypeEnum.adInteger Then

                                i.Value = CInt(NewTableline(i.Name))
                            Else

                                i.Value = NewTableline(i.Name)
                            End If

                        ElseIf i.Name.Equals("XDATE") Then


                            ' New rows get XDATE from the chosen date field, or Date.MinValue when
                            ' there is no date field or the date cannot be parsed.
                            If Not (DateField = "") Then

                                Try
                                    i.value = ParseDate(NewTableline(DateField))
                                Catch ex As Exception
                                    i.value = Date.MinValue
                                End Try
                            Else
                                i.value = Date.MinValue
                            End If
                        ElseIf i.name.Equals("XNOTE") AndAlso NewTableline.Keys.Contains("NOTE") Then
                            ' Unlike on update, the note is stored untrimmed for new rows.
                            i.Value = NewTableline("NOTE")
                        Else
                            ' Columns with no value get defaults: 0 for NumberFields, False for
                            ' INCLUDE_IN_LIST, the passed company code (which may be ""), "NEW" as
                            ' status, and "" otherwise, while ID is left for the database.
                            If NumberFields.Contains(i.name) Then
                                i.value = 0
                            ElseIf i.name.Equals("INCLUDE_IN_LIST") Then
                                i.value = False
                            ElseIf i.name.Equals("COMPANYCODE") Then
                                i.value = CompanyCode
                            ElseIf i.name.Equals("TALLETO_STATUS") Then
                                i.value = "NEW"

                            ElseIf Not i.Name.Equals("ID") Then
                                i.Value = ""

                            End If

                        End If
                    Next

                Catch ex As Exception
                    ' The half-filled row is dropped, so no later AddNew or move saves it.
                    mRecordS.CancelUpdate()
                    ExceptionTableEntry(ExTable, ex)
                End Try
            Next
            ' With optimistic locking, ADO saves an edited or added row when the cursor leaves it;
            ' MoveFirst commits the last pending row, and Update then saves the first row.
            If mRecordS.RecordCount > 0 Then
                mRecordS.MoveFirst()
                mRecordS.Update()
            End If

        Catch ex As Exception

            ExceptionTableEntry(ExTable, ex)

        End Try

        ' All exceptions collected during the update are reported together here.
        ReportExTable(ExTable)
    End Sub

#End Region

End Class
