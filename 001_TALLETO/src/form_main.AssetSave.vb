' Turns the rows of a grid into a dictionary of field maps keyed by asset, subnumber and company
' code, then hands that whole dictionary to UpdateAssetTableFromDictionary in one call. Rows are
' filtered by an information column, and then by a checkbox column or a status value. Blank cells
' are normalised in the grid itself before their text is copied. Per-row exceptions are gathered
' in a hashtable and reported once in the Finally block, so one bad row does not stop the rest.
Partial Public Class form_main
    Inherits Form

    ''' <summary>
    ''' Returns the number of distinct keys queued for update, or 0 when an exception escapes the
    ''' row loop; a non-empty SStatus replaces the checkbox test with a match on TALLETO_STATUS.
    ''' </summary>
    Public Function UpdateAssetTablefromGrid(ByRef DataGridViewX As DataGridView, Optional ByVal SStatus As String = "", Optional ByVal AStatus As String = "NEW") As Integer
        Dim exTable As New Hashtable
        Dim Updated As Integer
        Try
            Updated = 0
            Dim assets = New Dictionary(Of String, Dictionary(Of String, String))
            For rowi As Integer = 0 To DataGridViewX.RowCount - 1
                Dim row = DataGridViewX.Rows(rowi)
                ' Rows whose information cell text begins with "3" are left out entirely; without
                ' that column every row is considered.
                If Not (DataGridViewX.Columns.Contains(InformationColumnName) AndAlso (row.Cells(InformationColumnName).Value & "").StartsWith("3")) Then
                    Dim fields = New Dictionary(Of String, String)()

                    Try
                        ' These rows skip the checkbox and status filter and queue only
                        ' TALLETO_STATUS, with no other fields.
                        If row.Cells("TALLETO_STATUS").Value = "XXX" Then
                            fields.Add("TALLETO_STATUS", "XXX")
                            ' When several rows share a key, only the first is queued and counted;
                            ' later rows are dropped without notice.
                            If Not assets.ContainsKey(row.Cells("ASSET").Value & row.Cells("SUBNUMBER").Value & row.Cells("COMPANYCODE").Value) Then
                                assets.Add(row.Cells("ASSET").Value & row.Cells("SUBNUMBER").Value & row.Cells("COMPANYCODE").Value, fields)
                                Updated += 1
                            End If
                            Continue For
                        End If
                        Dim skiprow As Boolean = False
                        ' The checkbox column acts as the filter, so fields gathered from columns
                        ' before it are thrown away when the row is skipped.
                        For Each col As DataGridViewColumn In DataGridViewX.Columns
                            If col.Name = CheckBoxColumnName Then
                                If SStatus = "" Then
                                    Dim check = row.Cells(col.Name).Value
                                    If check = False Then skiprow = True : Exit For Else Continue For
                                Else
                                    Dim check = row.Cells("TALLETO_STATUS").Value
                                    If check <> SStatus Then skiprow = True : Exit For Else Continue For
                                End If
                                Continue For
                            ElseIf Not ValidName(col.Name) Then
                                Continue For
                            Else
                                Select Case col.Name
                                    ' For a name in NumberFields the case expression equals the
                                    ' name and this branch runs; for any other name the appended
                                    ' space makes it unequal, so control falls through to the
                                    ' later cases. Example: a NumberFields column whose cell holds
                                    ' "abc" is overwritten with 0 and queued as "0".
                                    Case IIf(NumberFields.Contains(col.Name), col.Name, col.Name & " ")
                                        If IsDBNull(row.Cells(col.Name).Value) OrElse IsNothing(row.Cells(col.Name).Value) OrElse Not IsNumeric(row.Cells(col.Name).Value) Then
                                            row.Cells(col.Name).Value = 0
                                        End If
                                        fields.Add(col.Name, row.Cells(col.Name).Value.ToString())
                                    ' XDATE and XNOTE are sent under the keys DATE and NOTE.
                                    Case "XDATE"
                                        If IsDBNull(row.Cells(col.Name).Value) OrElse IsNothing(row.Cells(col.Name).Value) OrElse row.Cells(col.Name).Value.Equals(String.Empty) Then
                                            row.Cells(col.Name).Value = " "
                                        End If
                                        fields.Add("DATE", row.Cells(col.Name).Value.ToString())
                                    Case "XNOTE"
                                        If IsDBNull(row.Cells(col.Name).Value) OrElse IsNothing(row.Cells(col.Name).Value) OrElse row.Cells(col.Name).Value.Equals(String.Empty) Then
                                            row.Cells(col.Name).Value = " "
                                        End If
                                        fields.Add("NOTE", row.Cells(col.Name).Value.ToString())
                                    Case Else
                                        ' Null, Nothing or empty cells are written back to the
                                        ' grid as a single space, so the user sees the change too.
                                        If IsDBNull(row.Cells(col.Name).Value) OrElse IsNothing(row.Cells(col.Name).Value) OrElse row.Cells(col.Name).Value.Equals(String.Empty) Then
                                            row.Cells(col.Name).Value = " "
                                        End If
                                        fields.Add(col.Name, row.Cells(col.Name).Value.ToString())
                                End Select
                            End If
                        Next

                        If skiprow Then Continue For

                        If Not assets.ContainsKey(row.Cells("ASSET").Value & row.Cells("SUBNUMBER").Value & row.Cells("COMPANYCODE").Value) Then
                            assets.Add(row.Cells("ASSET").Value & row.Cells("SUBNUMBER").Value & row.Cells("COMPANYCODE").Value, fields)
                            Updated += 1
                        End If

                    Catch ex As Exception
                        ' The error is recorded and the loop moves on; a row that fails before
                        ' being added queues nothing.
                        ExceptionTableEntry(exTable, ex, True)
                    End Try
                End If
            Next
            ' All queued rows are written in one call after the loop, so nothing is sent if the
            ' loop raises outside a row's Try.
            UpdateAssetTableFromDictionary(assets, "")
            Return Updated
        Catch ex As Exception
            ReportException(ex, False)
            Return 0
        Finally
            ' Runs on success and failure alike, so row errors are reported even when the call
            ' returns 0.
            ReportExTable(exTable)
        End Try
    End Function
End Class
