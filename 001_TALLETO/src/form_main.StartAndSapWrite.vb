' Sends asset records marked SND from the local ADO database to SAP through
' BAPI_FIXEDASSET_CHANGE, handles the SAP login dialog, and builds the main form by loading
' settings and opening the shared DataBase connection. SendfromTabtoSAP picks one of two paths
' from NCoModule.UseNco. The NCo path collects each successful call into a single RfcTransaction
' that is committed after the loop. The other path uses wrapper classes with a commit or rollback
' after every record. Both paths write DON or ERR into TALLETO_STATUS row by row and then reload
' the grid, so the constructor must already have opened DataBase.
Imports SAP.Middleware.Connector
Imports SelfHostedWcf

Partial Public Class form_main
    Inherits System.Windows.Forms.Form

    Public Commandlinequery As String = String.Empty
    Public Commandlinelinkname As String = String.Empty
    ''' <summary>
    ''' Filled in the constructor from a "-o" or "-odbc" command-line argument; when it is non-empty
    ''' it overrides the connection string from settings.
    ''' </summary>
    Public CommandlineODBC As String = String.Empty

    Private dataSetListtemp As New List(Of Dataset)

    Public RowStatus As New List(Of GridViewEquipmentStatus)
    Public DGVImages() As Image = {My.Resources.Weiss9, My.Resources.DreieckUnten9, My.Resources.DreieckRechts9, My.Resources.Weiss9, My.Resources.DreieckGrauRechts9}
    Public CoreColumns() As String = New String() {"ID", "ASSET", "SUBNUMBER", "COMPANYCODE"}

    Public DGVToEquiTbl As New Hashtable
    Public EquiTblToDGV As New Hashtable

    Public readingFromDB As Boolean = False
    Public StatusColorTable As New Dictionary(Of String, System.Drawing.Color)
    Public ColorsChanged As Boolean = False
    ''' <summary>
    ''' Contains the codes this form writes back to tbl_asset: SND selects rows for upload, and DON
    ''' or ERR records the outcome; the last entry is a single space.
    ''' </summary>
    Public StatusOptions() As String = {"AOK", "CHK", "DAM", "DON", "DRU", "ENT", "ERR", "INV", "LST", "NEW", "OK", "OK2", "REM", "SCN", "SND", " "}

    Public showImage As Boolean = True
    Public assetsShown As Integer = 0
    Public assetsTotal As Integer = 0
    Public equipmentsShown As Integer = 0
    Public equipmentsTotal As Integer = 0
    Public runcount As Integer = 0
    Public DateArrayBuilt As Boolean = False
    Public ShowEquipment As Boolean = True
    Private currentFilter As New FilterOptions

