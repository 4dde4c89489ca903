' Writes the equipment rows selected in a DataGridView back to tbl_equipment, using EquiTblToDGV
' to pair each table field (its key) with a grid column (its value). The older routine works row
' by row with four reusable parameterized ADODB commands on the shared DataBase connection. It
' deletes rows whose TALLETO_STATUS is "XXX". For each checked row it selects by EQUIPMENT, then
' updates or inserts, and then calls UpdateAssetFromEquipmentDB. The newer routine only gathers
' the qualifying rows into a map of string field values keyed by equipment number and hands it to
' UpdateEquipmentTableFromDictionary in one call. Both record per-row exceptions in a hashtable,
' keep looping, and report that table through ReportExTable when they finish.
Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------
    '--- Datentabelle aktualisieren aus DataGridView -----------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    Public Sub xxxxUpdateEquipmentTableFromGrid(ByRef DataGridViewX As DataGridView, Optional ByVal SStatus As String = "", Optional ByVal AStatus As String = "NEW", Optional ByVal zaehler As Integer = 0)
        ' Holds the exceptions of failing rows through ExceptionTableEntry; it is created before
        ' Try so Finally can always pass it to ReportExTable, even when building the commands
        ' fails.
        Dim hshExceptionTable As New Hashtable
        Dim Command As ADODB.Command
        Dim cmdInsertEquipment As ADODB.Command
        Dim cmdSelectEquipment As ADODB.Command
        Dim cmdUpdateEquipment As ADODB.Command
        Dim xfield As Integer
        Dim GridRow As DataGridViewRow
        Try
            xfield = 0
            ' --------------------------------------------------------------------------------------------------
            ' Sets Command object (TALLETO_STATUS = XXX)
            ' --------------------------------------------------------------------------------------------------
            Command = New ADODB.Command
            ' All four commands share the DataBase connection and are built once for the whole
            ' grid; each use appends its parameters and removes them afterwards, so a command must
            ' be empty again before the next row binds to it.
            Command.ActiveConnection = DataBase
            Command.CommandType = ADODB.CommandTypeEnum.adCmdText
            ' Deletes by equipment number; it is run only for rows whose TALLETO_STATUS is "XXX".
            Command.CommandText = "DELETE FROM tbl_equipment WHERE EQUIPMENT = ?"
            ' --------------------------------------------------------------------------------------------------
            ' Sets Command object
            ' --------------------------------------------------------------------------------------------------
            cmdSelectEquipment = New ADODB.Command
            cmdSelectEquipment.ActiveConnection = DataBase
            cmdSelectEquipment.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmdSelectEquipment.CommandText = "SELECT * FROM tbl_equipment WHERE EQUIPMENT = ?"
            ' --------------------------------------------------------------------------------------------------
            cmdUpdateEquipment = New ADODB.Command
            cmdInsertEquipment = New ADODB.Command
            cmdUpdateEquipment.ActiveConnection = DataBase
            cmdUpdateEquipment.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmdInsertEquipment.ActiveConnection = DataBase
            cmdInsertEquipment.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmdInsertEquipment.CommandText = "INSERT INTO tbl_equipment ("
            cmdUpdateEquipment.CommandText = "UPDATE tbl_equipment SET "
            ' Both statements come from the same key order of EquiTblToDGV. With keys EQUIPMENT,
            ' XDATE, NAME the result is INSERT INTO tbl_equipment ([EQUIPMENT],[XDATE],[NAME])
            ' VALUES (?,?,?) and UPDATE tbl_equipment SET [XDATE] = ?,[NAME] = ? WHERE EQUIPMENT =
            ' ?. EQUIPMENT stays out of the SET list because it is the WHERE key.
            For xfield = 0 To EquiTblToDGV.Count - 1
                Dim XX = CStr(EquiTblToDGV.Keys(xfield))
                cmdInsertEquipment.CommandText += "[" & XX & "],"
                If Not XX = "EQUIPMENT" Then
                    cmdUpdateEquipment.CommandText += "[" & XX & "] = ?,"
                End If
            Next
            If EquiTblToDGV.Count > 0 Then
                ' Cuts the trailing comma left after the last appended column.
                cmdInsertEquipment.CommandText = cmdInsertEquipment.CommandText.Substring(0, cmdInsertEquipment.CommandText.Length - 1)
                cmdUpdateEquipment.CommandText = cmdUpdateEquipment.CommandText.Substring(0, cmdUpdateEquipment.CommandText.Length - 1)
            End If
            cmdUpdateEquipment.CommandText += " WHERE EQUIPMENT = ?"
            cmdInsertEquipment.CommandText += ") VALUES ("
            ' One placeholder per key, so the count matches the column list built above.
            For i = 0 To EquiTblToDGV.Count - 1
                cmdInsertEquipment.CommandText += "?,"
            Next
            If EquiTblToDGV.Count > 0 Then
                cmdInsertEquipment.CommandText = cmdInsertEquipment.CommandText.Substring(0, cmdInsertEquipment.CommandText.Length - 1)
            End If
            cmdInsertEquipment.CommandText += ")"
            ' ----------------------------------------------------------------------------------------------------------
            For xrow = 0 To DataGridViewX.RowCount - 1
                Try
                    ' Only rows for which InformationColumn returns "3" are handled; the rest fall
                    ' straight through to the counter at the bottom of the loop.
                    If InformationColumn(xrow, "") = "3" Then
                        GridRow = DataGridViewX.Rows(xrow)
                        With GridRow
                            ' A row passes when the grid has no information column, or when that
                            ' column's value starts with "3". OrElse keeps the cell from being
                            ' read when the column is missing.
                            If Not DataGridViewX.Columns.Contains(InformationColumnName) OrElse .Cells.Item(InformationColumnName).Value.StartsWith("3") Then
                                ' Rows marked "XXX" are deleted whether or not their checkbox is
                                ' set. They are counted here and then skip the counter at the
                                ' loop's end through Continue For.
                                If .Cells("TALLETO_STATUS").Value = "XXX" Then
                                    Command.Parameters.Append(Command.CreateParameter("equipment", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 18, .Cells.Item(EquiTblToDGV("EQUIPMENT")).Value))
                                    Command.Execute()
                                    ' Removing the single parameter at index 0 leaves the delete
                                    ' command empty for the next marked row.
                                    Command.Parameters.Delete(0)
                                    zaehler = zaehler + 1
                                    Continue For
                                End If
                                ' Unchecked rows leave here without reaching the counter at the
                                ' end of the loop.
                                If Not .Cells.Item(CheckBoxColumnName).Value = True Then Continue For
                                cmdSelectEquipment.Parameters.Append(cmdUpdateEquipment.CreateParameter("EQUIPMENT", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 18, .Cells.Item(EquiTblToDGV("EQUIPMENT")).Value))
                                ' The select only decides between update and insert; its recordset
                                ' is used for RecordCount alone.
                                Dim rs As ADODB.Recordset = cmdSelectEquipment.Execute()
                                cmdSelectEquipment.Parameters.Delete(0)
                                Dim datensatz_bereits_vorhanden As Boolean = False
                                If rs.RecordCount > 0 Then ' datensatz vorhanden
                                    ' -------------------------------------------------------------------------
                                    ' Item needs to be updated
                                    ' -------------------------------------------------------------------------
                                    For xfield = 0 To EquiTblToDGV.Count - 1
                                        Dim PType As ADODB.DataTypeEnum = Nothing
                                        Dim PSize As Integer = 25
                                        Dim FieldNamex As String = CStr(EquiTblToDGV.Keys(xfield))
                                        If Not FieldNamex = "EQUIPMENT" And Not FieldNamex = "XDATE" Then
                                            Dim FieldValue = .Cells.Item(EquiTblToDGV(FieldNamex)).Value
                                            PSize = 25
                                            ' Empty, Nothing and DBNull values become a single
                                            ' space. The value is then never null when its type is
                                            ' inspected below, and a text parameter gets size 1.
                                            If IsDBNull(FieldValue) Or IsNothing(FieldValue) Or String.Empty.Equals(FieldValue) Then
                                                FieldValue = " "
                                            End If
                                            ' The ADO type follows the runtime type of the cell
                                            ' value. For example, a DateTime is sent as adDate
                                            ' with the default size 25, while the string "ABC"
                                            ' falls to adVarChar with size 3 taken from its
                                            ' length.
                                            If FieldValue.GetType Is GetType(DateTime) Then
                                                PType = ADODB.DataTypeEnum.adDate
                                            ElseIf FieldValue.GetType Is GetType(Boolean) Then
                                                PType = ADODB.DataTypeEnum.adBoolean
                                            ElseIf FieldValue.GetType Is GetType(Integer) Then
                                                PType = ADODB.DataTypeEnum.adInteger
                                            ElseIf FieldValue.GetType Is GetType(Double) Then
                                                PType = ADODB.DataTypeEnum.adDouble
                                            Else
                                                PType = ADODB.DataTypeEnum.adVarChar
                                                PSize = FieldValue.length
                                            End If
                                            cmdUpdateEquipment.Parameters.Append(cmdUpdateEquipment.CreateParameter(FieldNamex, PType, ADODB.ParameterDirectionEnum.adParamInput, PSize, FieldValue))
                                        ElseIf FieldNamex = "XDATE" Then
                                            Dim FieldValue = .Cells.Item(EquiTblToDGV(FieldNamex)).Value
                                            ' XDATE gets no blank substitution; it is converted by
                                            ' ParseDate and always sent as adDate.
                                            Dim zdatum As Date = ParseDate(FieldValue)
                                            cmdUpdateEquipment.Parameters.Append(cmdUpdateEquipment.CreateParameter(FieldNamex, ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 25, CObj(zdatum)))
                                        End If
                                    Next
                                    ' The equipment number comes last and fills the WHERE
                                    ' placeholder.
                                    cmdUpdateEquipment.Parameters.Append(cmdUpdateEquipment.CreateParameter("EQUIPMENT", ADODB.DataTypeEnum.adChar, ADODB.ParameterDirectionEnum.adParamInput, 18, .Cells.Item(EquiTblToDGV("EQUIPMENT")).Value))
                                    cmdUpdateEquipment.Execute()
                                    ' Deleting from the highest index down keeps the remaining
                                    ' indexes valid while the collection shrinks.
                                    For x = cmdUpdateEquipment.Parameters.Count - 1 To 0 Step -1
                                        cmdUpdateEquipment.Parameters.Delete(x)
                                    Next
                                    ' After the write, the related asset is refreshed with the
                                    ' asset, subnumber and company code read from the row through
                                    ' InformationColumn.
                                    UpdateAssetFromEquipmentDB(InformationColumn(GridRow, "asset"), InformationColumn(GridRow, "subnumber"), InformationColumn(GridRow, "companycode"))
                                Else
                                    ' -------------------------------------------------------------------------
                                    ' insert new record
                                    ' -------------------------------------------------------------------------
                                    For xfield = 0 To EquiTblToDGV.Count - 1
                                        Dim PType As ADODB.DataTypeEnum = Nothing
                                        Dim PSize As Integer = 25
                                        Dim FieldNamex As String = CStr(EquiTblToDGV.Keys(xfield))
                                        If Not FieldNamex = "XDATE" Then
                                            Dim FieldValue = .Cells.Item(EquiTblToDGV(FieldNamex)).Value
                                            PSize = 25
                                            If IsDBNull(FieldValue) Or IsNothing(FieldValue) Or String.Empty.Equals(FieldValue) Then
                                                FieldValue = " "
                                            End If
                                            If FieldValue.GetType Is GetType(DateTime) Then
                                                PType = ADODB.DataTypeEnum.adDate
                                            ElseIf FieldValue.GetType Is GetType(Boolean) Then
                                                PType = ADODB.DataTypeEnum.adBoolean
                                            ElseIf FieldValue.GetType Is GetType(Integer) Then
                                                PType = ADODB.DataTypeEnum.adInteger
                                            ElseIf FieldValue.GetType Is GetType(Double) Then
                                                PType = ADODB.DataTypeEnum.adDouble
                                            Else
                                                PType = ADODB.DataTypeEnum.adVarChar
                                                PSize = FieldValue.length
                                            End If
                                            cmdInsertEquipment.Parameters.Append(cmdInsertEquipment.CreateParameter(FieldNamex, PType, ADODB.ParameterDirectionEnum.adParamInput, PSize, FieldValue))
                                        Else
                                            Dim FieldValue = .Cells.Item(EquiTblToDGV(FieldNamex)).Value
                                            Dim zdatum As Date = ParseDate(FieldValue)
                                            cmdInsertEquipment.Parameters.Append(cmdInsertEquipment.CreateParameter(FieldNamex, ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 25, CObj(zdatum)))
                                        End If
                                    Next
                                    ' Runs with one parameter per key, in the same order as the
                                    ' column list.
                                    cmdInsertEquipment.Execute()
                                    For x = cmdInsertEquipment.Parameters.Count - 1 To 0 Step -1
                                        cmdInsertEquipment.Parameters.Delete(x)
                                    Next
                                    ' Same asset refresh as after an update, so a newly inserted
                                    ' equipment row is also reflected on its asset.
                                    UpdateAssetFromEquipmentDB(InformationColumn(GridRow, "asset"), InformationColumn(GridRow, "subnumber"), InformationColumn(GridRow, "companycode"))
                                End If
                            End If
                        End With
                    End If
                Catch ex As Exception
                    ' A failing row is recorded and the loop moves on to the next row. All
                    ' collected errors are reported once in Finally. Its parameters are dropped,
                    ' so the next row starts with empty commands.
                    For Each cmd In {Command, cmdSelectEquipment, cmdUpdateEquipment, cmdInsertEquipment}
                        For x = cmd.Parameters.Count - 1 To 0 Step -1 : cmd.Parameters.Delete(x) : Next
                    Next
                    ExceptionTableEntry(hshExceptionTable, ex, True)
                End Try
                ' Reached by rows filtered out above, by updated or inserted rows and by failing
                ' rows; deleted and unchecked rows skip it. The message below therefore depends on
                ' this running count together with the value passed in.
                zaehler = zaehler + 1
            Next
            If zaehler = 0 Then MsgBox("Nothing marked for update")
        Catch ex As Exception
            ' Catches failures outside the per-row Try, such as errors while building the
            ' commands.
            ReportException(ex, False)
        Finally
            ' Error Report...
            ReportExTable(hshExceptionTable)
        End Try
    End Sub

    ''' <summary>
    ''' Collects rows that are checked or have TALLETO_STATUS "XXX" into a map keyed by EQUIPMENT, with
    ''' one field/value map per row. The whole map is then passed on for a single bulk update.
    ''' </summary>
    Public Sub UpdateEquipmentTableFromGrid(ByRef DataGridViewX As DataGridView, Optional ByVal SStatus As String = "", Optional ByVal AStatus As String = "NEW", Optional ByVal zaehler As Integer = 0)
        ' Created before Try so Finally can report it even when the loop never runs.
        Dim hshExceptionTable As New Hashtable
        Dim xfield As Integer
        Dim GridRow As DataGridViewRow
        Try
            xfield = 0
            '----------------------------------------------------------------------------------------------------
            Dim equipmentByNumber As New Dictionary(Of String, Dictionary(Of String, String))
            Dim equipmentFields As Dictionary(Of String, String)
            For xfield = 0 To EquiTblToDGV.Count - 1
            Next
            For xrow = 0 To DataGridViewX.RowCount - 1
                Try
                    ' Same row filter as the row-by-row routine: only rows for which
                    ' InformationColumn returns "3".
                    If InformationColumn(xrow, "") = "3" Then
                        GridRow = DataGridViewX.Rows(xrow)
                        With GridRow
                            ' A row is kept when its checkbox is set or its TALLETO_STATUS is
                            ' "XXX"; any other row leaves through Continue For and skips the
                            ' counter.
                            If Not .Cells.Item(CheckBoxColumnName).Value = True AndAlso Not .Cells("TALLETO_STATUS").Value = "XXX" Then Continue For
                            equipmentFields = New Dictionary(Of String, String)
                            For Each fieldName As String In EquiTblToDGV.Keys
                                ' EQUIPMENT is left out because it becomes the outer key, and
                                ' fields whose column is absent from DataGridView1 are skipped. A
                                ' cell holding Nothing makes ToString throw, which sends the whole
                                ' row to the Catch.
                                If Not fieldName.Equals("EQUIPMENT") AndAlso DataGridView1.Columns.Contains(EquiTblToDGV(fieldName)) Then equipmentFields.Add(fieldName, .Cells.Item(EquiTblToDGV(fieldName)).Value.ToString.Trim)
                            Next
                            ' Subnumber, company code and asset are filled from InformationColumn
                            ' only when the field mapping has not already supplied them.
                            If Not equipmentFields.ContainsKey("SUBNUMBER") Then equipmentFields.Add("SUBNUMBER", InformationColumn(GridRow, "SUBNUMBER"))
                            If Not equipmentFields.ContainsKey("COMPANYCODE") Then equipmentFields.Add("COMPANYCODE", InformationColumn(GridRow, "COMPANYCODE"))
                            If Not equipmentFields.ContainsKey("ASSET") Then equipmentFields.Add("ASSET", InformationColumn(GridRow, "ASSET"))
                            ' Dictionary.Add throws on a repeated equipment number. A second row
                            ' with the same number is therefore recorded as an error and left out,
                            ' while the first one stays in the map.
                            equipmentByNumber.Add(.Cells.Item(EquiTblToDGV("EQUIPMENT")).Value.ToString, equipmentFields)
                        End With
                    End If
                Catch ex As Exception
                    ' The failing row is recorded and the loop continues with the next row.
                    ExceptionTableEntry(hshExceptionTable, ex, True)
                End Try
                zaehler = zaehler + 1
            Next
            ' The collected map is passed in a single call after all rows are read, including when
            ' it is empty.
            UpdateEquipmentTableFromDictionary(equipmentByNumber, "")
            If zaehler = 0 Then MsgBox("Nothing marked for update")
        Catch ex As Exception
            ReportException(ex, False)
        Finally
            ' Error Report...
            ReportExTable(hshExceptionTable)
        End Try
    End Sub

End Class
