' Merges a dictionary of equipment entries, keyed by EQUIPMENT value and holding
' column-name-to-string maps, into tbl_equipment through one ADO keyset recordset, and copies
' single asset rows into tbl_asset by UPDATE or INSERT. The equipment merge makes two passes over
' the same recordset. The first walks the existing rows, deleting, updating or skipping each one
' and removing every matched key from the dictionary. The second adds a row for each key still
' left. Errors are gathered into a local table and reported once at the end, while the menu
' handlers open dialogs, help or a reload.
Partial Public Class form_main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Matched keys are removed from NewTable as they are handled, so the caller's dictionary is
    ''' changed and holds only unmatched keys afterwards. An empty CompanyCode loads every row and
    ''' gives new rows an empty COMPANYCODE.
    ''' </summary>
    Public Sub UpdateEquipmentTableFromDictionary(ByVal NewTable As Dictionary(Of String, Dictionary(Of String, String)), Optional ByVal CompanyCode As String = "")
        Dim ExTable As New Hashtable
        Try
            Dim recset As New ADODB.Recordset
            recset.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            Dim attr As Dictionary(Of String, String)
            Dim SQLCMD, fieldName As String
            Dim RecList As New LinkedList(Of Dictionary(Of String, Object))
            Dim field As Object
            Dim UpdatedDate As DateTime = Nothing
            Dim LastDate As DateTime

            Dim JulianDate As Double = 0
            Dim SingleDate As DateTime = DateTime.Now

            ' The date key is taken from the first entry only: DATE if present, else XDATE, else
            ' empty, meaning no entry counts as dated. A later entry lacking that key throws in
            ' its own Try when updating and is recorded, but when inserted it gets MinValue.
            Dim dateKey As String = IIf(NewTable.Count > 0 AndAlso NewTable(NewTable.Keys(0)).ContainsKey("DATE"), "DATE", IIf(NewTable.Count > 0 AndAlso NewTable(NewTable.Keys(0)).ContainsKey("XDATE"), "XDATE", ""))


            If Not CompanyCode = "" Then
                recset.Open("SELECT * FROM tbl_equipment WHERE COMPANYCODE = '" & CompanyCode.Replace("'", "''") & "'", DataBase, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Else
                recset.Open("SELECT * FROM tbl_equipment", DataBase, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            End If

            If recset.RecordCount > 0 Then recset.MoveFirst()


            ' Returns before either pass and before ReportExTable when there is nothing to merge.
            If NewTable.Count = 0 Then Exit Sub

            Dim equipmentNumber As String = ""
            Dim NeedUpdate As Boolean = False
            While Not recset.EOF
                NeedUpdate = False

                equipmentNumber = recset.Fields("EQUIPMENT").Value

                If NewTable.ContainsKey(equipmentNumber) Then
                    attr = NewTable.Item(equipmentNumber)
                    ' An entry whose TALLETO_STATUS is XXX deletes the matching row and is dropped
                    ' from NewTable, so the insert pass does not add it back. The move happens
                    ' here because Continue While skips the MoveNext at the loop's end.
                    If attr.ContainsKey("TALLETO_STATUS") AndAlso attr("TALLETO_STATUS").Equals("XXX") Then
                        'remove the line form the DB
                        recset.Delete(ADODB.AffectEnum.adAffectCurrent)
                        recset.MoveNext()
                        NewTable.Remove(equipmentNumber)
                        Continue While
                    End If

                    LastDate = recset.Fields("XDATE").Value
                    Try
                        If dateKey.Equals("") OrElse attr.Item(dateKey).Trim() = "" Then
                            ' without a date, only undated rows are updated
                            If LastDate.Year < 1901 Then
                                NeedUpdate = True
                                UpdatedDate = Nothing
                            End If
                        Else
                            UpdatedDate = ParseDate(attr.Item(dateKey))
                            ' Equal dates count as newer: an incoming date equal to the stored
                            ' XDATE updates the row, while one a day earlier leaves it unchanged.
                            NeedUpdate = (UpdatedDate >= LastDate)
                        End If
                        If NeedUpdate Then
                            ' XDATE always takes UpdatedDate, and columns present in attr other
                            ' than EQUIPMENT take the trimmed incoming string. When attr has NOTE,
                            ' every other column rewrites XNOTE with the trimmed note.
                            For Each field In recset.Fields 'Update row value
                                fieldName = field.name
                                If fieldName.Equals("XDATE") Then 'UPDATE XDATE
                                    recset.Fields("XDATE").Value = UpdatedDate
                                ElseIf attr.ContainsKey(fieldName) And Not fieldName.Equals("EQUIPMENT") Then
                                    field.Value = attr.Item(fieldName).Trim()
                                ElseIf attr.ContainsKey("NOTE") Then


                                    recset.Fields("XNOTE").Value = attr.Item("NOTE").Trim() 'UPDATE XNOTE
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        ' Only this entry's failure is recorded, and the key is still removed
                        ' below, so a failed match is never inserted as a new row.
                        ExceptionTableEntry(ExTable, ex, True)
                    End Try

                    NewTable.Remove(equipmentNumber)
                Else
                    'Remove record in recset but not in NewTable only if is a wrong record (null values)
                    If IsDBNull(recset.Fields("ASSET").Value) Or IsDBNull(recset.Fields("SUBNUMBER").Value) Or IsDBNull(recset.Fields("COMPANYCODE").Value) Then
                        recset.Delete(ADODB.AffectEnum.adAffectCurrent)
                    End If
                End If

                ' With optimistic locking in immediate mode, moving off a row saves the edits made
                ' to it.
                recset.MoveNext()
            End While


            ' Keys left in NewTable matched no existing row, so each becomes a new row unless it
            ' is marked XXX.
            For Each key As String In NewTable.Keys
                Try
                    attr = NewTable.Item(key)
                    If attr.ContainsKey("TALLETO_STATUS") AndAlso attr("TALLETO_STATUS").Equals("XXX") Then
                        Continue For
                    End If

                    ' AddNew sets EQUIPMENT at once, so the field loop skips that column. Values
                    ' from attr win over every default below because their branch is tested first.
                    ' For example, a COMPANYCODE in attr beats the parameter. Unlike the update
                    ' pass, these values are not trimmed.
                    recset.AddNew("EQUIPMENT", key)
                    For Each field In recset.Fields
                        fieldName = field.name
                        If attr.Keys.Contains(field.Name) AndAlso Not field.name.Equals("XDATE") Then
                            Dim fieldType As Object = field.Type
                            ' Integer columns take a converted value. A non-numeric string throws,
                            ' and the error is recorded for that entry only; the entry is not added.
                            If (fieldType = ADODB.DataTypeEnum.adBigInt OrElse fieldType = ADODB.DataTypeEnum.adInteger) Then
                                field.Value = CInt(attr.Item(field.Name))
                            Else
                                field.Value = attr.Item(field.Name)
                            End If

                        ElseIf field.Name.Equals("XDATE") Then

                            ' A date that fails to parse, or no date key at all, leaves XDATE at
                            ' DateTime.MinValue, which the update pass later treats as undated.
                            If Not dateKey = "" Then

                                Try

                                    field.value = ParseDate(attr(dateKey))

                                Catch ex As Exception

                                    field.value = DateTime.MinValue    'new value

                                End Try
                            Else

                                field.value = DateTime.MinValue    'new value

                            End If
                        ElseIf field.name.Equals("XNOTE") AndAlso attr.Keys.Contains("NOTE") Then
                            field.Value = attr("NOTE")
                        ElseIf NumberFields.Contains(field.name) Then
                            field.value = 0
                        ElseIf field.name.Equals("INCLUDE_IN_LIST") Then
                            field.value = False
                        ElseIf field.name.Equals("COMPANYCODE") Then
                            field.value = CompanyCode
                        ElseIf field.name.Equals("TALLETO_STATUS") Then
                            field.value = "NEW"
                        ElseIf field.Name.Equals("EQUIPMENT") Then
                            'do nothing. already added
                        Else
                            field.Value = ""
                        End If

                    Next
                Catch ex As Exception
                    ' The half-filled new row is dropped, so no later move or Update saves it.
                    recset.CancelUpdate()
                    ExceptionTableEntry(ExTable, ex, True)
                End Try
            Next


            ' MoveFirst leaves the last added row, which saves it, and Update then saves any
            ' pending edits on the first row.
            If recset.RecordCount > 0 Then
                recset.MoveFirst()
                recset.Update()

            End If

        Catch ex As Exception
            ' Errors outside the per-entry handlers, such as a failed open, stop the rest of the
            ' merge but are still reported below.
            ExceptionTableEntry(ExTable, ex, True)
        End Try

        ReportExTable(ExTable)

    End Sub

    ''' <summary>
    ''' Matches on the current row's ASSET and SUBNUMBER plus iCompanyCode. An existing tbl_asset
    ''' row is overwritten by a parameterized UPDATE, otherwise an INSERT adds it with AStatus. Null
    ''' or empty values are replaced inside recset itself before sending, so the caller's row is
    ''' changed.
    ''' </summary>
    Private Sub UpdateAssetTableEntry(ByVal recset As ADODB.Recordset, ByVal iCompanyCode As String, Optional ByVal AStatus As String = "NEW")
        Try

            Dim selRecset As New ADODB.Recordset
            selRecset = DBexecute("SELECT * FROM tbl_asset WHERE ASSET = ? and SUBNUMBER = ? and COMPANYCODE = ?", recset.Fields("ASSET").Value, recset.Fields("SUBNUMBER").Value, iCompanyCode)
            If selRecset.RecordCount > 0 Then
                Dim lValues As New List(Of Object)
                Dim iQuery As String = "update tbl_asset SET "
                Dim lName As String


                For Each attr In recset.Fields ' updating all the avaible attributes
                    lName = attr.Name
                    ' Source columns DATE and NOTE are written as XDATE and XNOTE. Each appended ?
                    ' gets its value added to lValues in the same order, and the three key values
                    ' follow to fill the WHERE placeholders.
                    If ValidName(lName) Then
                        If lName = "DATE" Then lName = "XDATE"
                        If lName = "NOTE" Then lName = "XNOTE"
                        iQuery = iQuery & " " & lName & " = ?,"
                        Select Case lName
                            Case "XDATE"
                                ' Nulls become MinValue for the date, "0" for numeric columns and
                                ' a single space for text, which also replaces empty strings.
                                If IsDBNull(attr.Value) OrElse IsNothing(attr.Value) Then attr.Value = DateTime.MinValue
                                lValues.Add(attr.Value)
                            ' The case expression equals lName only for numeric columns. A numeric
                            ' column N gives Case "N" and matches, while a text column T gives
                            ' Case "T " with a trailing space, which never matches, so it falls to
                            ' Case Else.
                            Case IIf(NumberFields.Contains(lName), lName, lName & " ") 'if is a numeric field use the name for the comparison else append a space
                                If IsDBNull(attr.Value) OrElse IsNothing(attr.Value) Then attr.Value = "0"
                                lValues.Add(attr.Value)
                            Case Else

                                If IsDBNull(attr.Value) OrElse IsNothing(attr.Value) OrElse attr.value.Equals(String.Empty) Then attr.Value = " "
                                lValues.Add(attr.Value)
                        End Select
                    End If

                Next
                ' 21 is the length of "update tbl_asset SET ", so the trailing comma is cut only
                ' when at least one column was appended.
                If iQuery.Length > 21 Then
                    iQuery = iQuery.Substring(0, iQuery.Length - 1)
                End If
                iQuery = iQuery & " WHERE ASSET = ? and SUBNUMBER = ? and COMPANYCODE = ?"
                lValues.Add(recset.Fields("ASSET").Value)
                lValues.Add(recset.Fields("SUBNUMBER").Value)
                lValues.Add(iCompanyCode)
                DBexecute(iQuery, lValues.ToArray)
                Exit Sub
            End If

            ' With no existing row, the column list and the placeholder list are built in two
            ' loops. These loops must accept the same columns in the same order, so that the nth
            ' name pairs with the nth value in instList.
            Dim instList As New List(Of Object)
            Dim insQuery As String = "INSERT INTO tbl_asset ("
            Dim temp1 As String = ""


            Dim iNameF As String
            For Each ts In recset.Fields
                iNameF = ts.Name
                If iNameF = "DATE" Then iNameF = "XDATE"
                If iNameF = "NOTE" Then iNameF = "XNOTE"
                ' COMPANYCODE and TALLETO_STATUS are left out here and appended after the loop,
                ' so they take iCompanyCode and AStatus rather than the source values.
                If ValidName(iNameF) And Not iNameF.Equals("COMPANYCODE") And Not iNameF.Equals("TALLETO_STATUS") Then
                    temp1 = temp1 & iNameF & ","
                End If
            Next

            temp1 = temp1 + "COMPANYCODE"

            temp1 = temp1 & ", TALLETO_STATUS) VALUES ("


            Dim iName As String
            For Each ts In recset.Fields
                iName = ts.name
                If ValidName(iName) And Not iName.Equals("COMPANYCODE") And Not iName.Equals("TALLETO_STATUS") Then
                    temp1 = temp1 + "?,"
                    Select Case iName
                        ' This loop tests the name before renaming, so the date default applies to
                        ' a source column named DATE.
                        Case "DATE"
                            If IsDBNull(ts.Value) OrElse IsNothing(ts.Value) Then ts.Value = DateTime.MinValue
                            instList.Add(ts.Value)
                        Case IIf(NumberFields.Contains(iName), iName, iName & " ") 'if is a numeric field use the name for the comparison else append a space
                            If IsDBNull(ts.Value) OrElse IsNothing(ts.Value) Then ts.Value = "0"
                            instList.Add(ts.Value)
                        Case Else
                            If IsDBNull(ts.Value) OrElse IsNothing(ts.Value) OrElse ts.value.Equals(String.Empty) Then ts.Value = " "
                            instList.Add(ts.Value)

                    End Select
                End If
            Next

            ' Null arguments fall back to an empty company code and status NEW before they fill
            ' the last two placeholders.
            If IsNothing(iCompanyCode) Then iCompanyCode = ""

            If IsNothing(AStatus) Then AStatus = "NEW"

            temp1 = temp1 & "?"
            instList.Add(iCompanyCode)
            temp1 = temp1 & ",?)"
            instList.Add(AStatus)

            insQuery = insQuery & temp1


            DBexecute(insQuery, instList.ToArray)
        Catch ex As Exception
            ' Failures here are shown to the user in a message box instead of being collected in
            ' an exception table.
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub form_main_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

    End Sub

    Private Sub form_main_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        goodbye()
    End Sub

    Private Sub ParameterToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ParameterToolStripMenuItem1.Click
        Dim dlg As New formParameter
        dlg.ShowDialog()
    End Sub

    Private Sub ListAnzeigeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ListAnzeigeToolStripMenuItem.Click
        Dim dlg As New formConfigList
        dlg.ShowDialog()
        ' Reloads from the database after the dialog closes, so settings changed in it take effect
        ' at once.
        ClearandReadFromDB()
    End Sub

    Private Sub ConnectorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectorToolStripMenuItem.Click
        Dim dlg As New formt4sconfig
        dlg.ShowDialog()
    End Sub

    Private Sub SQLStatementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SQLStatementToolStripMenuItem.Click
        Dim dlg As New formExecSQL
        dlg.ShowDialog()
    End Sub

    Private Sub LogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogToolStripMenuItem.Click
        Dim dlg As New FormLog
        dlg.ShowDialog()
    End Sub

    Private Sub HilfeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HilfeToolStripMenuItem.Click
        OpenHelp(Me.Name)
    End Sub

End Class