#Region "export to SAP"

    ''' <summary>
    ''' Uploads every tbl_asset row whose TALLETO_STATUS is SND and marks each row DON or ERR with a
    ''' note in SAPERROR; afterwards it refreshes DataGridView1 and the equipment rows.
    ''' </summary>
    Sub SendfromTabtoSAP()
        Dim DestReturn As Boolean
        Dim TransactionFilled As Boolean
        Dim myRecordset As ADODB.Recordset
        Dim Zeilenanzahl As Integer
        Dim RfcException As Exception

        'NCo alocated data containers for call of FM_Export
        Dim myInventory, myInventorx, sapReturn As IRfcStructure
        Dim progressbar As FormProgressBar
        Dim nco_SAP_Function_Call As IRfcFunction
        Dim nco_SAP_Transaction As RfcTransaction

        Dim paramIndex As Integer
        Dim sapDate As String
        Dim RfcException2 As Exception
        Dim sapMessage As String
        Dim retryStart As DateTime

        ' The NCo branch queues successful calls into one transaction; the Else branch commits or
        ' rolls back each record on its own.
        If NCoModule.UseNco Then
            DestReturn = True
            TransactionFilled = False
            LogEntry("Send Assets to SAP with Nco", LogTypes.LogTypInformation)
            Try
                ' A client-side cursor gives RecordCount a real value, so the empty check and the
                ' progress bar maximum are correct; a server cursor can report -1.
                DataBase.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                myRecordset = New ADODB.Recordset

                'check if any records are selected for uploading to SAP
                myRecordset.CursorType = ADODB.CursorTypeEnum.adOpenDynamic
                myRecordset.LockType = ADODB.LockTypeEnum.adLockOptimistic
                myRecordset.ActiveConnection = DataBase
                ' Rows are sent in SUBNUMBER order here; the non-NCo query has no ORDER BY.
                myRecordset.Open("SELECT * FROM tbl_asset where TALLETO_STATUS = 'SND' ORDER BY SUBNUMBER")

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                Zeilenanzahl = myRecordset.RecordCount
                'Closing if nothing is to do
                If Zeilenanzahl = 0 Then
                    MsgBox("No records selected for Upload to SAP")
                    Exit Sub
                End If


                'Logging into SAP
                If NCoModule.NCoDestConnected Then
                    Try
                        NCoModule.NCoDest.Ping()
                    Catch ex As Exception
                        DestReturn = NCoModule.CreateNCoDest(False)
                    End Try
                Else
                    DestReturn = NCoModule.CreateNCoDest(False)
                End If
                If DestReturn Then
                    'defining SAP function call BAPI_FIXEDASSET_CHANGE
                    nco_SAP_Function_Call = NCoModule.NCoDest.Repository.CreateFunction("BAPI_FIXEDASSET_CHANGE")

                    ' These structure handles belong to the single function object and are reused
                    ' for every record, so each iteration overwrites the previous record's values.
                    myInventory = nco_SAP_Function_Call.GetStructure("INVENTORY")
                    myInventorx = nco_SAP_Function_Call.GetStructure("INVENTORYX")
                    sapReturn = nco_SAP_Function_Call.GetStructure("RETURN")

                    'setting parameters inactive
                    For paramIndex = 0 To 30
                        nco_SAP_Function_Call.SetParameterActive(paramIndex, False)
                    Next

                    'Activate some out- and import parameters
                    nco_SAP_Function_Call.SetParameterActive("COMPANYCODE", True)
                    nco_SAP_Function_Call.SetParameterActive("ASSET", True)
                    nco_SAP_Function_Call.SetParameterActive("SUBNUMBER", True)
                    nco_SAP_Function_Call.SetParameterActive("INVENTORY", True)
                    nco_SAP_Function_Call.SetParameterActive("INVENTORYX", True)
                    nco_SAP_Function_Call.SetParameterActive("RETURN", True)

                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                    'Moving to first record in recordset
                    myRecordset.MoveFirst()

                    'setup a SAP transaction for batch
                    nco_SAP_Transaction = New RfcTransaction
                    progressbar = New FormProgressBar()
                    ' The maximum is the record count, and the loop adds 1 per row, so the bar
                    ' reaches its end on the last record.
                    progressbar.Show("Senden an SAP", "Daten werden an SAP gesendet.", myRecordset.RecordCount)
                    progressbar.Refresh()

                    'Step through recordset (all selected records)
                    Do While Not myRecordset.EOF
                        progressbar.ProgressBar1.Value += 1

                        Try
                            'Transfer Data to SAP Call
                            nco_SAP_Function_Call.SetValue("COMPANYCODE", myRecordset.Fields("COMPANYCODE").Value)
                            nco_SAP_Function_Call.SetValue("ASSET", myRecordset.Fields("ASSET").Value)
                            nco_SAP_Function_Call.SetValue("SUBNUMBER", myRecordset.Fields("SUBNUMBER").Value)

                            'transfer to function module
                            myInventorx.SetValue("DATE", "X")
                            myInventorx.SetValue("NOTE", "X")
                            If ReadParameter("INCLUDE_IN_LIST") <> "NO" Then
                                myInventorx.SetValue("INCLUDE_IN_LIST", "X")
                            Else
                                myInventorx.SetValue("INCLUDE_IN_LIST", " ")
                            End If
                            Try
                                ' A null or unconvertible XDATE makes CDate throw, and then the
                                ' placeholder "0000-00-00" is sent instead of a yyyy-MM-dd date.
                                sapDate = CDate(myRecordset.Fields("XDATE").Value).ToString("yyyy-MM-dd")
                            Catch RfcException2
                                sapDate = "0000-00-00"
                            End Try
                            myInventory.SetValue("DATE", sapDate)
                            myInventory.SetValue("NOTE", myRecordset.Fields("XNOTE").Value)
                            myInventory.SetValue("INCLUDE_IN_LIST", myRecordset.Fields("INCLUDE_IN_LIST").Value)


                            'making SAP BAPI CALL
                            nco_SAP_Function_Call.Invoke(NCoModule.NCoDest)

                            If Not NCoModule.SapReturnIsError(sapReturn.GetString("TYPE")) Then
                                'BAPI with translation succesful
                                nco_SAP_Transaction.AddFunction(nco_SAP_Function_Call.Clone)
                                myRecordset.Fields("TALLETO_STATUS").Value = "DON"
                                myRecordset.Fields("SAPERROR").Value = "Sent: " & Now.ToString
                                TransactionFilled = True
                            Else

                                'Go into Loop to wait for max 5 seconds and repeat sending if Asset has been changed before
                                sapMessage = sapReturn.GetString("MESSAGE")
                                ' While SAP's message contains "bereits", the call is repeated
                                ' with no pause until 5 seconds after the first failure. The
                                ' record is marked ERR if the last answer is still an error, and is
                                ' queued and marked DON like a first-time success otherwise.
                                retryStart = Date.Now
                                While (sapMessage.Contains("bereits"))
                                    If retryStart.AddSeconds(5) > Date.Now Then
                                        nco_SAP_Function_Call.Invoke(NCoModule.NCoDest)
                                        sapMessage = sapReturn.GetString("MESSAGE")
                                    Else
                                        Exit While
                                    End If
                                End While

                                ' TYPE is checked again after the retry loop. When the first
                                ' message lacked "bereits", the loop never ran and the record is
                                ' still an error.
                                If NCoModule.SapReturnIsError(sapReturn.GetString("TYPE")) Then
                                    'BAPI with translation not succesful
                                    With myRecordset
                                        .Fields("TALLETO_STATUS").Value = "ERR"
                                        .Fields("SAPERROR").Value = sapReturn.GetString("MESSAGE")
                                        LogEntry(sapReturn.GetString("MESSAGE"), LogTypes.LogTypeError)
                                    End With
                                Else
                                    nco_SAP_Transaction.AddFunction(nco_SAP_Function_Call.Clone)
                                    myRecordset.Fields("TALLETO_STATUS").Value = "DON"
                                    myRecordset.Fields("SAPERROR").Value = "Sent: " & Now.ToString
                                    TransactionFilled = True
                                End If
                            End If

                        Catch RfcException
                            myRecordset.Fields("TALLETO_STATUS").Value = "ERR"
                        End Try

                        ' Each row's status is saved immediately, so rows already handled keep DON
                        ' or ERR even if a later step throws into the outer Catch.
                        myRecordset.Update()
                        myRecordset.MoveNext()

                    Loop
                    'commit transaction
                    If TransactionFilled Then
                        nco_SAP_Transaction.Commit(NCoModule.NCoDest)
                        NCoModule.NCoDest.ConfirmTransactionID(nco_SAP_Transaction.Tid)
                    End If

                    progressbar.Close()
                    ' Reloads the grid from the database so the new DON or ERR statuses are shown.
                    Call Dataset.FillDataGridViewfromDB(DataGridView1)
                    WriteEquipmentToDGV()

                Else
                    MsgBox("Konnte nicht mit SAP verbinden, Senden wurde abgebrochen.")
                End If
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Catch RfcException
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                ReportException(RfcException)
            End Try
        Else
            ' This path uses the generated BAPI wrapper classes on the server connection instead
            ' of NCo.
            LogEntry("Send Asstes to SAP", LogTypes.LogTypInformation)
            Try

                'opening recordset from Accesss database
                DataBase.CursorLocation = ADODB.CursorLocationEnum.adUseClient
                myRecordset = New ADODB.Recordset

                'check if any records are selected for uploading to SAP
                myRecordset.CursorType = ADODB.CursorTypeEnum.adOpenDynamic
                myRecordset.LockType = ADODB.LockTypeEnum.adLockOptimistic
                myRecordset.ActiveConnection = DataBase
                myRecordset.Open("SELECT * FROM tbl_asset where TALLETO_STATUS = 'SND'")

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                Zeilenanzahl = myRecordset.RecordCount
                'Closing if nothing is to do
                If Zeilenanzahl = 0 Then
                    MsgBox("No records selected for Upload to SAP")
                    Exit Sub
                End If


                'Logging into SAP
                If Not server.IsConnected Then
                    SAP_Login()
                End If

                'declaration of BAPI calls
                Dim assetChange As New clsRFC_BAPI_FIXEDASSET_CHANGE
                Dim BAPICom As New clsBAPI_TRANSACTION_COMMIT
                Dim BAPIRoll As New clsBAPI_TRANSACTION_ROLLBACK
                Dim changeResult As clsBAPI_RETURN


                'connection to SAP R3 System
                If server.IsConnected Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    'Moving to first record in recordset
                    myRecordset.MoveFirst()
                    progressbar = New FormProgressBar()
                    progressbar.Show("Senden an SAP", "Daten werden an SAP gesendet.", myRecordset.RecordCount)
                    progressbar.Refresh()
                    'Step through recordset (all selected records)
                    Do While Not myRecordset.EOF
                        progressbar.ProgressBar1.Value += 1
                        Try
                            'Transfer Data to SAP Call
                            Dim xxdate As String
                            ' A null XDATE cannot be assigned to a String, so an empty string is
                            ' passed instead.
                            Try
                                xxdate = myRecordset.Fields("XDATE").Value
                            Catch ex As Exception
                                xxdate = ""
                            End Try
                            ' SetParams calls the BAPI with this row's values and returns its
                            ' result. ASSET and XNOTE are converted with CStr, and the other
                            ' fields are passed as they are.
                            changeResult = assetChange.SetParams(myRecordset.Fields("COMPANYCODE").Value, CStr(myRecordset.Fields("ASSET").Value), myRecordset.Fields("SUBNUMBER").Value, xxdate, CStr(myRecordset.Fields("XNOTE").Value), myRecordset.Fields("INCLUDE_IN_LIST").Value)

                            'making SAP BAPI CALL
                            If Not changeResult.isError Then
                                BAPICom.SetParams()
                                myRecordset.Fields("TALLETO_STATUS").Value = "DON"
                                myRecordset.Fields("SAPERROR").Value = "Sent: " & Now.ToString
                            Else
                                'BAPIRoll
                                BAPIRoll.SetParams()
                                myRecordset.Fields("TALLETO_STATUS").Value = "ERR"
                                myRecordset.Fields("SAPERROR").Value = changeResult.ErrorText.ToString
                                LogEntry(changeResult.ToString, LogTypes.LogTypeError)
                            End If
                        Catch RfcException
                            myRecordset.Fields("TALLETO_STATUS").Value = "ERR"
                        End Try

                        myRecordset.Update()
                        myRecordset.MoveNext()

                    Loop
                    progressbar.Close()
                    Call Dataset.FillDataGridViewfromDB(DataGridView1)
                    WriteEquipmentToDGV()
                End If
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Catch RfcException
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                ReportException(RfcException)
            End Try
        End If
    End Sub
