''' <summary>
''' Wraps BAPI_FIXEDASSET_GETLIST. New checks the logon and adds the function; each SetParams call
''' adds it again, so every call starts from empty parameters and tables.
''' </summary>
Public Class clsRFC_BAPI_FIXEDASSET_GETLIST
#Region "Klassenvariablen "
    ''' <summary>
    ''' Holds the BAPI_FIXEDASSET_GETLIST function object. It stays Nothing when the constructor
    ''' finds no connection, which makes isOK False and both parameter methods return Nothing. Each
    ''' parameter call replaces it with a newly added one.
    ''' </summary>
    Private msapRFC    ' RFC Connection Object
    ''' <summary>
    ''' The SAP.Functions collection, late bound through COM. Its Connection comes from
    ''' server.Connection2, and every function object this class uses is added through it.
    ''' </summary>
    Private msapRFCC

#End Region

    '***********************************************************
    '   Initialize
    '***********************************************************

    Public Sub New()
        ' CreateObject runs before the Try block, so a failure to create the COM object reaches
        ' the caller of New instead of going to ReportException.
        msapRFCC = CreateObject("SAP.Functions", "")

        Try
            ' Without a connection only the message is shown. msapRFC stays Nothing, and the
            ' object is still built, so callers must check isOK.
            If server.IsConnected Then

                ' The connection is assigned before the first Add, and the code keeps that order.
                msapRFCC.Connection = server.Connection2

                msapRFC = Me.msapRFCC.Add("BAPI_FIXEDASSET_GETLIST")
                Me.msapRFCC.Add("BAPI_FIXEDASSET_GETLIST") '    ' ' nicht entfernen, dient der Umbenennung
            Else
                MsgBox("Bitte einloggen", vbOKOnly, "clsRFCNotConnected")
            End If
        Catch ex As Exception
            ' The exception is only reported and not rethrown, so New returns normally. isOK then
            ' tells whether the function object was added.
            ReportException(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' True once the constructor or a later parameter call has stored a function object in msapRFC.
    ''' </summary>
    ReadOnly Property isOK As Boolean
        Get
            Return Not (msapRFC Is Nothing)
        End Get
    End Property
    '''***********************************************************
    ''' <summary>
    ''' Parameters
    ''' </summary>
    '''

    Public Function xxxSetParams(
                              iCOMPANYCODE As String,
                              Optional iMAXENTRIES As String = "0",
                              Optional iInvKz As Boolean = False,
                              Optional iDepreciationArea As String = Nothing,
                              Optional AssetClassArray As String() = Nothing,
                              Optional CostCenterArray As String() = Nothing
                              ) As ADODB.Recordset

        ' Builds the same request as SetParams below but returns an ADODB recordset. On a .NET
        ' exception it returns Nothing. On a BAPI exception it returns an empty, unopened
        ' recordset. Otherwise it returns what CombineRS makes of the result tables.
        Dim counter As Integer = 1

        Dim REQUESTEDTABLES_GENERALDATA

        Dim SELECTIONCRITERIA
        Dim hasDepreciationArea As Boolean

        Dim COMPANYCODE
        Dim MAXENTRIES
        Dim REQUESTEDTABLESX
        Dim DEPRECIATIONAREA

        Dim ADOrs As ADODB.Recordset = Nothing

        ' Nothing becomes an empty array, so the selection loops below run zero times instead of
        ' failing on Count.
        If IsNothing(CostCenterArray) Then CostCenterArray = {}
        If IsNothing(AssetClassArray) Then AssetClassArray = {}

        ' Nothing and "" both mean no area. Any other text, for example "01", sets
        ' hasDepreciationArea. That adds the DEPRECIATIONAREAVALS flag, passes the area to the
        ' BAPI and maps that table after the call.
        If IsDBNull(iDepreciationArea) OrElse IsNothing(iDepreciationArea) OrElse String.Empty.Equals(iDepreciationArea) Then
            hasDepreciationArea = False
        Else
            hasDepreciationArea = True
        End If

        Try

            ' This guard sees the object the constructor stored. If the constructor found no
            ' connection, the method returns Nothing without a message.
            If IsNothing(msapRFC) Then
                Return Nothing
            End If
            ' A fresh function object per call, so no selection row or flag of an earlier call
            ' stays set.
            msapRFC = msapRFCC.Add("BAPI_FIXEDASSET_GETLIST")

            ' This runs before anything is set. It only warns, and the call still goes ahead.
            If msapRFC.Exception.ToString <> "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            End If

            ' Created before the call, so a BAPI exception later leaves this empty recordset as
            ' the return value, and it is not Nothing.
            ADOrs = New ADODB.Recordset

            ' Exports returns handles to the function's import parameters. Setting .Value on a
            ' handle, or a named field of a structure handle, writes into the request.
            COMPANYCODE = msapRFC.Exports("COMPANYCODE")
            MAXENTRIES = msapRFC.Exports("MAXENTRIES")
            REQUESTEDTABLESX = msapRFC.Exports("REQUESTEDTABLESX")
            DEPRECIATIONAREA = msapRFC.Exports("DEPRECIATIONAREA")

            COMPANYCODE.Value = iCOMPANYCODE
            MAXENTRIES.Value = iMAXENTRIES
            ' GENERALDATA, INVENTORY and TIMEDEPENDENTDATA are flagged on every call, because all
            ' three are mapped after the call.
            REQUESTEDTABLESX("GENERALDATA") = "X"
            REQUESTEDTABLESX("INVENTORY") = "X"
            REQUESTEDTABLESX("TIMEDEPENDENTDATA") = "X"


            ' The table handles are taken before Call. After Call the same handles are read, so no
            ' second lookup is needed.
            REQUESTEDTABLES_GENERALDATA = msapRFC.Tables("GENERALDATA")
            Dim REQUESTEDTABLES_INVENTORY = msapRFC.Tables("INVENTORY")
            Dim REQUESTEDTABLES_TIMEDEPENDENTDATA = msapRFC.Tables("TIMEDEPENDENTDATA")

            SELECTIONCRITERIA = msapRFC.Tables("SELECTIONCRITERIA")
            Dim DEPRECIATIONAREAVALS = msapRFC.Tables("DEPRECIATIONAREAVALS")

            ' The area value and its table flag are set only together. Without an area,
            ' DEPRECIATIONAREAVALS is fetched as a handle but never mapped.
            If hasDepreciationArea Then
                REQUESTEDTABLESX("DEPRECIATIONAREAVALS") = "X"
                DEPRECIATIONAREA.Value = iDepreciationArea
            End If

            ' i counts the selection rows added so far. Rows are addressed from 1, so after each
            ' Add the new row is Rows(i). Example: iInvKz True, cost centers {"A", "", "B"}, asset
            ' classes {"C"} gives row 1 INVENTORY, 2 "A", 3 "B", 4 "C". The empty entry adds no
            ' row and uses no index.
            Dim i As Integer = 0
            If iInvKz Then
                SELECTIONCRITERIA.Rows.Add()
                i = i + 1
                ' The fixed index 1 fits only because this row is added first, into the empty
                ' table of a newly added function object.
                SELECTIONCRITERIA.Rows(1).Value("PARAMETER") = "INVENTORY"
                SELECTIONCRITERIA.Rows(1).Value("FIELD") = "INCLUDE_IN_LIST"
                SELECTIONCRITERIA.Rows(1).Value("SIGN") = "I"
                SELECTIONCRITERIA.Rows(1).Value("OPTION") = "EQ"
                SELECTIONCRITERIA.Rows(1).Value("LOW") = "X"
            End If



            ' Each non-empty cost center becomes one row: sign I, option EQ, the cost center as
            ' LOW, on TIMEDEPENDENTDATA-COSTCENTER.
            For j As Integer = 0 To CostCenterArray.Count - 1
                If Not String.IsNullOrEmpty(CostCenterArray(j)) Then
                    SELECTIONCRITERIA.Rows.Add() : i = i + 1
                    SELECTIONCRITERIA.Rows(i).Value("PARAMETER") = "TIMEDEPENDENTDATA"
                    SELECTIONCRITERIA.Rows(i).Value("FIELD") = "COSTCENTER"
                    SELECTIONCRITERIA.Rows(i).Value("SIGN") = "I"
                    SELECTIONCRITERIA.Rows(i).Value("OPTION") = "EQ"
                    SELECTIONCRITERIA.Rows(i).Value("LOW") = CostCenterArray(j)
                End If
            Next

            ' Asset classes follow the cost centers and continue the same numbering in i, each on
            ' GENERALDATA-ASSETCLASS.
            For k As Integer = 0 To AssetClassArray.Count - 1
                If Not String.IsNullOrEmpty(AssetClassArray(k)) Then
                    SELECTIONCRITERIA.Rows.Add() : i = i + 1
                    SELECTIONCRITERIA.Rows(i).Value("PARAMETER") = "GENERALDATA"
                    SELECTIONCRITERIA.Rows(i).Value("FIELD") = "ASSETCLASS"
                    SELECTIONCRITERIA.Rows(i).Value("SIGN") = "I"
                    SELECTIONCRITERIA.Rows(i).Value("OPTION") = "EQ"
                    SELECTIONCRITERIA.Rows(i).Value("LOW") = AssetClassArray(k)
                End If
            Next


            ' A second check once all parameters are set. Like the first, it only shows a message
            ' and the call still runs.
            If msapRFC.Exception.ToString <> "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            End If

            msapRFC.Call()

            ' After a failed call only the message is shown. No table is mapped, and ADOrs stays
            ' the empty recordset created above.
            If msapRFC.Exception.ToString <> "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            Else

                Dim ADOrsGeneraldata As New ADODB.Recordset
                Dim ADOrsInventory As New ADODB.Recordset
                Dim ADOrsTimeDependent As New ADODB.Recordset
                ' Left unassigned when no area was given, so CombineRS then receives Nothing for
                ' the fourth table.
                Dim ADOrsDeprecArea As ADODB.Recordset

                Dim mergeTime = DateTime.Now

                server.MapAdoRs(REQUESTEDTABLES_GENERALDATA, ADOrsGeneraldata)
                server.MapAdoRs(REQUESTEDTABLES_INVENTORY, ADOrsInventory)
                server.MapAdoRs(REQUESTEDTABLES_TIMEDEPENDENTDATA, ADOrsTimeDependent)
                If hasDepreciationArea Then
                    ADOrsDeprecArea = New ADODB.Recordset
                    server.MapAdoRs(DEPRECIATIONAREAVALS, ADOrsDeprecArea)
                End If


                ADOrs = CombineRS(ADOrsGeneraldata, ADOrsInventory, ADOrsTimeDependent, ADOrsDeprecArea)

            End If

            ' Drops these local references to the COM parameter objects. The function object
            ' itself stays in msapRFC until the next call replaces it.
            REQUESTEDTABLES_GENERALDATA = Nothing
            COMPANYCODE = Nothing
            MAXENTRIES = Nothing

        Catch excobj As Exception
            ' Any .NET exception, from the COM calls or from mapping, is shown to the user, and
            ' the caller gets Nothing.
            MsgBox(excobj.Message)
            ADOrs = Nothing
        End Try

        Return ADOrs

    End Function



    '''***********************************************************
    ''' <summary>
    ''' List of fixed Asset
    ''' </summary>
    '''

    Public Function SetParams(
                              iCOMPANYCODE As String,
                              Optional iMAXENTRIES As String = "0",
                              Optional iInvKz As Boolean = False,
                              Optional iDepreciationArea As String = Nothing,
                              Optional AssetClassArray As String() = Nothing,
                              Optional CostCenterArray As String() = Nothing
                              ) As Dictionary(Of String, Dictionary(Of String, String))

        Dim counter As Integer = 1

        Dim REQUESTEDTABLES_GENERALDATA

        Dim SELECTIONCRITERIA
        Dim hasDepreciationArea As Boolean

        Dim COMPANYCODE
        Dim MAXENTRIES
        Dim REQUESTEDTABLESX
        Dim DEPRECIATIONAREA

        ' Starts empty, so a BAPI exception after the call returns an empty dictionary. A missing
        ' function object or a .NET exception returns Nothing.
        Dim result As New Dictionary(Of String, Dictionary(Of String, String))

        If IsNothing(CostCenterArray) Then CostCenterArray = {}
        If IsNothing(AssetClassArray) Then AssetClassArray = {}

        If IsDBNull(iDepreciationArea) OrElse IsNothing(iDepreciationArea) OrElse String.Empty.Equals(iDepreciationArea) Then
            hasDepreciationArea = False
        Else
            hasDepreciationArea = True
        End If

        Try

            If IsNothing(msapRFC) Then
                Return Nothing
            End If
            ' A fresh function object per call, so no selection row or flag of an earlier call
            ' stays set.
            msapRFC = msapRFCC.Add("BAPI_FIXEDASSET_GETLIST")

            If msapRFC.Exception.ToString <> "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            End If


            COMPANYCODE = msapRFC.Exports("COMPANYCODE")
            MAXENTRIES = msapRFC.Exports("MAXENTRIES")
            REQUESTEDTABLESX = msapRFC.Exports("REQUESTEDTABLESX")
            DEPRECIATIONAREA = msapRFC.Exports("DEPRECIATIONAREA")

            COMPANYCODE.Value = iCOMPANYCODE
            MAXENTRIES.Value = iMAXENTRIES
            REQUESTEDTABLESX("GENERALDATA") = "X"
            REQUESTEDTABLESX("INVENTORY") = "X"
            REQUESTEDTABLESX("TIMEDEPENDENTDATA") = "X"


            REQUESTEDTABLES_GENERALDATA = msapRFC.Tables("GENERALDATA")
            Dim REQUESTEDTABLES_INVENTORY = msapRFC.Tables("INVENTORY")
            Dim REQUESTEDTABLES_TIMEDEPENDENTDATA = msapRFC.Tables("TIMEDEPENDENTDATA")

            SELECTIONCRITERIA = msapRFC.Tables("SELECTIONCRITERIA")
            Dim DEPRECIATIONAREAVALS = msapRFC.Tables("DEPRECIATIONAREAVALS")

            If hasDepreciationArea Then
                REQUESTEDTABLESX("DEPRECIATIONAREAVALS") = "X"
                DEPRECIATIONAREA.Value = iDepreciationArea
            End If

            ' The same numbering as in xxxSetParams: the inventory row, if any, is row 1, and each
            ' later row goes to Rows(i) right after its Add.
            Dim i As Integer = 0
            If iInvKz Then
                SELECTIONCRITERIA.Rows.Add()
                i = i + 1
                SELECTIONCRITERIA.Rows(1).Value("PARAMETER") = "INVENTORY"
                SELECTIONCRITERIA.Rows(1).Value("FIELD") = "INCLUDE_IN_LIST"
                SELECTIONCRITERIA.Rows(1).Value("SIGN") = "I"
                SELECTIONCRITERIA.Rows(1).Value("OPTION") = "EQ"
                SELECTIONCRITERIA.Rows(1).Value("LOW") = "X"
            End If



            For j As Integer = 0 To CostCenterArray.Count - 1
                If Not String.IsNullOrEmpty(CostCenterArray(j)) Then
                    SELECTIONCRITERIA.Rows.Add() : i = i + 1
                    SELECTIONCRITERIA.Rows(i).Value("PARAMETER") = "TIMEDEPENDENTDATA"
                    SELECTIONCRITERIA.Rows(i).Value("FIELD") = "COSTCENTER"
                    SELECTIONCRITERIA.Rows(i).Value("SIGN") = "I"
                    SELECTIONCRITERIA.Rows(i).Value("OPTION") = "EQ"
                    SELECTIONCRITERIA.Rows(i).Value("LOW") = CostCenterArray(j)
                End If
            Next

            For k As Integer = 0 To AssetClassArray.Count - 1
                If Not String.IsNullOrEmpty(AssetClassArray(k)) Then
                    SELECTIONCRITERIA.Rows.Add() : i = i + 1
                    SELECTIONCRITERIA.Rows(i).Value("PARAMETER") = "GENERALDATA"
                    SELECTIONCRITERIA.Rows(i).Value("FIELD") = "ASSETCLASS"
                    SELECTIONCRITERIA.Rows(i).Value("SIGN") = "I"
                    SELECTIONCRITERIA.Rows(i).Value("OPTION") = "EQ"
                    SELECTIONCRITERIA.Rows(i).Value("LOW") = AssetClassArray(k)
                End If
            Next

            If msapRFC.Exception.ToString <> "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            End If

            msapRFC.Call()

            If msapRFC.Exception.ToString <> "" Then
                MsgBox("RFC Exception raised: " + msapRFC.Exception.ToString)
            Else

                Dim mergeTime = DateTime.Now

                ' MapArray turns each result table into an array of string dictionaries. These are
                ' built only when the call raised no exception.
                Dim Generaldata() As Dictionary(Of String, String) = server.MapArray(REQUESTEDTABLES_GENERALDATA)
                Dim Inventory() As Dictionary(Of String, String) = server.MapArray(REQUESTEDTABLES_INVENTORY)
                Dim TimeDependent() As Dictionary(Of String, String) = server.MapArray(REQUESTEDTABLES_TIMEDEPENDENTDATA)
                Dim DeprecArea() As Dictionary(Of String, String)

                ' DeprecArea is Nothing when no area was given, matching the table that was not
                ' requested.
                If hasDepreciationArea Then
                    DeprecArea = server.MapArray(DEPRECIATIONAREAVALS)
                Else
                    DeprecArea = Nothing
                End If


                ' The merged dictionary from CombineArray replaces the empty one and is what the
                ' caller receives.
                result = CombineArray(Generaldata, Inventory, TimeDependent, DeprecArea)

            End If

            REQUESTEDTABLES_GENERALDATA = Nothing
            COMPANYCODE = Nothing
            MAXENTRIES = Nothing

        Catch excobj As Exception
            MsgBox(excobj.Message)
            result = Nothing
        End Try

        Return result

    End Function

    '**********************************************************
    '  Combine 
    '***********************************************************

    Private Function xxxxxCombineRS(tabGENERALDATA As ADODB.Recordset, tabINVENTORY As ADODB.Recordset, tabTIMEDEPENDENT As ADODB.Recordset) As ADODB.Recordset
        ' Builds one flat recordset from the three tables. The column layout comes first, then one
        ' row per GENERALDATA record, with matching INVENTORY and TIMEDEPENDENT values joined on
        ' ASSET and SUBNUMBER.
        Dim count As Integer
        Dim fldName As String
        Dim fldSize As Integer

        Dim result As ADODB.Recordset = New ADODB.Recordset

        ' Every GENERALDATA column is copied as fixed-length text of its defined size. This
        ' includes ASSET and SUBNUMBER, which the joins read from GENERALDATA.
        For count = 0 To tabGENERALDATA.Fields.Count - 1
            fldName = tabGENERALDATA.Fields(count).Name
            fldSize = tabGENERALDATA.Fields(count).DefinedSize
            result.Fields.Append(fldName, ADODB.DataTypeEnum.adChar, fldSize)
        Next
        For count = 0 To tabINVENTORY.Fields.Count - 1
            fldName = tabINVENTORY.Fields(count).Name
            ' ASSET and SUBNUMBER already come from GENERALDATA, and appending a second field with
            ' the same name would fail.
            If fldName = "ASSET" Then Continue For
            If fldName = "SUBNUMBER" Then Continue For
            ' DATE becomes a timestamp column with no size, and every other INVENTORY column
            ' becomes text.
            If fldName = "DATE" Then
                result.Fields.Append(fldName, ADODB.DataTypeEnum.adDBTimeStamp)
            Else
                fldSize = tabINVENTORY.Fields(count).DefinedSize
                result.Fields.Append(fldName, ADODB.DataTypeEnum.adChar, fldSize)
            End If
        Next
        ' From TIMEDEPENDENT only ROOM and COSTCENTER are taken. Each is appended only if the
        ' table has it, while the copy loop below writes both unconditionally.
        For count = 0 To tabTIMEDEPENDENT.Fields.Count - 1
            fldName = tabTIMEDEPENDENT.Fields(count).Name
            If fldName = "ROOM" Then
                fldSize = tabTIMEDEPENDENT.Fields(count).DefinedSize
                result.Fields.Append(fldName, ADODB.DataTypeEnum.adChar, fldSize)
            End If
            If fldName = "COSTCENTER" Then
                fldSize = tabTIMEDEPENDENT.Fields(count).DefinedSize
                result.Fields.Append(fldName, ADODB.DataTypeEnum.adChar, fldSize)
            End If
        Next

        ' The field list is complete before Open, which opens the recordset as an in-memory set
        ' with a client cursor that rows are then added to.
        result.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        result.Open()

        Dim Field
        Dim FieldInva

        If tabGENERALDATA.RecordCount > 0 Then
            tabGENERALDATA.MoveFirst()
            While Not tabGENERALDATA.EOF
                result.AddNew()

                For Each Field In tabGENERALDATA.Fields
                    ' The source Field object is assigned and its default Value property is used
                    ' through late binding. The same happens for the inventory copy below.
                    result.Fields(Field.name).Value = tabGENERALDATA.Fields(Field.name)
                Next

                ' For each general row the whole INVENTORY table is scanned from the start. Only
                ' the first row with equal ASSET and SUBNUMBER is copied, and Exit While stops the
                ' scan.
                If tabINVENTORY.RecordCount > 0 Then
                    tabINVENTORY.MoveFirst()
                    While Not tabINVENTORY.EOF
                        If tabINVENTORY.Fields("ASSET").Value = tabGENERALDATA.Fields("ASSET").Value _
                            And tabINVENTORY.Fields("SUBNUMBER").Value = tabGENERALDATA.Fields("SUBNUMBER").Value Then
                            For Each FieldInva In tabINVENTORY.Fields
                                ' This copies every inventory column, including ASSET and
                                ' SUBNUMBER. They exist in the result from GENERALDATA and receive
                                ' the same values.
                                result.Fields(FieldInva.name).Value = tabINVENTORY.Fields(FieldInva.name)
                            Next
                            Exit While
                        End If
                        tabINVENTORY.MoveNext()
                    End While
                End If

                ' Unlike the inventory scan, this one does not stop at a match, so each matching
                ' row overwrites the last. Example: asset 1000, subnumber 0, with rows for cost
                ' centers A and then B leaves B in the result.
                If tabTIMEDEPENDENT.RecordCount > 0 Then
                    tabTIMEDEPENDENT.MoveFirst()
                    While Not tabTIMEDEPENDENT.EOF
                        If tabTIMEDEPENDENT.Fields("ASSET").Value = tabGENERALDATA.Fields("ASSET").Value _
                        And tabTIMEDEPENDENT.Fields("SUBNUMBER").Value = tabGENERALDATA.Fields("SUBNUMBER").Value Then
                            result.Fields("ROOM").Value = tabTIMEDEPENDENT.Fields("ROOM").Value
                            result.Fields("COSTCENTER").Value = tabTIMEDEPENDENT.Fields("COSTCENTER").Value
                        End If
                        tabTIMEDEPENDENT.MoveNext()
                    End While
                End If
                ' The next general row follows. A general row without any match keeps empty
                ' inventory, ROOM and COSTCENTER columns.
                tabGENERALDATA.MoveNext()

            End While
        End If


        Return result
    End Function

#Region "Events"
    ''' <summary>
    ''' Both parameters are passed by value, so a handler that sets blnCancel does not change the
    ''' raiser's variable.
    ''' </summary>
    Public Event FetchInProgress(lngRecord As Long, blnCancel As Boolean)
    Public Event FetchComplete(lngRecords As Long)
    Public Event BAPIStatus(strType As String, strMessage As String)
#End Region

End Class
