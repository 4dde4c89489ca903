' Writes the rows of a grid into tbl_asset, one row at a time, and returns the number of rows
' handled. For each row it deletes the record, updates an existing record or inserts a new one,
' based on the row's status and whether the asset key already exists. Both the UPDATE and the
' INSERT statements are built column by column, so each "?" placeholder lines up with a value in
' the parameter list. Blank cells are filled in directly in the grid before their values are sent,
' so the user sees what was stored. After each update or insert, UpdateAssetFromEquipmentDB runs
' for the same three-part key.
Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves grid rows to tbl_asset and returns how many were handled. With SStatus empty, the
    ''' checkbox selects rows; otherwise TALLETO_STATUS must equal SStatus. Blank cells are rewritten
    ''' in the grid itself.
    ''' </summary>
    Public Function xxxxUpdateAssetTablefromGrid(ByRef DataGridViewX As DataGridView, Optional ByVal SStatus As String = "", Optional ByVal AStatus As String = "NEW") As Integer
        ' Counts deleted rows, written rows and rows that failed inside the inner Try. Rows left
        ' by Continue For are not counted.
        Dim numRow As Integer = 0

        ' Handed to ReportExTable in the Finally block, whether the method returns normally or
        ' after an error.
        Dim ExTable As New Hashtable()
        Try
            For rowIndex As Integer = 0 To DataGridViewX.RowCount - 1
                Dim row As DataGridViewRow = DataGridViewX.Rows(rowIndex)

                ' Rows whose information cell starts with "3" are skipped before any database work
                ' and are not counted.
                If DataGridViewX.Columns.Contains(InformationColumnName) AndAlso (row.Cells(InformationColumnName).Value & "").StartsWith("3") Then Continue For
                Try
                    ' A status of "XXX" removes the key from both tbl_asset and tbl_equipment and
                    ' counts the row, without any update or insert.
                    If row.Cells("TALLETO_STATUS").Value = "XXX" Then
                        DBexecute("DELETE FROM tbl_asset WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", row.Cells("ASSET").Value, row.Cells("SUBNUMBER").Value, row.Cells("COMPANYCODE").Value)
                        DBexecute("DELETE FROM tbl_equipment WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", row.Cells("ASSET").Value, row.Cells("SUBNUMBER").Value, row.Cells("COMPANYCODE").Value)
                        numRow = numRow + 1
                        Continue For
                    End If

                    ' A client-side cursor lets ADO report a real RecordCount. With a server-side
                    ' cursor the count can be -1, and then an existing key would go down the
                    ' insert branch.
                    DataBase.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                    Dim rs As New ADODB.Recordset
                    rs = DBexecute("SELECT * FROM tbl_asset WHERE ASSET = ? AND SUBNUMBER = ? AND COMPANYCODE = ?", row.Cells("ASSET").Value, row.Cells("SUBNUMBER").Value, row.Cells("COMPANYCODE").Value)
                    Dim Skipit As Boolean = False

                    ' An existing key is updated; otherwise the row is inserted.
                    If rs.RecordCount > 0 Then
                        Dim strSql As String = ""
                        Dim PList As New List(Of Object)
                        strSql = "update tbl_asset SET "
                        ' SET clauses and PList values are added in the same column order, so the
                        ' n-th "?" gets the n-th value.
                        For Each column As DataGridViewColumn In DataGridViewX.Columns
                            If column.Name = CheckBoxColumnName Then
                                ' With SStatus empty, the checkbox decides whether the row is
                                ' written. Otherwise only the row's TALLETO_STATUS matters, and
                                ' the checkbox is ignored.
                                If SStatus = "" Then
                                    Dim isChecked = row.Cells(column.Name).Value
                                    If isChecked = False Then
                                        Skipit = True
                                        Exit For
                                    End If
                                Else
                                    Dim statuss = row.Cells("TALLETO_STATUS").Value
                                    If statuss <> SStatus Then
                                        Skipit = True
                                        Exit For
                                    End If
                                End If
                            Else
                                If ValidName(column.Name) Then

                                    Select Case column.Name
                                        Case "XDATE"
                                            ' A missing date is written back to the grid as
                                            ' DateTime.MinValue in DateFormatString, and then
                                            ' parsed like any other date.
                                            If IsDBNull(row.Cells(column.Name).Value) OrElse IsNothing(row.Cells(column.Name).Value) Then row.Cells(column.Name).Value = DateTime.MinValue.ToString(DateFormatString)
                                            Try
                                                ' A date that ParseDate rejects is stored as
                                                ' DateTime.MinValue, while the grid cell keeps its
                                                ' text.
                                                PList.Add(ParseDate(row.Cells(column.Name).Value))
                                            Catch ex As Exception
                                                PList.Add(DateTime.MinValue)
                                            End Try
                                        ' The case value equals the column name only for columns
                                        ' in NumberFields. For example, if "QTY" is listed, the
                                        ' case value is "QTY" and matches. If "NAME" is not
                                        ' listed, the case value is "NAME " and never matches, so
                                        ' that column falls through to Case Else.
                                        Case IIf(NumberFields.Contains(column.Name), column.Name, column.Name + " ")
                                            ' Null or non-numeric cells become 0 in the grid and
                                            ' in the parameters.
                                            If IsDBNull(row.Cells(column.Name).Value) OrElse IsNothing(row.Cells(column.Name).Value) OrElse Not IsNumeric(row.Cells(column.Name).Value) Then row.Cells(column.Name).Value = 0
                                            PList.Add(row.Cells(column.Name).Value)

                                        Case Else
                                            ' Null or empty text becomes a single space, both in
                                            ' the grid and in the value sent.
                                            If IsDBNull(row.Cells(column.Name).Value) OrElse IsNothing(row.Cells(column.Name).Value) OrElse row.Cells(column.Name).Value.Equals(String.Empty) Then row.Cells(column.Name).Value = " "
                                            PList.Add(row.Cells(column.Name).Value)
                                    End Select
                                    strSql = strSql & " " & column.Name & " = ?" & ","
                                End If
                            End If
                        Next
                        ' Exit For only leaves the column loop, so the row is dropped here before
                        ' any SQL runs.
                        If Skipit Then Continue For
                        ' "update tbl_asset SET " is 21 characters long, so the trailing comma is
                        ' removed only after at least one column has been appended.
                        If strSql.Length > 21 Then strSql = strSql.Substring(0, strSql.Length - 1)
                        ' The key values are added last, matching the three "?" in the WHERE
                        ' clause.
                        strSql = strSql & " WHERE ASSET = ? and SUBNUMBER = ? AND COMPANYCODE = ?"
                        PList.Add(row.Cells("ASSET").Value)
                        PList.Add(row.Cells("SUBNUMBER").Value)
                        PList.Add(row.Cells("COMPANYCODE").Value)
                        DBexecute(strSql, PList.ToArray)
                        UpdateAssetFromEquipmentDB(row.Cells("ASSET").Value, row.Cells("SUBNUMBER").Value, row.Cells("COMPANYCODE").Value)
                    Else
                        Dim strSql As String = ""
                        Dim PList As New List(Of Object)
                        strSql = "INSERT INTO tbl_asset ("
                        ' With SStatus empty the checkbox must be ticked. In every case the row's
                        ' TALLETO_STATUS is compared with SStatus, even when SStatus is empty.
                        For Each column In DataGridViewX.Columns
                            If column.Name = CheckBoxColumnName Then
                                If SStatus = "" Then
                                    Dim isChecked = row.Cells(column.Name).value
                                    If isChecked = False Then
                                        Skipit = True
                                        Exit For
                                    End If
                                End If
                            Else
                                ' TALLETO_STATUS is left out of the column list here and added last,
                                ' with AStatus as its value.
                                If column.name = "TALLETO_STATUS" Then
                                    Dim statuss = row.Cells("TALLETO_STATUS").Value
                                    If statuss <> SStatus Then
                                        Skipit = True
                                        Exit For
                                    End If
                                Else
                                    If ValidName(column.Name) Then strSql = strSql & " " & column.Name & ","
                                End If
                            End If
                        Next
                        If Skipit Then Continue For
                        strSql = strSql & " TALLETO_STATUS) VALUES ("
                        Dim strgQ = ""
                        ' This second pass must skip the same columns as the first pass and keep
                        ' the same order, so the values follow the column names.
                        For Each column In DataGridViewX.Columns
                            If Not ValidName(column.name) Then Continue For
                            If column.name = "TALLETO_STATUS" Then Continue For
                            Select Case column.Name
                                Case "XDATE"
                                    ' Unlike the update branch, a missing date here is written
                                    ' using the default DateTime string format.
                                    If IsDBNull(row.Cells(column.Name).Value) OrElse IsNothing(row.Cells(column.Name).Value) Then row.Cells(column.Name).Value = DateTime.MinValue.ToString()
                                    Try
                                        PList.Add(ParseDate(row.Cells(column.Name).Value))
                                    Catch ex As Exception
                                        PList.Add(DateTime.MinValue)
                                    End Try

                                Case IIf(NumberFields.Contains(column.Name), column.Name, column.Name & " ")
                                    If IsDBNull(row.Cells(column.Name).Value) OrElse IsNothing(row.Cells(column.Name).Value) OrElse Not IsNumeric(row.Cells(column.name).value) Then row.Cells(column.Name).Value = 0
                                    PList.Add(row.Cells(column.Name).Value)
                                Case Else
                                    If IsDBNull(row.Cells(column.Name).Value) OrElse IsNothing(row.Cells(column.Name).Value) OrElse row.Cells(column.Name).Value.Equals(String.Empty) Then row.Cells(column.Name).Value = " "
                                    PList.Add(row.Cells(column.Name).Value)
                            End Select

                            strgQ = strgQ & " ?,"
                        Next

                        ' Removes the trailing comma. For example, two columns give " ?, ?," which
                        ' becomes " ?, ?" and then " ?, ?, ?)" once the status placeholder is
                        ' added.
                        If strgQ.Length > 0 Then strgQ = strgQ.Substring(0, strgQ.Length - 1)

                        ' The last placeholder is for TALLETO_STATUS.
                        strgQ = strgQ & ", ?)"

                        ' AStatus fills the final placeholder, matching TALLETO_STATUS at the end
                        ' of the column list.
                        PList.Add(AStatus)
                        strSql = strSql & strgQ
                        DBexecute(strSql, PList.ToArray)
                        UpdateAssetFromEquipmentDB(row.Cells("ASSET").Value, row.Cells("SUBNUMBER").Value, row.Cells("COMPANYCODE").Value)
                    End If
                Catch ex As Exception

                End Try
                ' Reached after a write or after an error caught above, so failed rows are counted
                ' too.
                numRow = numRow + 1

            Next
            Return numRow

        Catch ex As Exception
            ReportException(ex, False)
            ' An error outside the per-row handling is reported, and 0 is returned even if some
            ' rows were already written.
            Return 0
        Finally
            ReportExTable(ExTable)
        End Try
    End Function

End Class