#End Region

#Region "SAP login"

    ''' <summary>
    ''' Connects server either from saved data or through a prompt. After a successful login it may
    ''' offer to store the login data; a failed login shows a message.
    ''' </summary>
    Sub SAP_Login(Optional ByVal silent As Boolean = False, _
                    Optional ByVal noSave As Boolean = False)
        Dim fromSavedData As Boolean = False
        ' Silent login is only allowed when READSAPLOGIN is "YES"; otherwise the caller's silent
        ' is overridden so the user is prompted.
        If "YES" = ReadParameter("READSAPLOGIN") Then fromSavedData = True Else silent = False
        If server.Connect(silent, fromSavedData) Then
            ' Saving the login is offered only when SAVESAPLOGIN is "YES" and the caller did not
            ' pass noSave.
            If "YES" <> ReadParameter("SAVESAPLOGIN") Then
                noSave = True
            End If
            If Not noSave Then
                ' Answering Yes stores the login through server.SaveData and then opens
                ' FormSavePassword.
                If MsgBox("Login-Daten Datenbank speichern  (für connector)?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    server.SaveData()
                    My.Forms.FormSavePassword.Show()
                End If
            End If
        Else
            MsgBox("Login failed", MsgBoxStyle.Critical)
        End If
    End Sub
#End Region

#Region "main form"

    ''' <summary>
    ''' Loads settings.xml, picks the connection string (command line first, then settings, then the
    ''' default MDB), opens DataBase, and then sets the date format, the NCo mode and the license
    ''' check.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem Aufruf InitializeComponent() hinzu.
        LocalSettings.InitiateSettings("settings.xml")

        ' A missing connection string in settings falls back to the Access file next to the
        ' program.
        If IsNothing(LocalSettings.ConnectionString) Then
            LocalSettings.ConnectionString = getDefaultMDBpath()
        End If

        Dim args As String() = Environment.GetCommandLineArgs
        Dim abc As Boolean = False
        ' args(0) is the program path, and the loop stops one short of the end so args(ii + 1)
        ' always exists. For example, "prog.exe -o DSN=x" gives CommandlineODBC "DSN=x", and a
        ' later matching switch wins.
        If args.Count >= 3 Then

            For ii As Integer = 1 To args.Count - 2
                If args(ii).ToLower = "-o" Or args(ii).ToLower = "-odbc" Then
                    CommandlineODBC = args(ii + 1)
                End If
            Next

        End If

        'Database Connection
        Try
            ' A non-empty command-line ODBC string takes priority over the stored setting.
            If String.IsNullOrEmpty(CommandlineODBC) Then
                MainModule.ConnectionString = LocalSettings.ConnectionString
            Else
                MainModule.ConnectionString = CommandlineODBC
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' If opening fails, the settings dialog is shown. A non-empty string afterwards ends the
        ' program so it can be restarted; otherwise the constructor carries on with the connection
        ' not opened.
        Try
            DataBase.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            DataBase.Open(MainModule.ConnectionString)
        Catch ex As Exception

            MsgBox(ex.Message)
            MsgBox("Error when connecting to database. Please restart TALLETO.")
            Dim myFormDBSettings As New formDBSettings
            myFormDBSettings.ShowDialog()
            MainModule.ConnectionString = LocalSettings.ConnectionString
            If MainModule.ConnectionString <> "" Then
                End
            End If
        End Try

        'initialize databases main shortcut to database from module
        SetDateFormatString()
        NCoModule.SetUseNco()
        ' Saves the settings after startup, which includes any default connection string filled in
        ' above.
        LocalSettings.Save()
        Lizenz.CheckOffline(Lizenz.LicenseMode.company)

    End Sub

    ''' <summary>
    ''' The connection string of the default Access database beside the program.
    ''' </summary>
    Public Function getDefaultMDBpath() As String
        ' Jet 4.0 OLE DB connection string for talleto_data.mdb in the application's startup
        ' folder.
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & System.IO.Path.Combine(Application.StartupPath, "talleto_data.mdb")
    End Function
#End Region
    Dim testanzahl As Integer = 30
    Dim EquiTestAnzahl As Integer = 5

End Class
