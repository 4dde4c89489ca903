' Dialog for creating or editing an inventory run. Two grids show the assets that belong to the
' run and those that do not, and moving rows between them records pending changes in AddList and
' RemoveList. The ShowDialog overload chosen sets the mode: an existing run ID loads its data
' through UpdateData, and a set of asset IDs starts an unsaved new run through NewData. A list of
' asset keys first inserts a blank run and its asset links, then edits that run by ID. Grid moves
' are written only in btnOK_Click, and Cancel sets a flag that makes the overloads skip their
' final name and comment update.
Imports System.ComponentModel
Imports ADODB

Public Class FormInventoryRunAlter

    ''' <summary>
    ''' Natural key of a tbl_asset row (asset, sub number, company code), turned into a numeric ID
    ''' by GetAssetID.
    ''' </summary>
    Public Structure AssetStruct
        Dim Asset As String
        Dim SubNumber As String
        Dim CompanyCode As String

        Public Sub New(ByVal pAsset As String, ByVal pSubNumber As String, ByVal pCompanyCode As String)
            Asset = pAsset
            SubNumber = pSubNumber
            CompanyCode = pCompanyCode
        End Sub
    End Structure

    ''' <summary>
    ''' ID of the run being edited. It stays -1 for a new run until btnOK_Click inserts the run row
    ''' and stores the identity here.
    ''' </summary>
    Private _id As Integer = -1

    ''' <summary>
    ''' Pending changes measured against the stored run links. An ID sits in at most one of these
    ''' two sets, because btnInsert and btnDelete cancel an opposite entry instead of adding a
    ''' second one.
    ''' </summary>
    Private RemoveList As New HashSet(Of Integer)
    Private AddList As New HashSet(Of Integer)
    ''' <summary>
    ''' Scanner IDs for a run that does not exist yet. They are handed to the scanners dialog and
    ''' inserted in btnOK_Click once the run has an ID.
    ''' </summary>
    Private NewRunScannerList As New HashSet(Of Integer)

    Private NewRun As Boolean = False
    Private cancelled As Boolean = False
    ''' <summary>
    ''' Edits an existing run. It returns False without showing the form if the run cannot be
    ''' loaded. After the form closes, the name and comment are written back unless Cancel was
    ''' pressed.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal pID As Integer) As Boolean
        _id = pID

        If UpdateData() = False Then
            Return False
        End If

        ' Starting with empty sets means only the moves made in this session are applied by
        ' btnOK_Click.
        RemoveList = New HashSet(Of Integer)
        AddList = New HashSet(Of Integer)

        Dim tmp As Boolean = MyBase.ShowDialog

        If cancelled = False Then
            DBexecute("UPDATE inventory_run SET inventory_run_name = ?, comment = ? WHERE id = ?", {TextBoxName.Text, TextBoxComment.Text, pID})
        End If

        Return tmp

    End Function

    ''' <summary>
    ''' Starts a new run with pAssigned as the initially assigned assets. The caller's set object
    ''' becomes AddList, so later grid moves change it in place, and on OK every ID left in it is
    ''' linked to the run.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal pAssigned As HashSet(Of Integer))
        NewRun = True
        AddList = pAssigned
        NewData()

        RemoveList = New HashSet(Of Integer)

        ' Default name is the date without zero padding, e.g. 2024-3-5. The user name is the
        ' default comment.
        TextBoxName.Text = Now.Year & "-" & Now.Month & "-" & Now.Day
        TextBoxComment.Text = Environment.UserName

        Dim tmp As Object = MyBase.ShowDialog

        If cancelled = False Then
            DBexecute("UPDATE inventory_run SET inventory_run_name = ?, comment = ? WHERE id = ?", {TextBoxName.Text, TextBoxComment.Text, _id})
        End If

        Return tmp

    End Function

    ''' <summary>
    ''' Inserts an empty run row at once, links each asset key to it, and then opens the normal edit
    ''' dialog for the new ID. These rows stay in the database even if the dialog is cancelled.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal pAssigned As List(Of AssetStruct))
        Dim newID As Integer

        Dim tmpRecordset1 As Recordset
        Dim tmpRecordset2 As Recordset

        Dim tmpSQL As String

        ' The boolean literal for finished differs by database engine, so the statement is picked
        ' by DataBaseIsMSSQL.
        If DataBaseIsMSSQL() = True Then
            tmpSQL = "INSERT INTO inventory_run (inventory_run_name,comment,finished) VALUES ('','',0);"
        Else
            tmpSQL = "INSERT INTO inventory_run (inventory_run_name,comment,finished) VALUES ('','',false);"
        End If

        tmpRecordset1 = DataBase.Execute(tmpSQL)
        ' @@IDENTITY returns the last identity created on this connection, which is the run row
        ' just inserted.
        tmpRecordset2 = DataBase.Execute("SELECT @@IDENTITY AS newID")
        tmpRecordset2.MoveFirst()
        newID = tmpRecordset2.Fields("newID").Value

        For i As Integer = 0 To (pAssigned.Count - 1)
            tmpSQL = "INSERT INTO inventory_run_assets (inventory_run_id, asset_id) VALUES (?,?)"
            ' A key with no matching asset resolves to 0 through GetAssetID, and is inserted as
            ' asset ID 0.
            DBexecute(tmpSQL, {newID, GetAssetID(pAssigned(i))})
        Next

        Return Me.ShowDialog(newID)

    End Function

    Public Function GetAssetID(ByVal pAssetStruct As AssetStruct) As Integer
        Return GetAssetID(pAssetStruct.Asset, pAssetStruct.SubNumber, pAssetStruct.CompanyCode)
    End Function

    ''' <summary>
    ''' Returns the ID of the first row matching all three key parts, or 0 when none match.
    ''' </summary>
    Public Function GetAssetID(ByVal pAsset As String, ByVal pSubNumber As String, ByVal pCompanyCode As String) As Integer
        Dim assetID As Integer = 0
        ' A client-side cursor is needed so that RecordCount holds a real count for the check
        ' below.
        DataBase.CursorLocation = CursorLocationEnum.adUseClientBatch
        Dim tmpRecordset As Recordset = DBexecute("SELECT ID FROM tbl_asset WHERE ASSET= ? AND SUBNUMBER= ? AND COMPANYCODE = ?;", {pAsset, pSubNumber, pCompanyCode})
        If tmpRecordset.RecordCount > 0 Then
            tmpRecordset.MoveFirst()
            Return tmpRecordset.Fields("ID").Value
        Else
            Return assetID
        End If
    End Function

    ''' <summary>
    ''' Copies a recordset into a DataTable with one string-typed column per field name. Only the
    ''' first field called ID gets a column, since a table cannot hold two columns with the same
    ''' name. Rows are then filled by column name from the current record, so the recordset must
    ''' support RecordCount and MoveFirst.
    ''' </summary>
    Public Function RecordsetToDatatable(ByVal pRecordset As Recordset) As DataTable
        Dim tmpDataTable As New DataTable
        Dim tmpCheckID As Integer = 0
        For j As Integer = 0 To pRecordset.Fields.Count - 1
            Dim tmpColNam As String = pRecordset.Fields(j).Name
            If tmpColNam = "ID" And tmpCheckID = 0 Then
                tmpCheckID += 1
                tmpDataTable.Columns.Add(tmpColNam)
            End If
            If tmpColNam <> "ID" Then
                tmpDataTable.Columns.Add(tmpColNam)
            End If
        Next
        If pRecordset.RecordCount > 0 Then
            pRecordset.MoveFirst()
            For i As Integer = 0 To pRecordset.RecordCount - 1
                Dim tmpDataRow As DataRow = tmpDataTable.NewRow
                For Each dc As DataColumn In tmpDataTable.Columns
                    Dim tmpField As String = dc.ColumnName
                    tmpDataRow(tmpField) = pRecordset.Fields(tmpField).Value
                Next
                tmpDataTable.Rows.Add(tmpDataRow)
                pRecordset.MoveNext()
            Next
        End If
        Return tmpDataTable
    End Function

    ''' <summary>
    ''' Fills both grids for a new run. AddList rows go to the assigned grid and all other assets go
    ''' to the unassigned grid.
    ''' </summary>
    Private Function NewData() As Boolean
        Dim tmpRecordset As Recordset
        Dim tmpRecordset1 As Recordset

        DataBase.CursorLocation = CursorLocationEnum.adUseClientBatch

        DataGridViewUnAssignedAssets.DataSource = Nothing
        DataGridViewAssignedAssets.DataSource = Nothing

        DataGridViewUnAssignedAssets.Rows.Clear()
        DataGridViewAssignedAssets.Rows.Clear()

        DataGridViewUnAssignedAssets.Columns.Clear()
        DataGridViewAssignedAssets.Columns.Clear()

        ' Builds an IN list from AddList. For {4,7} the string is "(4,7," and becomes "(4,7)"
        ' after the last comma is replaced. An empty set would give ")", so both queries below use
        ' the list only when AddList is not empty.
        Dim st As String = "("
        For Each i As Integer In AddList
            st &= i.ToString & ","
        Next
        st = st.Remove(st.Length - 1) & ")"

        Dim rec As New List(Of Object)

        If AddList.Count > 0 Then
            tmpRecordset = DBexecute("SELECT * FROM tbl_asset WHERE ID IN " & st)
        Else
            ' A condition that is never true returns the asset columns with no rows, so the
            ' assigned grid still gets its column layout.
            tmpRecordset = DBexecute("SELECT * FROM tbl_asset WHERE 1 = 0")
        End If

        Dataset.FillDataGridViewWithRecordset(DataGridViewAssignedAssets, tmpRecordset, True, False)

        If AddList.Count > 0 Then
            tmpRecordset1 = DBexecute("SELECT * FROM tbl_asset WHERE ID NOT IN " & st)
        Else
            tmpRecordset1 = DBexecute("SELECT * FROM tbl_asset")
        End If

        Dataset.FillDataGridViewWithRecordset(DataGridViewUnAssignedAssets, tmpRecordset1, True, False)

        Return True
    End Function

    ''' <summary>
    ''' Reloads the name, comment and both grids for the run in _id. It does nothing and returns
    ''' True when _id is -1. It returns False after a message when the run row is not found exactly
    ''' once.
    ''' </summary>
    Private Function UpdateData() As Boolean
        DataBase.CursorLocation = CursorLocationEnum.adUseClientBatch

        If _id > -1 Then
            Dim tmpRecordset As Recordset
            Dim tmpRecordset1 As Recordset

            DataGridViewUnAssignedAssets.DataSource = Nothing
            DataGridViewAssignedAssets.DataSource = Nothing

            DataGridViewUnAssignedAssets.Rows.Clear()
            DataGridViewAssignedAssets.Rows.Clear()

            DataGridViewUnAssignedAssets.Columns.Clear()
            DataGridViewAssignedAssets.Columns.Clear()

            tmpRecordset = DBexecute("SELECT inventory_run_name, comment, finished FROM inventory_run WHERE ID = ?", {_id})

            If tmpRecordset.RecordCount = 1 Then
                tmpRecordset.MoveFirst()

                TextBoxName.Text = tmpRecordset.Fields("inventory_run_name").Value
                TextBoxComment.Text = tmpRecordset.Fields("comment").Value

                Dim rec As New List(Of Object)
                ' Only assets linked to this run are returned, because the WHERE clause on
                ' b.inventory_run_id drops unmatched join rows.
                tmpRecordset = DBexecute("SELECT a.* FROM tbl_asset a LEFT JOIN inventory_run_assets b ON a.ID = b.asset_id WHERE b.inventory_run_id = ?", {_id})
                If tmpRecordset.RecordCount > 0 Then
                    tmpRecordset.MoveFirst()
                    Do While tmpRecordset.EOF = False
                        Try
                            ' Rows whose ID cannot be converted to an integer are skipped.
                            rec.Add(CInt(tmpRecordset.Fields("ID").Value))
                        Catch ex As Exception

                        End Try

                        tmpRecordset.MoveNext()
                    Loop
                End If

                Dataset.FillDataGridViewWithRecordset(DataGridViewAssignedAssets, tmpRecordset, True, False)

                ' One NOT ID = ? term is added per assigned ID, each with its own parameter. For
                ' IDs {3,5} the query is "... WHERE (NOT ID = ?) AND (NOT ID = ?)". With no
                ' assigned IDs it selects every asset.
                Dim nst As String = "SELECT * FROM tbl_asset"
                For i As Integer = 0 To rec.Count - 1
                    If i = 0 Then
                        nst &= " WHERE"
                    Else
                        nst &= " AND"
                    End If
                    nst &= " (NOT ID = ?)"
                Next
                tmpRecordset1 = DBexecute(nst, rec.ToArray)

                Dataset.FillDataGridViewWithRecordset(DataGridViewUnAssignedAssets, tmpRecordset1, True, False)
            Else
                MsgBox("An error occurred.")
                Return False
            End If

        End If

        Return True
    End Function

    Private Sub FormInventoryRunAlter_Load(sender As Object, e As System.EventArgs)
        ' These defaults match the ones set by the new-run ShowDialog overload and fill only empty
        ' boxes.
        If TextBoxName.Text = "" Then
            TextBoxName.Text = Now.Year & "-" & Now.Month & "-" & Now.Day
        End If
        If TextBoxComment.Text = "" Then
            TextBoxComment.Text = Environment.UserName
        End If
    End Sub

    Private Sub DataGridView1_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Moves the selected assigned rows to the unassigned grid. An ID that was only pending
    ''' addition is dropped from AddList. Otherwise it is marked in RemoveList for deletion on OK.
    ''' </summary>
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Dim sort As SortOrder = DataGridViewUnAssignedAssets.SortOrder
        Dim sortColumn As DataGridViewColumn = DataGridViewUnAssignedAssets.SortedColumn

        ' The selection count is read once at the start. Each pass takes SelectedRows(0), because
        ' removing that row drops it from the selection and the next selected row moves to index
        ' 0.
        For i As Integer = 0 To DataGridViewAssignedAssets.SelectedRows.Count - 1

            Dim ID As Integer = DataGridViewAssignedAssets.SelectedRows(0).Cells("ID").Value

            If AddList.Contains(ID) Then
                AddList.Remove(ID)
            Else
                RemoveList.Add(ID)
            End If

            Dim tmpDataGridViewRowForAdd As DataGridViewRow = DataGridViewAssignedAssets.SelectedRows(0)
            Dim newRow As New DataGridViewRow
            ' Cells are copied by position, so both grids must have the same column order.
            newRow.CreateCells(DataGridViewUnAssignedAssets)
            For t As Integer = 0 To DataGridViewAssignedAssets.ColumnCount - 1
                newRow.Cells(t).Value = tmpDataGridViewRowForAdd.Cells(t).Value
            Next
            DataGridViewUnAssignedAssets.Rows.Add(newRow)

            DataGridViewAssignedAssets.Rows.Remove(DataGridViewAssignedAssets.SelectedRows(0))
        Next

        If IsNothing(sortColumn) = False Then
            If sort <> SortOrder.None Then
                ' Reapplies the sort the grid had before rows were appended. SortOrder Ascending
                ' (1) and Descending (2) minus one give ListSortDirection Ascending (0) and
                ' Descending (1).
                DataGridViewUnAssignedAssets.Sort(sortColumn, CType(sort - 1, ListSortDirection))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of btnDelete_Click that moves selected unassigned rows into the assigned grid. An ID
    ''' pending removal is dropped from RemoveList, and any other ID is added to AddList.
    ''' </summary>
    Private Sub btnInsert_Click(sender As System.Object, e As System.EventArgs) Handles btnInsert.Click
        Dim sort As SortOrder = DataGridViewAssignedAssets.SortOrder
        Dim sortColumn As DataGridViewColumn = DataGridViewAssignedAssets.SortedColumn

        For i As Integer = 0 To DataGridViewUnAssignedAssets.SelectedRows.Count - 1

            Dim ID As Integer = DataGridViewUnAssignedAssets.SelectedRows(0).Cells("ID").Value

            If RemoveList.Contains(ID) Then
                RemoveList.Remove(ID)
            Else
                AddList.Add(ID)
            End If

            Dim tmpDataGridViewRowForAdd As DataGridViewRow = DataGridViewUnAssignedAssets.SelectedRows(0)
            Dim newRow As New DataGridViewRow
            newRow.CreateCells(DataGridViewAssignedAssets)
            For t As Integer = 0 To DataGridViewUnAssignedAssets.ColumnCount - 1
                newRow.Cells(t).Value = tmpDataGridViewRowForAdd.Cells(t).Value
            Next
            DataGridViewAssignedAssets.Rows.Add(newRow)

            DataGridViewUnAssignedAssets.Rows.Remove(DataGridViewUnAssignedAssets.SelectedRows(0))
        Next

        If IsNothing(sortColumn) = False Then
            If sort <> SortOrder.None Then
                DataGridViewAssignedAssets.Sort(sortColumn, CType(sort - 1, ListSortDirection))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the width between the grids, leaving space for the buttons between them. For a form
    ''' 875 wide: (875-24-51)/2 = 400, so the left grid is 400 wide, the buttons sit 12 to its
    ''' right, and the right grid starts 51 to its right and is 390 wide.
    ''' </summary>
    Private Sub FormInventoryRunAlter_Resize(sender As Object, e As System.EventArgs)
        Dim tmpWidth As Integer = CInt((Size.Width - 24 - 51) / 2)
        DataGridViewUnAssignedAssets.Width = tmpWidth

        btnDelete.Location = New Point(DataGridViewUnAssignedAssets.Location.X + DataGridViewUnAssignedAssets.Size.Width + 12, btnDelete.Location.Y)
        btnInsert.Location = New Point(DataGridViewUnAssignedAssets.Location.X + DataGridViewUnAssignedAssets.Size.Width + 12, btnInsert.Location.Y)
        DataGridViewAssignedAssets.Location = New Point(DataGridViewUnAssignedAssets.Location.X + DataGridViewUnAssignedAssets.Size.Width + 51, DataGridViewAssignedAssets.Location.Y)

        DataGridViewAssignedAssets.Width = tmpWidth - 10

        Label1.Location = New Point(DataGridViewUnAssignedAssets.Location.X, Label1.Location.Y)
        Label2.Location = New Point(DataGridViewAssignedAssets.Location.X, Label2.Location.Y)
    End Sub

    Private Sub btnShowAssignedScanners_Click(sender As System.Object, e As System.EventArgs) Handles btnShowAssignedScanners.Click
        Dim tmpFormInventoryRunAssignedScanners As New FormInventoryRunAssignedScanners

        ' A new run has no ID yet, so the dialog gets the in-memory scanner set instead of a run
        ' ID.
        If NewRun = True Then
            tmpFormInventoryRunAssignedScanners.ShowDialog(NewRunScannerList)
        Else
            tmpFormInventoryRunAssignedScanners.ShowDialog(_id)
        End If
    End Sub

    ''' <summary>
    ''' Saves everything and closes. A new run is first inserted to get its ID, then its scanners
    ''' are linked. Next the link table is updated from RemoveList and AddList, the run ID is copied
    ''' into tbl_asset, and the name and comment are saved.
    ''' </summary>
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Dim tmpRecordset1 As Recordset
        Dim tmpRecordset2 As Recordset

        If NewRun = True Then
            Dim tmpSQL As String

            If DataBaseIsMSSQL() = True Then
                tmpSQL = "INSERT INTO inventory_run (inventory_run_name,comment,finished) VALUES ('','',0);"
            Else
                tmpSQL = "INSERT INTO inventory_run (inventory_run_name,comment,finished) VALUES ('','',false);"
            End If

            tmpRecordset1 = DataBase.Execute(tmpSQL)
            tmpRecordset2 = DataBase.Execute("SELECT @@IDENTITY AS newID")
            tmpRecordset2.MoveFirst()
            _id = tmpRecordset2.Fields("newID").Value

            For Each scannerID As Integer In NewRunScannerList
                DBexecute("INSERT INTO inventory_run_assignment (inventory_run_id,scanner_id) VALUES (?,?)", {_id, scannerID})
            Next
        End If

        For Each aID As Integer In RemoveList
            DBexecute("DELETE FROM inventory_run_assets WHERE inventory_run_id = ? AND asset_id = ?;", {_id, aID})
        Next

        For Each aID As Integer In AddList
            DBexecute("INSERT INTO inventory_run_assets (inventory_run_id, asset_id) VALUES (?,?);", {_id, aID})
        Next

        Dim addedIdsFilter As String
        Dim removedIdsFilter As String
        addedIdsFilter = ""
        removedIdsFilter = ""

        ' For AddList {4,7} the filter grows to " WHERE [ID] IN (4, 7, ", the Substring drops the
        ' trailing ", ", and ")" closes it.
        If AddList.Count > 0 Then
            addedIdsFilter = " WHERE [ID] IN ("

            For Each addListID As Integer In AddList
                addedIdsFilter += addListID.ToString & ", "
            Next

            addedIdsFilter = addedIdsFilter.Substring(0, addedIdsFilter.Length - 2)
            addedIdsFilter += ")"

            DBexecute("UPDATE tbl_asset SET INVENTORY_RUN_ID = " & _id.ToString & addedIdsFilter)
        End If

        If RemoveList.Count > 0 Then
            ' Starts with AND because it extends the WHERE INVENTORY_RUN_ID = ? condition below.
            ' Only assets still stamped with this run are reset to 0.
            removedIdsFilter = " AND [ID] IN ("

            For Each removedId As Integer In RemoveList
                removedIdsFilter += removedId.ToString & ", "
            Next

            removedIdsFilter = removedIdsFilter.Substring(0, removedIdsFilter.Length - 2)
            removedIdsFilter += ")"

            DBexecute("UPDATE tbl_asset SET INVENTORY_RUN_ID = 0 WHERE INVENTORY_RUN_ID = ?" & removedIdsFilter, {_id})
        End If
        ' Empty values are replaced before saving: the name by the user name plus the current date
        ' and time, and the comment by a single space.
        If TextBoxName.Text = "" Then
            TextBoxName.Text = Environment.UserName & Date.Now.ToString
        End If
        If TextBoxComment.Text = "" Then
            TextBoxComment.Text = " "
        End If

        DBexecute("UPDATE inventory_run SET inventory_run_name = ?, comment = ? WHERE ID = ?", {TextBoxName.Text, TextBoxComment.Text, _id})

        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        ' Tells the ShowDialog overloads not to write the name and comment after the form closes.
        cancelled = True
        Me.Close()
    End Sub
End Class
