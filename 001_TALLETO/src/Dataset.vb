' Copies ADODB recordset rows into a Hashtable-backed Dataset and into DataGridView grids. The
' shared grid fillers read the column layout from tbl_asset_config in pos order, build columns,
' then fill one row per record or per Dataset. Cells are keyed by config field name.
' FillDataGridViewfromDB also shares load state with form_main: it sets readingFromDB during the
' load and updates the row counters.
Imports ADODB

Public Class Dataset

    ''' <summary>
    ''' Maps each recordset field name to its value for a single record; starts empty, so a Dataset
    ''' made with the default constructor has no entries.
    ''' </summary>
    Private _values As New Hashtable


    Public Property Values() As Hashtable
        Get
            Return _values
        End Get

        Set(value As Hashtable)
            _values = value
        End Set

    End Property


    Sub New()
        ' Ick ... ein Default muss her sonst geht er die Wupper ab !!!!!!
    End Sub

    ''' <summary>
    ''' Reads only the record the recordset is currently positioned on. Hashtable.Add throws if two
    ''' fields share a name.
    ''' </summary>
    Sub New(ByVal pRecordSet As Recordset)

        Dim fcnt As Integer
        For fcnt = 0 To pRecordSet.Fields.Count - 1
            _values.Add(pRecordSet.Fields.Item(fcnt).Name, pRecordSet.Fields.Item(fcnt).Value)
        Next

    End Sub
    ''' <summary>
    ''' Replaces the table instead of adding to it, so values from a previously interpreted record
    ''' never survive into the new one.
    ''' </summary>
    Sub InterpretRecordSet(ByVal pRecordSet As Recordset)

        _values = New Hashtable
        Dim fcnt As Integer
        For fcnt = 0 To pRecordSet.Fields.Count - 1
            _values.Add(pRecordSet.Fields.Item(fcnt).Name, pRecordSet.Fields.Item(fcnt).Value)
        Next

    End Sub

    ''' <summary>
    ''' Fields map to grid columns by position j. When noColumClear is True, the existing columns
    ''' must already match the recordset's field order and count. Rows are always cleared first.
    ''' </summary>
    Public Shared Sub FillDataGridViewWithRecordset(ByRef gridview As DataGridView, ByVal record As ADODB.Recordset, Optional ByVal dotrim As Boolean = True, Optional ByVal noColumClear As Boolean = False)

        Dim Col As DataGridViewTextBoxColumn


        Dim ColAnzahl As Integer
        Dim ZeilenAnzahl As Integer
        Dim j As Integer
        Dim k As Integer

        ColAnzahl = record.Fields.Count
        ' The row count comes from RecordCount, and cells are filled only when it is positive. For
        ' example, 3 fields and 2 records fill 6 cells.
        ZeilenAnzahl = record.RecordCount

        gridview.Rows.Clear()
        If noColumClear = False Then
            gridview.Columns.Clear()
            For j = 0 To ColAnzahl - 1
                Col = New DataGridViewTextBoxColumn
                Col.HeaderText = Trim(record.Fields(j).Name)
                Col.Name = Trim(record.Fields(j).Name)
                gridview.Columns.Add(Col)
            Next
        End If
        ' Setting RowCount creates the empty rows up front, so the loops below can address cells
        ' directly as gridview(column, row).
        gridview.RowCount = ZeilenAnzahl

        If ZeilenAnzahl > 0 Then
            ' Rewinds the cursor so row k of the grid matches the k-th record. Each inner loop
            ' ends with MoveNext to advance both together.
            record.MoveFirst()
            If dotrim = True Then
                For k = 0 To ZeilenAnzahl - 1
                    For j = 0 To ColAnzahl - 1
                        gridview(j, k).Value = Trim(record.Fields(j).Value.ToString)
                    Next
                    record.MoveNext()
                Next
            Else
                For k = 0 To ZeilenAnzahl - 1
                    For j = 0 To ColAnzahl - 1
                        gridview(j, k).Value = record.Fields(j).Value.ToString
                    Next
                    record.MoveNext()
                Next
            End If
        End If


    End Sub


    ''' <summary>
    ''' Builds the column layout from tbl_asset_config, then fills one grid row per Dataset in the
    ''' list. A Nothing or empty list leaves only the columns.
    ''' </summary>
    Public Shared Sub FillDataGridViewxxxx(pDataSetList As List(Of Dataset), ByRef pDataGridView As DataGridView)
        Dim FieldDisplayList As New Hashtable

        Dim rsdg As Recordset

        rsdg = DataBase.Execute("SELECT field,display,htext,fwidth,readonly FROM tbl_asset_config order by pos")
        rsdg.MoveFirst()
        pDataGridView.Rows.Clear()
        pDataGridView.Columns.Clear()
        While rsdg.EOF = False
            ' Records the display flag for every config row, including hidden ones. The row-fill
            ' loop uses this map to decide which Dataset keys reach a cell.
            FieldDisplayList.Add(rsdg.Fields.Item("field").Value.ToString, CBool(rsdg.Fields.Item("display").Value))
            Dim textColumn As New DataGridViewTextBoxColumn
            Dim displayfield As Boolean = CBool(rsdg.Fields.Item("display").Value)
            If displayfield Then
                If rsdg.Fields.Item("field").Value.ToString = "CHECKBOX" Then
                    Dim checkBoxColumn As New DataGridViewCheckBoxColumn
                    checkBoxColumn.HeaderText = rsdg.Fields.Item("htext").Value.ToString
                    checkBoxColumn.Width = CInt(rsdg.Fields.Item("fwidth").Value.ToString)
                    checkBoxColumn.Name = rsdg.Fields.Item("field").Value.ToString
                    checkBoxColumn.ReadOnly = CBool(rsdg.Fields.Item("readonly").Value.ToString)
                    ' The checkbox column is inserted at index 0, so it ends up leftmost whatever
                    ' its pos value is.
                    pDataGridView.Columns.Insert(0, checkBoxColumn)

                ElseIf rsdg.Fields.Item("field").Value.ToString = "TALLETO_STATUS" Then


                    Dim talletoStatusBox As New DataGridViewComboBoxColumn()
                    talletoStatusBox.HeaderText = rsdg.Fields.Item("htext").Value.ToString
                    talletoStatusBox.Width = CInt(rsdg.Fields.Item("fwidth").Value.ToString)
                    talletoStatusBox.Name = rsdg.Fields.Item("field").Value.ToString
                    ' The status column offers form_main.StatusOptions as its dropdown items.
                    talletoStatusBox.Items.AddRange(form_main.StatusOptions)
                    pDataGridView.Columns.Add(talletoStatusBox)
                Else
                    textColumn.HeaderText = rsdg.Fields.Item("htext").Value.ToString
                    textColumn.Name = rsdg.Fields.Item("field").Value.ToString
                    textColumn.Width = CInt(rsdg.Fields.Item("fwidth").Value.ToString)
                    pDataGridView.Columns.Add(textColumn)
                End If
            End If
            rsdg.MoveNext()
        End While

        If IsNothing(pDataSetList) = False Then
            If pDataSetList.Count > 0 Then
                Dim i As Integer
                For i = 0 To pDataSetList.Count - 1

                    Dim row As New DataGridViewRow()

                    ' Adds the row to the grid
                    row.CreateCells(pDataGridView)

                    pDataGridView.Rows.Add(row)

                    ' Keys that are missing from the config table give Nothing from the Hashtable
                    ' and are skipped. Keys with display False are skipped too, so every written
                    ' cell has a named column. RowCount - 1 is the row just added.
                    For Each textelem As DictionaryEntry In pDataSetList.Item(i).Values
                        If FieldDisplayList.Item(textelem.Key) Then
                            pDataGridView.Rows.Item(pDataGridView.RowCount - 1).Cells.Item(textelem.Key).value = textelem.Value
                        End If
                    Next

                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds columns from tbl_asset_config, then loads every tbl_asset record into a new grid row.
    ''' A column is created when its field is displayed or listed in form_main.CoreColumns.
    ''' </summary>
    Public Shared Sub FillDataGridViewfromDB(ByRef pDataGridView As DataGridView)
        Dim FieldDisplayList As New Hashtable

        ' Only NbrListTotal is reset here; assetsTotal is only incremented further down.
        form_main.NbrListTotal = 0
        Dim t1 As DateTime = DateTime.Now
        Dim visibleColumns As String() = form_main.CoreColumns
        Try

            ' Marks the grid as loading. The flag is cleared again at the end of a normal load and
            ' on the empty-table exit.
            form_main.readingFromDB = True
            Dim rsdg As Recordset
            Dim rs As Recordset

            rsdg = DataBase.Execute("SELECT * FROM tbl_asset_config order by pos")
            rsdg.MoveFirst()
            pDataGridView.Rows.Clear()
            pDataGridView.Columns.Clear()


            form_main.RowStatus.Clear()

            While rsdg.EOF = False
                FieldDisplayList.Add(rsdg.Fields.Item("field").Value.ToString, CBool(rsdg.Fields.Item("display").Value))
                Dim textColumn As New DataGridViewTextBoxColumn
                Dim displayfield = CBool(rsdg.Fields.Item("display").Value)
                ' Core columns are created even when display is False, so their values are loaded
                ' into the grid.
                Dim usedfield As Boolean = visibleColumns.Contains(CStr(rsdg.Fields.Item("field").Value))

                If displayfield Or usedfield Then
                    If rsdg.Fields.Item("field").Value.ToString = "CHECKBOX" Then
                        Dim checkBoxColumn As New DataGridViewCheckBoxColumn
                        checkBoxColumn.HeaderText = rsdg.Fields.Item("htext").Value.ToString
                        checkBoxColumn.Width = CInt(rsdg.Fields.Item("fwidth").Value.ToString)
                        checkBoxColumn.Name = rsdg.Fields.Item("field").Value.ToString
                        checkBoxColumn.Frozen = True
                        checkBoxColumn.Resizable = DataGridViewTriState.False
                        pDataGridView.Columns.Insert(0, checkBoxColumn)

                    ElseIf rsdg.Fields.Item("field").Value.ToString = "TALLETO_STATUS" Then


                        Dim talletoStatusBox As New DataGridViewComboBoxColumn()
                        talletoStatusBox.HeaderText = rsdg.Fields.Item("htext").Value.ToString
                        talletoStatusBox.Width = CInt(rsdg.Fields.Item("fwidth").Value.ToString)
                        talletoStatusBox.Name = rsdg.Fields.Item("field").Value.ToString
                        talletoStatusBox.Items.AddRange(form_main.StatusOptions)
                        talletoStatusBox.FlatStyle = FlatStyle.Flat

                        pDataGridView.Columns.Add(talletoStatusBox)
                    Else
                        textColumn.HeaderText = rsdg.Fields.Item("htext").Value.ToString
                        textColumn.Name = rsdg.Fields.Item("field").Value.ToString
                        textColumn.Width = CInt(rsdg.Fields.Item("fwidth").Value.ToString)
                        ' A core field is always read-only and is hidden unless its display flag
                        ' is set. Other fields take read-only from the config row.
                        If usedfield Then
                            textColumn.ReadOnly = True
                            textColumn.Visible = displayfield

                        Else
                            textColumn.ReadOnly = CBool(rsdg.Fields.Item("readonly").Value)
                        End If

                        pDataGridView.Columns.Add(textColumn)
                    End If
                End If
                rsdg.MoveNext()
            End While
            ' Add Tooltip with subnode info 
            Dim informationColumn As New DataGridViewTextBoxColumn
            ' A hidden text column added after all config columns. Each row's cell in it is later
            ' set to "0".
            informationColumn.Name = "SINFORMATION" : informationColumn.ReadOnly = True : informationColumn.Visible = False
            pDataGridView.Columns.Add(informationColumn)

            Dim icon As New DataGridViewImageColumn
            If form_main.showImage Then
                ' Inserted at index 0 after the checkbox column, so it shifts everything right.
                ' For example, IMAGE becomes 0, CHECKBOX 1, and the first config column 2.
                icon.Name = "IMAGE" : icon.Visible = True : icon.HeaderText = "" : icon.Width = 22 : icon.Frozen = True : icon.Resizable = DataGridViewTriState.False
                pDataGridView.Columns.Insert(0, icon)
            End If
            rs = DataBase.Execute("SELECT * FROM tbl_asset ")

            If IsNothing(rs) = False Then
                ' EOF and BOF both True means the table has no records. The grid keeps its
                ' columns, and the load ends after a message.
                If rs.EOF And rs.BOF Then
                    MsgBox("Keine Daten")
                    form_main.readingFromDB = False
                    Exit Sub
                End If

                rs.MoveFirst()

                ' Damit man nicht über den Dataset "rs" iterieren muss, wird hier eine HashMap fürs feldmapping herangezogen.
                Dim FeldSpaltenIndexMap As New Dictionary(Of String, Integer)

                ' Built only after every column, including IMAGE and SINFORMATION, has been added,
                ' so the stored indexes are the final positions.
                For Each col As DataGridViewColumn In pDataGridView.Columns
                    Dim index As Integer = pDataGridView.Columns.IndexOf(col)
                    FeldSpaltenIndexMap.Add(col.Name, index)
                Next

                While rs.EOF = False

                    Dim rowPosition As Integer

                    Dim row As New DataGridViewRow()

                    ' Adds the row to the grid
                    row.CreateCells(pDataGridView)

                    ' Über die Felder des Datasets iterieren
                    Dim field
                    For Each field In rs.Fields
                        ' The same display-or-core rule used for the columns picks the fields
                        ' copied into cells. Any other field of tbl_asset is ignored.
                        If FieldDisplayList.Item(field.Name) OrElse visibleColumns.Contains(CStr(field.name)) Then
                            rowPosition = FeldSpaltenIndexMap.Item(CStr(field.name))

                            ' XDATE is shown as text in DateFormatString. DBNull values and dates
                            ' in 1900 or earlier become a single space.
                            If field.name.Equals("XDATE") And True Then
                                If Not IsDBNull(field.value) Or IsNothing(field.Value) Then
                                    Dim aDate As Date = CDate(field.value)
                                    If aDate.Year > 1900 Then
                                        row.Cells.Item(rowPosition).Value = aDate.ToString(DateFormatString)
                                    Else
                                        row.Cells.Item(rowPosition).Value = " "
                                    End If
                                Else
                                    row.Cells.Item(rowPosition).Value = " "
                                End If

                            Else
                                row.Cells.Item(rowPosition).Value = field.Value
                            End If
                        End If
                    Next

                    ' Fills every still-empty cell by column type: image columns get DGVImages(0),
                    ' checkbox columns get False, and text and combo columns get a space.
                    For Each nullcoll As DataGridViewColumn In pDataGridView.Columns
                        Dim position As Integer = FeldSpaltenIndexMap.Item(nullcoll.Name)
                        If IsDBNull(row.Cells.Item(position).Value) Or IsNothing(row.Cells.Item(position).Value) Then
                            Select Case nullcoll.GetType.Name
                                Case "DataGridViewImageColumn"
                                    row.Cells.Item(position).Value = form_main.DGVImages(0)
                                Case "DataGridViewCheckBoxColumn"
                                    row.Cells.Item(position).Value = False
                                Case "DataGridViewTextBoxColumn"
                                    row.Cells.Item(position).Value = " "

                                Case "DataGridViewComboBoxColumn"
                                    row.Cells.Item(position).Value = " "
                            End Select
                        ElseIf NumberFields.Contains(nullcoll.Name) AndAlso row.Cells.Item(position).Value = 0 Then
                            row.Cells.Item(position).Value = " "
                        End If
                    Next

                    ' Advancing here, before the counters and the Rows.Add, keeps the While loop
                    ' moving even though the row is finished afterwards.
                    rs.MoveNext()

                    form_main.NbrListTotal += 1
                    form_main.assetsTotal += 1
                    ' Runs after the null pass, so it overwrites the space that pass put into the
                    ' SINFORMATION cell.
                    row.Cells(FeldSpaltenIndexMap.Item("SINFORMATION")).Value = "0"
                    pDataGridView.Rows.Add(row)

                End While
            End If
            ' After a full load, every loaded row counts as visible.
            form_main.NbrListVisible = form_main.NbrListTotal
            form_main.readingFromDB = False
        Catch ex As Exception
            ' Errors from any step, including the config and asset queries, are passed to
            ' ReportException with False.
            ReportException(ex, False)
        End Try


    End Sub


End Class
