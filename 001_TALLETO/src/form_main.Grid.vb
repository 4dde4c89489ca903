' Keeps a grid of asset rows and their equipment rows in step: equipment read from tbl_equipment
' is placed directly under its asset row, shown or hidden by expand state and filter, and asset
' statuses are derived from their equipment either in the grid or in tbl_asset. The information
' column starts with a row type (0 asset without equipment, 1 expanded asset, 2 collapsed asset, 3
' equipment), then a flag, and for equipment the padded owner key; most methods read or rewrite
' this string and rely on each equipment row following its asset row. The column lookups from
' tbl_asset_config must be built before equipment is loaded or filtered, and
' RefreshEquipmentVisibility reapplies visibility after types or flags change. Status cells are
' coloured from a table that is rebuilt from parameters when ColorsChanged is set.
Partial Public Class form_main
    Inherits System.Windows.Forms.Form

#Region "Cell Colouring"
    ''' <summary>
    ''' Builds a status-to-colour map from parameters named COLOR plus the status, each holding
    ''' "R,G,B"; for example COLOROK = "0,200,0" stores that RGB colour under OK. Parts after the
    ''' third are ignored and fewer than three skip the status. A non-numeric or out-of-range part,
    ''' or a repeated status, throws into the inner Catch and skips only that status.
    ''' </summary>
    Public Sub CreateColorTable()
        Dim newStatusColorTable As Dictionary(Of String, Color)
        newStatusColorTable = New Dictionary(Of String, Color)
        Dim newColor As Color
        Dim statuscolorvalue As String
        Dim statusColors() As String
        Try
            Dim optionCol As String
            For Each optionCol In StatusOptions

                statuscolorvalue = ReadParameter("COLOR" & optionCol)
                Try
                    If Not IsNothing(statuscolorvalue) Then
                        statusColors = Split(statuscolorvalue, ",", , CompareMethod.Binary)
                        If statusColors.Count > 2 Then
                            newColor = Color.FromArgb(CInt(statusColors(0)), CInt(statusColors(1)), CInt(statusColors(2)))
                            newStatusColorTable.Add(optionCol, newColor)
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
            ' The current table is replaced only when at least one colour was read, so missing
            ' parameters keep the previous colours instead of turning every status cell white.
            If newStatusColorTable.Count > 0 Then
                StatusColorTable = newStatusColorTable
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Fills the two lookups between grid column names (field) and tbl_equipment field names
    ''' (equipmentfield). Config rows with a null or empty equipmentfield are skipped, so those
    ''' columns stay blank on equipment rows and are ignored by equipment filtering. A repeated
    ''' field or equipmentfield makes Add throw, which leaves this sub with the lookups partly
    ''' filled.
    ''' </summary>
    Public Sub CreateEquipmentDGVHashtables()
        ' A client-side cursor makes RecordCount report the real row count, which the check below
        ' relies on.
        DataBase.CursorLocation = ADODB.CursorLocationEnum.adUseClient

        Dim reco As ADODB.Recordset
        reco = DataBase.Execute("SELECT * from tbl_asset_config")

        ' Both lookups are cleared first so that config rows removed since the last call
        ' disappear.
        Me.DGVToEquiTbl.Clear()
        Me.EquiTblToDGV.Clear()
        If reco.RecordCount > 0 Then
            reco.MoveFirst()
            Do While Not reco.EOF
                If Not IsDBNull(reco.Fields("equipmentfield").Value) Then
                    If Not IsNothing(reco.Fields("equipmentfield").Value) Then
                        If Not String.Empty.Equals(reco.Fields("equipmentfield").Value) Then
                            Me.EquiTblToDGV.Add(reco.Fields("equipmentfield").Value, reco.Fields("field").Value)
                            Me.DGVToEquiTbl.Add(reco.Fields("field").Value, reco.Fields("equipmentfield").Value)
                        End If
                    End If
                End If

                reco.MoveNext()
            Loop
        End If
    End Sub


    Public Sub UpdateAssetFromEquipment(rowNr As Integer)
        UpdateAssetFromEquipment(DataGridView1.Rows(rowNr))
    End Sub

    ''' <summary>
    ''' Recomputes an asset row's status from the equipment rows directly after it: any equipment
    ''' status other than OK or OK2 gives CHK, otherwise AOK. For example, equipment OK and OK2
    ''' gives AOK, while OK and NEW gives CHK. Called on an equipment row, it first walks up to the
    ''' asset row above and recurses on it.
    ''' </summary>
    Public Sub UpdateAssetFromEquipment(row As DataGridViewRow)
        Dim indexVar As Integer
        indexVar = row.Index
        If row.Cells(InformationColumnName).Value.startswith("3") Then
            ' AndAlso stops at index -1 before Rows(-1) is read; if no non-equipment row lies
            ' above, indexVar ends at -1 and nothing is updated.
            Do While indexVar >= 0 AndAlso DataGridView1.Rows(indexVar).Cells(InformationColumnName).Value.startswith("3")
                indexVar = indexVar - 1
            Loop

            If indexVar > -1 Then
                UpdateAssetFromEquipment(indexVar)
            End If
        Else
            Dim newStatus As String = ""
            Dim equipmentRow As DataGridViewRow
            ' Only assets with equipment (types 1 and 2) are recomputed, and assets already OK,
            ' OK2, XXX or SND keep their status.
            If New String() {"1", "2"}.Contains(row.Cells(InformationColumnName).Value.substring(0, 1)) Then
                If Not New String() {"OK", "OK2", "XXX", "SND"}.Contains(row.Cells("TALLETO_STATUS").Value) Then
                    Dim equipmentFiltered As Boolean = False
                    indexVar = indexVar + 1
                    While DataGridView1.RowCount > indexVar AndAlso DataGridView1.Rows(indexVar).Cells(InformationColumnName).Value.startswith("3")
                        equipmentRow = DataGridView1.Rows(indexVar)
                        Select Case equipmentRow.Cells("TALLETO_STATUS").Value

                            Case "OK"
                            Case "OK2"
                            Case Else  'inc. filtered equipments
                                equipmentFiltered = True
                        End Select
                        indexVar = indexVar + 1
                    End While
                    If equipmentFiltered Then
                        newStatus = "CHK"
                    Else
                        newStatus = "AOK"
                    End If
                    ' Assigned directly rather than through SetStatus, so the cell's item list is
                    ' not extended here.
                    row.Cells("TALLETO_STATUS").Value = newStatus

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies onto the asset row at rowId the status shared by all equipment rows that follow it,
    ''' and likewise the shared room; a value that differs between any two of them is left unchanged
    ''' on the asset. For rooms R1, R1, R2 the room stays, while statuses OK, OK, OK set OK through
    ''' SetStatus. rowId must not be the last grid row, since Rows(rowId + 1) is read
    ''' unconditionally.
    ''' </summary>
    Public Sub UpdateAssetFromEquis(rowId As Integer)
        Dim newStatus As String
        Dim assetRow As DataGridViewRow
        Dim newroom As String
        Dim sameRoom As Boolean
        assetRow = DataGridView1.Rows(rowId)
        sameRoom = True
        Dim statusOK As Boolean = True
        Dim firstEquipmentRow As DataGridViewRow

        firstEquipmentRow = DataGridView1.Rows(rowId + 1)
        ' If the next row is not equipment, the asset row is not touched.
        If firstEquipmentRow.Cells(InformationColumnName).Value.StartsWith("3") Then
            newStatus = firstEquipmentRow.Cells("TALLETO_STATUS").Value
            newroom = firstEquipmentRow.Cells("ROOM").Value
            Dim i As Integer
            Dim row As DataGridViewRow
            ' The count starts at 2 because the first equipment row, at rowId + 1, supplies the
            ' reference status and room.
            i = 2

            ' search for an asset that does not belong to this equipment
            While DataGridView1.RowCount <> rowId + i AndAlso DataGridView1.Rows(rowId + i).Cells(InformationColumnName).Value.Startswith("3")
                row = DataGridView1.Rows(rowId + i)
                i = i + 1
                If Not newStatus = row.Cells("TALLETO_STATUS").Value Then
                    statusOK = False
                End If
                If Not newroom = row.Cells("ROOM").Value Then
                    sameRoom = False
                End If
            End While
            If statusOK Then
                SetStatus(assetRow, newStatus)
            End If
            If sameRoom Then
                assetRow.Cells("ROOM").Value = newroom

            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the asset by its three key parts with a parameterised query and hands the recordset
    ''' to the overload. An asset that is not found leads to "0", either through an error caught
    ''' here or through the overload's EOF check.
    ''' </summary>
    Public Function UpdateAssetFromEquipmentDB(Asset As String, Subnumber As String, Companycode As String) As String
        Try
            Dim assetReco As ADODB.Recordset
            assetReco = DBexecute("SELECT * FROM tbl_asset WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {Asset, Subnumber, Companycode})
            assetReco.MoveFirst()

            Return UpdateAssetFromEquipmentDB(assetReco)
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Recomputes TALLETO_STATUS in tbl_asset from the asset's rows in tbl_equipment, using the
    ''' same rule as the grid version: CHK when any equipment status is not OK or OK2, else AOK.
    ''' Only the current record of assetReco is used. Returns "1" only when the UPDATE ran; assets
    ''' with status OK, OK2 or SND, assets without equipment rows, and errors give "0".
    ''' </summary>
    Public Function UpdateAssetFromEquipmentDB(assetReco As ADODB.Recordset) As String
        Try
            ' Assigning to the function name sets the result that is returned unless the UPDATE
            ' below runs.
            UpdateAssetFromEquipmentDB = "0"
            If Not assetReco.EOF Then
                Dim newStatus As String = ""
                If Not New String() {"OK", "OK2", "SND"}.Contains(assetReco.Fields("TALLETO_STATUS").Value) Then
                    Dim equipmentFiltered As Boolean = False
                    Dim eqreco As ADODB.Recordset
                    eqreco = DBexecute("SELECT * FROM tbl_equipment WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {assetReco.Fields("ASSET").Value, assetReco.Fields("SUBNUMBER").Value, assetReco.Fields("COMPANYCODE").Value})
                    If eqreco.RecordCount > 0 Then
                        eqreco.MoveFirst()

                        Do While Not eqreco.EOF
                            Select Case eqreco.Fields("TALLETO_STATUS").Value

                                Case "OK"
                                Case "OK2"
                                Case Else
                                    equipmentFiltered = True
                            End Select
                            eqreco.MoveNext()

                        Loop
                        If equipmentFiltered Then
                            newStatus = "CHK"
                        Else
                            newStatus = "AOK"
                        End If
                        ' The key values come from assetReco again, so the UPDATE targets the same
                        ' row that the SELECT matched.
                        DBexecute("UPDATE tbl_asset SET TALLETO_STATUS = ? WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", New Object() {newStatus, assetReco.Fields("ASSET").Value, assetReco.Fields("SUBNUMBER").Value, assetReco.Fields("COMPANYCODE").Value})
                        UpdateAssetFromEquipmentDB = "1"
                    End If
                End If
            End If
        Catch ex As Exception
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Expands (True) or collapses (False) every asset with equipment at once by rewriting the type
    ''' character and keeping the flag after it. It sets the expanded or collapsed image only when
    ''' that asset's equipment is not all filtered and equipment is shown. Expanding shows
    ''' unfiltered equipment rows when ShowEquipment is set; collapsing hides every equipment row.
    ''' Type 0 rows are untouched.
    ''' </summary>
    Public Sub expandEquipments(expanded As Boolean)
        Try
            Dim row As DataGridViewRow
            Dim rowIndex As Integer
            If expanded Then
                For rowIndex = 0 To DataGridView1.RowCount - 1
                    row = DataGridView1.Rows(rowIndex)
                    If row.Cells(InformationColumnName).Value.StartsWith("2") Then
                        row.Cells(InformationColumnName).Value = "1" & row.Cells(InformationColumnName).Value.Substring(1)
                        If InformationColumn(row, "equifiltered") = "0" And ShowEquipment Then
                            If showImage Then
                                row.Cells(ImageColumnName).Value = DGVImages(1)
                            End If
                        End If
                    ElseIf row.Cells(InformationColumnName).Value.StartsWith("3") Then
                        ' Equipment under an asset hidden by the filter already carries filtered
                        ' "1" from ApplyFilter, so it stays hidden here.
                        If ShowEquipment AndAlso InformationColumn(row, "filtered") = "0" Then
                            row.Visible = True
                        End If
                    End If
                Next
            Else
                For rowIndex = 0 To DataGridView1.RowCount - 1
                    row = DataGridView1.Rows(rowIndex)
                    If row.Cells(InformationColumnName).Value.StartsWith("1") Then
                        row.Cells(InformationColumnName).Value = "2" & row.Cells(InformationColumnName).Value.Substring(1)
                        If InformationColumn(row, "equifiltered") = "0" And ShowEquipment Then
                            If showImage Then
                                row.Cells(ImageColumnName).Value = DGVImages(2)
                            End If
                        End If
                    ElseIf row.Cells(InformationColumnName).Value.StartsWith("3") Then
                        row.Visible = False
                    End If
                Next
            End If
        Catch ex As Exception
            ReportException(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Sets each equipment row's visibility from the nearest type 1 or 2 row above it: an equipment
    ''' row is shown only when that asset is expanded, the row is not filtered and ShowEquipment is
    ''' set. For rows typed 2, 3, 3, 1, 3, the first two equipment rows are hidden and the last is
    ''' shown if unfiltered. The visibility of asset rows is not changed.
    ''' </summary>
    Public Sub RefreshEquipmentVisibility()
        ' Starts expanded, so equipment rows before any type 1 or 2 row are judged only by their
        ' own flag; type 0 rows leave the state as it was.
        Dim expanded As Boolean = True
        Dim row As DataGridViewRow

        For rowIndex As Integer = 0 To DataGridView1.RowCount - 1
            row = DataGridView1.Rows(rowIndex)
            Select Case InformationColumn(row, "type")

                Case "1"
                    expanded = True
                Case "2"
                    expanded = False
                Case "3"
                    If expanded AndAlso InformationColumn(row, "filtered") = "0" AndAlso ShowEquipment Then
                        row.Visible = True
                    Else
                        row.Visible = False
                    End If
            End Select
        Next

    End Sub
    ''' <summary>
    ''' Colours a status cell from StatusColorTable, using white for an empty or unlisted status.
    ''' </summary>
    Public Sub SetStatusColor(cell As DataGridViewCell)
        Dim newstatus As String = CStr(cell.Value)
        If ColorsChanged Then
            ' The flag is cleared before rebuilding, so the table is read from the parameters once
            ' per change rather than once per cell.
            ColorsChanged = False
            CreateColorTable()
        End If
        If newstatus IsNot Nothing AndAlso StatusColorTable.ContainsKey(newstatus) Then
            cell.Style.BackColor = StatusColorTable(newstatus)
        Else
            cell.Style.BackColor = Color.White
        End If

    End Sub

    Public Sub SetStatus(rowNr As Integer, status As String)
        SetStatus(DataGridView1.Rows(rowNr), status)
    End Sub

    Public Sub SetStatus(ByVal row As DataGridViewRow, ByVal status As String)
        ' The TALLETO_STATUS cell is passed to the combo-cell overload, so that column must hold
        ' DataGridViewComboBoxCell cells or the conversion fails.
        SetStatus(row.Cells("TALLETO_STATUS"), status)
    End Sub

    ''' <summary>
    ''' The status is added to this cell's own item list before assignment, because a combo cell
    ''' whose value is not in its list raises DataError. The replaced status is then removed from
    ''' the list if it is not one of StatusOptions, so values outside StatusOptions do not pile up
    ''' in the list.
    ''' </summary>
    Public Sub SetStatus(ByVal cell As DataGridViewComboBoxCell, ByVal status As String)
        If Not cell.Items.Contains(status) Then
            cell.Items.Add(status)
        End If
        Dim oldStatus As String = cell.Value

        cell.Value = status

        If Not StatusOptions.Contains(oldStatus) AndAlso oldStatus <> status Then
            cell.Items.Remove(oldStatus)
        End If

    End Sub

    'returns the row type (equipment (3) or asset (0,1,2))
    Public Function AssetType(ByVal rowNr As Integer) As String
        Return DataGridView1.Rows(rowNr).Cells(InformationColumnName).Value.Substring(0, 1)
    End Function

    Public Function AssetType(ByVal row As DataGridViewRow) As String
        Return row.Cells(InformationColumnName).Value.ToString.Substring(0, 1)
    End Function

    'Reads values from informatin column
    'Parameter: name should be one of these:
    'type
    'equifiltered
    'filtered
    'asset
    'subnumber
    'companycode
    Public Function InformationColumn(ByVal rowNr As Integer, Optional ByVal name As String = "") As String
        ' Any error, such as an index outside the grid, gives "".
        Try
            Return InformationColumn(DataGridView1.Rows(rowNr), name)
        Catch ex As Exception

        End Try
        Return ""
    End Function

    'Reads values from informatin column
    'Parameter: name should be one of these:
    'type
    'equifiltered
    'filtered
    'asset
    'subnumber
    'companycode
    Public Function InformationColumn(ByVal row As DataGridViewRow, Optional ByVal name As String = "") As String
        ' Decodes the information value by row type; name is case-insensitive and empty means
        ' "type". A name not valid for the row's type, an unknown type, or a null or too-short
        ' value gives "". For equipment, "30" & AssetKey("4711", "0", "1000") yields asset "4711"
        ' plus eight spaces, subnumber "0" plus three spaces and company code "1000", returned
        ' with their padding.
        Try
            Dim columnValue As String
            columnValue = CStr(row.Cells(InformationColumnName).Value)
            If name.Equals(String.Empty) Then
                name = "type"
            End If
            Dim type As String = columnValue.Substring(0, 1)

            Select Case type
                Case "0" 'Asset without equipment
                    Select Case name.ToLower
                        Case "type"
                            Return columnValue.Substring(0, 1)
                        Case Else
                            Exit Select
                    End Select
                Case "1" 'Asset with equipment, expanded
                    Select Case name.ToLower
                        Case "type"
                            Return columnValue.Substring(0, 1)
                        Case "equifiltered"
                            Return columnValue.Substring(1, 1)
                        Case Else
                            Exit Select
                    End Select
                Case "2" 'Asset with equipment, collapsed -> same like expanded
                    Select Case name.ToLower
                        Case "type"
                            Return columnValue.Substring(0, 1)
                        Case "equifiltered"
                            Return columnValue.Substring(1, 1)
                        Case Else
                            Exit Select
                    End Select
                Case "3" 'Equipment
                    Select Case name.ToLower
                        Case "type"
                            Return columnValue.Substring(0, 1)
                        Case "filtered"
                            Return columnValue.Substring(1, 1)
                        Case "asset"
                            Return columnValue.Substring(2, 12)
                        Case "subnumber"
                            Return columnValue.Substring(14, 4)
                        Case "companycode"
                            Return columnValue.Substring(18, 4)
                        Case Else
                            Exit Select
                    End Select
            End Select
        Catch ex As Exception

        End Try
        Return ""
    End Function


    Private Sub Button1_Click_2(sender As Object, e As EventArgs)
        ReadfromSAPintoTabMultiple("", False, Nothing, Nothing, Nothing)
    End Sub

#Region "Grid: equipment rows, filter, events"
    ''' <summary>
    ''' Puts the rows of tbl_equipment under their asset rows. An equipment row's SINFORMATION is "3",
    ''' its filtered flag, then asset, subnumber and company code padded to 12, 4 and 4 characters; its
    ''' asset row becomes "10" (expanded, equipment not filtered). Colours the status cells.
    ''' </summary>
    Public Sub WriteEquipmentToDGV()
        Try
            ' The lookups are rebuilt first, because the cell mapping below and later equipment
            ' filtering read DGVToEquiTbl.
            CreateEquipmentDGVHashtables()
            If StatusColorTable.Count = 0 Then CreateColorTable()
            Dim equipments As New Dictionary(Of String, List(Of DataGridViewRow))
            Dim rs As ADODB.Recordset = DBexecute("SELECT * FROM tbl_equipment ORDER BY EQUIPMENT")
            ' Nothing is read when the grid has no information column, since equipment rows could
            ' then be neither marked nor placed.
            Do While DataGridView1.Columns.Contains(InformationColumnName) AndAlso Not rs.EOF
                Dim row As New DataGridViewRow
                row.CreateCells(DataGridView1)
                For Each col As DataGridViewColumn In DataGridView1.Columns
                    Dim value As Object = Nothing
                    ' A column with no equipment field gets the same blank default as a null
                    ' value.
                    If DGVToEquiTbl.ContainsKey(col.Name) Then value = rs.Fields(DGVToEquiTbl(col.Name)).Value
                    ' Dates in year 1900 or earlier are shown as a blank; later dates use
                    ' DateFormatString.
                    If TypeOf value Is Date Then value = If(CDate(value).Year > 1900, CDate(value).ToString(DateFormatString), " ")
                    ' Null values get a default that fits the column type: DGVImages(3) for image
                    ' columns, False for checkbox columns, and a single space for all others.
                    If IsDBNull(value) OrElse IsNothing(value) Then value = If(TypeOf col Is DataGridViewImageColumn, DGVImages(3), If(TypeOf col Is DataGridViewCheckBoxColumn, CObj(False), " "))
                    row.Cells(col.Index).Value = value
                Next
                Dim key As String = AssetKey(rs.Fields("ASSET").Value, rs.Fields("SUBNUMBER").Value, rs.Fields("COMPANYCODE").Value)
                ' "3" marks the row as equipment and "0" starts it unfiltered; ApplyFilter
                ' rewrites that flag later.
                row.Cells(DataGridView1.Columns(InformationColumnName).Index).Value = "30" & key
                ' Rows are grouped by owner key in EQUIPMENT order, and PlaceEquipmentRows keeps
                ' that order under each asset.
                If Not equipments.ContainsKey(key) Then equipments.Add(key, New List(Of DataGridViewRow))
                equipments(key).Add(row)
                rs.MoveNext()
            Loop
            PlaceEquipmentRows(equipments)
            ' Colouring runs over every row, assets included, once all rows are back in the grid.
            For Each row As DataGridViewRow In DataGridView1.Rows
                SetStatusColor(row.Cells("TALLETO_STATUS"))
            Next
        Catch ex As Exception
            ReportException(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the 20-character owner key by trimming each part and padding it to 12, 4 and 4
    ''' characters; ("4711", 0, "1000") gives "4711" plus eight spaces, "0" plus three, then "1000".
    ''' Null or DBNull parts become spaces. A part longer than its width is not cut, so the key
    ''' grows and the fixed offsets in InformationColumn no longer line up.
    ''' </summary>
    Private Function AssetKey(asset As Object, subnumber As Object, companycode As Object) As String
        Return Convert.ToString(asset).Trim.PadRight(12) & Convert.ToString(subnumber).Trim.PadRight(4) & Convert.ToString(companycode).Trim.PadRight(4)
    End Function

    ''' <summary>
    ''' Rebuilds the row order: every asset row in its current order, each followed by its equipment
    ''' rows from equipments (keyed by AssetKey). Equipment without an asset row is left out.
    ''' </summary>
    Private Sub PlaceEquipmentRows(equipments As Dictionary(Of String, List(Of DataGridViewRow)))
        ' The new order is collected in a list first, because Rows.Clear below empties the
        ' collection being read.
        Dim ordered As New List(Of DataGridViewRow)
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' Existing equipment rows are dropped here; only the rows supplied in equipments are
            ' put back.
            If AssetType(row) = "3" Then Continue For
            ordered.Add(row)
            Dim key As String = AssetKey(row.Cells("ASSET").Value, row.Cells("SUBNUMBER").Value, row.Cells("COMPANYCODE").Value)
            If equipments.ContainsKey(key) Then
                ' An asset that gains equipment switches from type 0 to expanded with equifiltered
                ' "0". Types 1 and 2 keep their state, and an asset without equipment keeps its
                ' type.
                If AssetType(row) = "0" Then SetOwnerState(row, "1", "0")
                ordered.AddRange(equipments(key))
                ' Removing the key gives each group only to the first asset row with that key, so
                ' a repeated key does not add the same row objects twice.
                equipments.Remove(key)
            End If
        Next
        DataGridView1.Rows.Clear()
        DataGridView1.Rows.AddRange(ordered.ToArray)
    End Sub

    ''' <summary>
    ''' Sets an asset row with equipment to type "1" (expanded) or "2" (collapsed) and equifiltered
    ''' "0" or "1", with the matching image; the grey one when no equipment can be shown.
    ''' </summary>
    Private Sub SetOwnerState(row As DataGridViewRow, type As String, equifiltered As String)
        row.Cells(InformationColumnName).Value = type & equifiltered
        ' DGVImages(1) and DGVImages(2) are the expanded and collapsed images chosen by type;
        ' DGVImages(4) is used when the equipment is all filtered or ShowEquipment is off. Without
        ' showImage, only the information value changes.
        If showImage Then row.Cells(ImageColumnName).Value = If(equifiltered = "0" AndAlso ShowEquipment, DGVImages(CInt(type)), DGVImages(4))
    End Sub

    ''' <summary>
    ''' Hides the asset rows that fail the filter. An equipment row gets the filtered flag when it or
    ''' its asset fails; criteria on columns that tbl_asset_config maps to no equipment field are
    ''' left to the asset. An asset whose equipment rows all fail gets equifiltered "1".
    ''' </summary>
    Public Sub ApplyFilter(ByVal filter As FilterOptions)
        currentFilter = filter
        ' The counters feed the labels at the end; equipmentsShown counts only while equipment is
        ' shown at all.
        assetsShown = 0 : assetsTotal = 0 : equipmentsShown = 0 : equipmentsTotal = 0
        ' owner is the most recent asset row, which works only because each equipment row follows
        ' its own asset.
        Dim owner As DataGridViewRow = Nothing
        Dim ownerShown As Boolean = False
        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim info As String = CStr(row.Cells(InformationColumnName).Value)
            If info.StartsWith("3") Then
                ' An equipment row under a hidden asset is always flagged filtered, whatever its
                ' own values. Before any asset row ownerShown is False, so owner is never Nothing
                ' when it is used.
                Dim shown As Boolean = ownerShown AndAlso RowPassesFilter(row, filter, True)
                ' Only the flag character changes; the owner key after it is kept.
                row.Cells(InformationColumnName).Value = "3" & If(shown, "0", "1") & info.Substring(2)
                equipmentsTotal += 1
                If shown Then
                    ' A single passing equipment row clears the asset's equifiltered flag, which
                    ' was set to "1" when the asset row was reached.
                    SetOwnerState(owner, InformationColumn(owner, "type"), "0")
                    If ShowEquipment Then equipmentsShown += 1
                End If
            Else
                ownerShown = RowPassesFilter(row, filter, False)
                row.Visible = ownerShown
                ' Each asset with equipment is first marked as all-filtered, and its passing
                ' equipment rows below clear the mark; type 0 rows keep their value. An asset
                ' whose two equipment rows both fail ends as "11" or "21" with DGVImages(4).
                If Not info.StartsWith("0") Then SetOwnerState(row, info.Substring(0, 1), "1")
                owner = row
                assetsTotal += 1
                If ownerShown Then assetsShown += 1
            End If
        Next
        ' Equipment visibility then follows the new flags and the expand state.
        RefreshEquipmentVisibility()
        NbrListVisible = assetsShown
        LabelAssetsShown.Text = assetsShown & "/" & assetsTotal & " Anlagen"
        LabelEquipmentsShown.Text = equipmentsShown & "/" & equipmentsTotal & " Equipments angezeigt"
    End Sub

    ''' <summary>
    ''' Blank values match the empty string of the filter lists; a blank or unreadable date counts as
    ''' Date.MinValue. "vor" and "nach" exclude the day itself.
    ''' </summary>
    Private Function RowPassesFilter(row As DataGridViewRow, filter As FilterOptions, equipment As Boolean) As Boolean
        ' Every active list criterion must match; for equipment rows each of the five columns is
        ' checked only if it is mapped.
        If Not (PassesList(row, "TALLETO_STATUS", filter.filterStatus, filter.status, equipment) AndAlso PassesList(row, "ASSETCLASS", filter.filterClass, filter.class_, equipment) AndAlso
                PassesList(row, "ROOM", filter.filterRoom, filter.room, equipment) AndAlso PassesList(row, "COSTCENTER", filter.filterCostcenter, filter.costcenter, equipment) AndAlso
                PassesList(row, "INVENTORY_RUN_ID", filter.filterInventoryId, filter.inventoryId, equipment)) Then Return False
        ' Equipment rows skip the date criteria when XDATE has no equipment field.
        If equipment AndAlso Not DGVToEquiTbl.ContainsKey("XDATE") Then Return True
        Dim rowDate As Date = ParseDate(CellText(row, "XDATE"))
        ' With a before-filter on day D, a row dated the day before D passes and a row dated D
        ' fails; the after-filter is the mirror case. A blank date passes any before-filter and
        ' fails any after-filter.
        Return Not (filter.filterDateBefore AndAlso rowDate >= filter.dateBefore.Date) AndAlso Not (filter.filterDateAfter AndAlso rowDate <= filter.dateAfter.Date)
    End Function

    Private Function PassesList(row As DataGridViewRow, column As String, active As Boolean, values As List(Of String), equipment As Boolean) As Boolean
        ' An inactive criterion or a missing list lets every row pass, as does an equipment row
        ' for a column with no equipment field.
        If Not active OrElse IsNothing(values) OrElse (equipment AndAlso Not DGVToEquiTbl.ContainsKey(column)) Then Return True
        ' Matching is exact and case-sensitive on the trimmed text, so a cell " R101 " matches the
        ' list entry "R101" but not "r101".
        Return values.Contains(CellText(row, column))
    End Function

    Private Function CellText(row As DataGridViewRow, column As String) As String
        ' A column missing from the grid reads as "", so a filter on it passes only if its list
        ' contains "".
        If Not DataGridView1.Columns.Contains(column) Then Return ""
        Return Convert.ToString(row.Cells(column).Value).Trim
    End Function

    ''' <summary>
    ''' The image column opens or closes an asset's equipment rows; a checkbox click is committed at
    ''' once instead of when the cell is left.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' Header clicks arrive with index -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Dim row As DataGridViewRow = DataGridView1.Rows(e.RowIndex)
        If TypeOf DataGridView1.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then
            ' Committing at once makes the checkbox value current for DeleteRows without leaving
            ' the cell.
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        ElseIf DataGridView1.Columns(e.ColumnIndex).Name = ImageColumnName AndAlso (AssetType(row) = "1" OrElse AssetType(row) = "2") Then
            ' Toggles between types 1 and 2 while keeping equifiltered, then reapplies visibility;
            ' type 0 and equipment rows ignore the click.
            SetOwnerState(row, If(AssetType(row) = "1", "2", "1"), InformationColumn(row, "equifiltered"))
            RefreshEquipmentVisibility()
        End If
    End Sub

    ''' <summary>
    ''' A value missing from a combo cell's list (e.g. a status not in StatusOptions) is added to that
    ''' cell's list, as SetStatus does, instead of stopping the grid.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Suppresses the grid's default exception for every data error, including errors that do
        ' not come from combo cells.
        e.ThrowException = False
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
        Dim cell As DataGridViewComboBoxCell = TryCast(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)
        ' Adding the value to the cell's list lets the next formatting of that cell succeed.
        If cell IsNot Nothing AndAlso cell.Value IsNot Nothing AndAlso Not cell.Items.Contains(cell.Value) Then cell.Items.Add(cell.Value)
    End Sub

    ''' <summary>
    ''' After a sort, each asset's equipment rows are moved back under it.
    ''' </summary>
    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        ' Equipment rows are regrouped by their stored owner key (the information value after the
        ' type and flag characters), which equals AssetKey of their asset row.
        Dim equipments As New Dictionary(Of String, List(Of DataGridViewRow))
        For Each row As DataGridViewRow In DataGridView1.Rows
            If AssetType(row) <> "3" Then Continue For
            Dim key As String = CStr(row.Cells(InformationColumnName).Value).Substring(2)
            If Not equipments.ContainsKey(key) Then equipments.Add(key, New List(Of DataGridViewRow))
            equipments(key).Add(row)
        Next
        ' Asset rows keep the sorted order, and equipment rows follow their asset in the order
        ' they had after the sort.
        PlaceEquipmentRows(equipments)
    End Sub

    ''' <summary>
    ''' Marks the visible asset rows whose INCLUDE_IN_LIST is set ("X", as SAP sends it) in tbl_asset;
    ''' the grid need not show that column.
    ''' </summary>
    Private Sub btnInvKz_Click(sender As Object, e As EventArgs) Handles btnInvKz.Click
        Dim ids As New List(Of String)
        ' The single argument "X" fills the one query parameter.
        Dim rs As ADODB.Recordset = DBexecute("SELECT ID FROM tbl_asset WHERE INCLUDE_IN_LIST = ?", "X")
        Do While Not rs.EOF
            ids.Add(Convert.ToString(rs.Fields("ID").Value))
            rs.MoveNext()
        Loop
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' IDs are compared as trimmed text. Matching rows are only checked, never unchecked,
            ' and hidden or equipment rows are left alone.
            If row.Visible AndAlso AssetType(row) <> "3" AndAlso ids.Contains(CellText(row, "ID")) Then row.Cells(CheckBoxColumnName).Value = True
        Next
    End Sub

    Private Sub SelektierteSätzeLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelektierteSätzeLöschenToolStripMenuItem.Click
        DeleteRows(True)
    End Sub

    Private Sub NichtselektierteLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NichtselektierteLöschenToolStripMenuItem.Click
        DeleteRows(False)
    End Sub

    ''' <summary>
    ''' Sets status XXX on the visible rows whose mark equals marked, and on the equipment rows of such
    ''' an asset, then saves: the save deletes XXX rows and reloads the grid.
    ''' </summary>
    Private Sub DeleteRows(marked As Boolean)
        ' assetDeleted carries a marked asset over to its equipment rows and resets at the next
        ' asset row.
        Dim assetDeleted As Boolean = False
        For Each row As DataGridViewRow In DataGridView1.Rows
            If AssetType(row) <> "3" Then assetDeleted = False
            ' An equipment row under a marked asset gets XXX even when it is hidden or unchecked.
            ' Any other row must be visible and have a checkbox equal to marked, with an empty
            ' checkbox read as False. With marked False, every visible unchecked asset and all its
            ' equipment are marked.
            If assetDeleted OrElse (row.Visible AndAlso CBool(row.Cells(CheckBoxColumnName).Value) = marked) Then
                SetStatus(row, "XXX")
                assetDeleted = assetDeleted OrElse AssetType(row) <> "3"
            End If
        Next
        btnSave_Click(Me, EventArgs.Empty)
    End Sub

    Private Sub AlleSätzeDirektLöschenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlleSätzeDirektLöschenToolStripMenuItem.Click
        ' Only an explicit Yes continues; both tables are emptied without a condition, and the
        ' grid is reloaded from the empty database.
        If MsgBox("Alle Anlagen und Equipments löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
        DBexecute("DELETE FROM tbl_asset")
        DBexecute("DELETE FROM tbl_equipment")
        ClearandReadFromDB()
    End Sub

    ''' <summary>
    ''' Writes the shown columns (images left out) of the visible rows as CSV with ';' and a header
    ''' row, UTF-8 with BOM so that Excel reads umlauts.
    ''' </summary>
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        Using dialog As New SaveFileDialog With {.Filter = "CSV (Excel)|*.csv", .DefaultExt = "csv"}
            If dialog.ShowDialog() <> DialogResult.OK Then Exit Sub
            ' Columns are exported in on-screen order, not in collection order.
            Dim columns = DataGridView1.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible AndAlso Not TypeOf c Is DataGridViewImageColumn).OrderBy(Function(c) c.DisplayIndex).ToList
            Dim lines As New List(Of String) From {String.Join(";", columns.Select(Function(c) CsvField(c.HeaderText)))}
            For Each row As DataGridViewRow In DataGridView1.Rows
                ' Values are trimmed, so the single-space placeholders of blank cells are exported
                ' as empty fields.
                If row.Visible Then lines.Add(String.Join(";", columns.Select(Function(c) CsvField(Convert.ToString(row.Cells(c.Index).Value).Trim))))
            Next
            System.IO.File.WriteAllLines(dialog.FileName, lines, System.Text.Encoding.UTF8)
        End Using
    End Sub

    Private Function CsvField(text As String) As String
        ' Only fields that contain the separator, a quote or a line break are quoted, with inner
        ' quotes doubled: the text a"b becomes "a""b".
        If text.IndexOfAny({";"c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return text
        Return """" & text.Replace("""", """""") & """"
    End Function
#End Region

End Class
