' Reads equipment rows from the SAP view V_EQUI for each asset key stored in tbl_asset and merges
' them into tbl_equipment, updating rows whose equipment number is already present and inserting
' the others. When NCoModule.UseNco is set, the code builds an RFC_READ_TABLE call itself;
' otherwise it goes through the server connection and clsRFC_Read_TABLE. Both paths cut each
' returned WA line at fixed character positions. Both keep an in-memory list of known equipment
' numbers, so a number returned twice in one run is updated rather than inserted again. Failures
' on a single row are skipped, while other errors are reported or logged.
Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    Private Sub xxxReadEquipmentFromSAPtoDB()
        Dim STD As DateTime = DateTime.Now
        Dim snum As String
        Dim cocd As String
        Dim prnr As String
        Dim pr40 As String
        Dim SESSIONnummer As String
        Dim NUMBER As String

        Try
            ' An existing destination is checked with Ping and rebuilt on failure; a missing one
            ' is created. Only when CreateNCoDest reports success does the read go ahead.
            If NCoModule.UseNco Then
                SESSIONnummer = ""
                Dim connectionValid As Boolean = True
                If NCoModule.NCoDestConnected Then
                    Try
                        NCoModule.NCoDest.Ping()
                    Catch ex As Exception
                        connectionValid = NCoModule.CreateNCoDest(False)
                    End Try
                Else
                    connectionValid = NCoModule.CreateNCoDest(False)
                End If
                If connectionValid Then

                    Dim iFunc = NCoModule.NCoDest.Repository.CreateFunction("RFC_READ_TABLE")
                    iFunc.SetValue("QUERY_TABLE", "V_EQUI")

                    Dim iSapTable = iFunc.GetTable("DATA")
                    Dim iFields = iFunc.GetTable("FIELDS")
                    Dim iOptions = iFunc.GetTable("OPTIONS")
                    ' Five field rows must be appended before they can be indexed 0 to 4. Their
                    ' order fixes the layout of each WA line that is parsed below.
                    iFields.Append()
                    iFields.Append()
                    iFields.Append()
                    iFields.Append()
                    iFields.Append()
                    iFields(0).SetValue("FIELDNAME", "EQUNR")
                    iFields(1).SetValue("FIELDNAME", "EQKTX")
                    iFields(2).SetValue("FIELDNAME", "ANLNR")
                    iFields(3).SetValue("FIELDNAME", "ANLUN")
                    iFields(4).SetValue("FIELDNAME", "BUKRS")

                    'Read assets from DB (only company codes set in ini-file --> DB)
                    Dim rstAssets As ADODB.Recordset = DataBase.Execute("SELECT * FROM tbl_asset")
                    Dim optionCounter As Integer
                    ' With no rows in tbl_asset, no filter can be built, and the sub exits before
                    ' any SAP call or table change.
                    If rstAssets.RecordCount > 0 Then
                        optionCounter = 1
                        iOptions.Append()
                        ' This row opens a parenthesis that the final ")" row closes, so every
                        ' OR'd asset key stays under the language condition. With two assets the
                        ' rows are the language row, the first key, the "OR" key and ")", so
                        ' optionCounter ends at 3.
                        iOptions(0).SetValue("TEXT", "SPRAS = '" & NCoModule.NCoDest.Language & "' AND (")
                        rstAssets.MoveFirst()
                        iOptions.Append()
                        iOptions(1).SetValue("TEXT", "BUKRS = '" & rstAssets.Fields("COMPANYCODE").Value & "' AND ANLNR = '" & _
                                                     rstAssets.Fields("ASSET").Value & "' AND ANLUN = '" & _
                                                     rstAssets.Fields("SUBNUMBER").Value & "' ")
                        rstAssets.MoveNext()
                        While Not rstAssets.EOF
                            ' optionCounter always holds the index of the row just appended, so it
                            ' is raised before each Append and SetValue pair.
                            optionCounter += 1
                            iOptions.Append()
                            iOptions(optionCounter).SetValue("TEXT", "OR BUKRS = '" & rstAssets.Fields("COMPANYCODE").Value & "' AND ANLNR = '" & _
                                                                     rstAssets.Fields("ASSET").Value & "' AND ANLUN = '" & _
                                                                     rstAssets.Fields("SUBNUMBER").Value & "' ")
                            rstAssets.MoveNext()
                        End While
                        optionCounter += 1
                        iOptions.Append()
                        iOptions(optionCounter).SetValue("TEXT", ")")

                    Else
                        Exit Sub
                    End If
                    iFunc.Invoke(NCoModule.NCoDest)

                    ' Existing equipment numbers are loaded once, with trailing blanks removed, to
                    ' decide between UPDATE and INSERT without querying per row.
                    Dim rstEquipments As ADODB.Recordset = DataBase.Execute("SELECT * FROM tbl_equipment")
                    Dim equipments As New List(Of String)
                    If rstEquipments.RecordCount > 0 Then
                        rstEquipments.MoveFirst()
                        While Not rstEquipments.EOF
                            equipments.Add(rstEquipments.Fields("EQUIPMENT").Value.TrimEnd)
                            rstEquipments.MoveNext()
                        End While
                    End If

                    For I = 0 To iSapTable.RowCount - 1
                        ' An exception anywhere in this block, for example a WA line shorter than
                        ' 78 characters, skips only this row and the loop continues.
                        Try
                            ' WA positions are EQUNR 0–17, EQKTX 18–57, ANLNR 58–69, ANLUN 70–73
                            ' and BUKRS 74–77. prnr gets the 40-character text, snum the asset,
                            ' pr40 the subnumber and cocd the company code.
                            NUMBER = iSapTable(I)("WA").GetValue.ToString.Substring(0, 18).Trim
                            prnr = iSapTable(I)("WA").GetValue.ToString.Substring(18, 40)
                            snum = iSapTable(I)("WA").GetValue.ToString.Substring(58, 12)
                            pr40 = iSapTable(I)("WA").GetValue.ToString.Substring(70, 4)
                            cocd = iSapTable(I)("WA").GetValue.ToString.Substring(74, 4)

                            If equipments.Contains(NUMBER.TrimEnd) Then
                                DBexecute("UPDATE tbl_equipment SET EQUIPMENT = ?, ASSET = ?, SUBNUMBER = ?, COMPANYCODE = ?, [TEXT] = ? WHERE EQUIPMENT = ?", _
                                          NUMBER, snum, pr40, cocd, prnr, NUMBER)
                            Else
                                ' The VALUES list is positional, so it relies on the column order
                                ' of tbl_equipment: number, company code, asset, subnumber, text,
                                ' a blank, Date.MinValue, then blanks.
                                DBexecute("INSERT INTO tbl_equipment VALUES (?, ?, ?, ?, ?, ' ', ?, ' ', ' ', ' ', ' ', ' ', ' ', ' ')", _
                                  NUMBER, cocd, snum, pr40, prnr, Date.MinValue)
                                ' Recording the new number means a later row with the same number
                                ' in this result takes the UPDATE branch.
                                equipments.Add(NUMBER)
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If

            Else
                Try
                    ' When there is no connection, one login attempt is made, and the connection
                    ' is checked again before anything is read.
                    If Not server.IsConnected Then
                        SAP_Login(False, False)
                    End If

                    If server.IsConnected Then

                        Cursor.Current = Cursors.WaitCursor

                        Dim rfcReadTable As New clsRFC_Read_TABLE
                        Dim valTab1 As New List(Of String)
                        Dim valTab2 As New List(Of String)
                        valTab1.Add("EQUNR")
                        valTab1.Add("EQKTX")
                        valTab1.Add("ANLNR")
                        valTab1.Add("ANLUN")
                        valTab1.Add("BUKRS")

                        Dim rstAssets As ADODB.Recordset = DataBase.Execute("SELECT * FROM tbl_asset")

                        'Read assets from DB (only company codes set in ini-file --> DB)
                        If rstAssets.RecordCount > 0 Then
                            rstAssets.MoveFirst()
                            ' These option rows use the same asset-key OR chain as the NCo path
                            ' but carry no language clause or parentheses.
                            valTab2.Add("BUKRS = '" & rstAssets.Fields("COMPANYCODE").Value & "' AND ANLNR = '" & _
                                        rstAssets.Fields("ASSET").Value & "' AND ANLUN = '" & _
                                        rstAssets.Fields("SUBNUMBER").Value & "' ")
                            rstAssets.MoveNext()
                            While Not rstAssets.EOF
                                valTab2.Add("OR BUKRS = '" & rstAssets.Fields("COMPANYCODE").Value & "' AND ANLNR = '" & _
                                            rstAssets.Fields("ASSET").Value & "' AND ANLUN = '" & _
                                            rstAssets.Fields("SUBNUMBER").Value & "' ")
                                rstAssets.MoveNext()
                            End While
                        Else
                            Exit Sub
                        End If

                        ' The returned object's Rows are read below with 1-based indexes.
                        Dim obj = rfcReadTable.SetParams("V_EQUI", valTab1, valTab2)

                        Dim rstEquipments As ADODB.Recordset = DataBase.Execute("SELECT * FROM tbl_equipment")
                        Dim equipments As New List(Of String)
                        If rstEquipments.RecordCount > 0 Then
                            rstEquipments.MoveFirst()
                            While Not rstEquipments.EOF
                                ' Here numbers are trimmed at both ends and stored once each,
                                ' while the NCo path trims only the end.
                                If Not equipments.Contains(rstEquipments.Fields("EQUIPMENT").Value.Trim) Then
                                    equipments.Add(rstEquipments.Fields("EQUIPMENT").Value.Trim)
                                End If
                                rstEquipments.MoveNext()
                            End While
                        End If

                        ' The loop runs from 1 to Count, matching the 1-based Rows, whereas the
                        ' NCo loop runs from 0.
                        For I As Integer = 1 To obj.Rows.Count
                            Try
                                NUMBER = obj.rows(I).Value("WA").Substring(0, 18).Trim
                                prnr = obj.rows(I).Value("WA").Substring(18, 40)
                                snum = obj.rows(I).Value("WA").Substring(58, 12)
                                pr40 = obj.rows(I).Value("WA").Substring(70, 4)
                                cocd = obj.rows(I).value("WA").Substring(74, 4)

                                If equipments.Contains(NUMBER.Trim) Then
                                    ' Unlike the NCo path, this UPDATE leaves the EQUIPMENT column
                                    ' unchanged.
                                    DBexecute("UPDATE tbl_equipment SET ASSET = ?, SUBNUMBER = ?, COMPANYCODE = ?, [TEXT] = ? WHERE EQUIPMENT = ?", _
                                               snum, pr40, cocd, prnr, NUMBER)
                                Else
                                    DBexecute("INSERT INTO tbl_equipment VALUES (?, ?, ?, ?, ?, ' ', ?, ' ', ' ', ' ', ' ', ' ', ' ', ' ')", _
                                              NUMBER, cocd, snum, pr40, prnr, Date.MinValue)
                                    ' The trimmed form is stored so that it matches the Trim
                                    ' comparison above.
                                    equipments.Add(NUMBER.Trim)
                                End If
                            Catch ex As Exception

                            End Try
                        Next
                    End If
                Catch ex As Exception
                    ' Errors on this path go to ReportException and never reach the outer
                    ' handler's message box.
                    ReportException(ex, False)
                End Try
            End If

        Catch ex As Exception
            ' Errors not caught in an inner block are shown to the user and also written to the
            ' log as errors.
            MsgBox(ex.Message)
            LogEntry(ex.Message, LogTypes.LogTypeError, "", "")
        End Try

    End Sub

End Class
