' Handles startup and the toolbar and menu actions of the main asset grid form. On load it checks
' the license, can reload the grid from the database and start the SOAP host, and shows or hides
' menu items according to stored parameters. Saving, loading and the startup auto load all end in
' ClearandReadFromDB, which rebuilds DataGridView1 from the database and reapplies currentFilter.
' Starting an inventory run and building the filter dialog both read the check box column, row
' visibility and cell values, so they rely on the columns that the fill created. Several menu
' entries open the same settings or scanner dialogs.
Imports ADODB
Imports System.ServiceModel.Description

Partial Public Class form_main
	Inherits System.Windows.Forms.Form

	Private Sub form_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim welcomescreen As String

		'Splash Screen
		welcomescreen = ReadParameter("WELCOME")
		' The splash dialog is modal, so the rest of the load waits until it is closed. Because
		' this uses Or rather than OrElse, both conditions are evaluated every time.
		If welcomescreen <> "" Or Lizenz.Licensed = False Then
			Dim dlg_welcome As form_SplashScreen = New form_SplashScreen
			dlg_welcome.ShowDialog()
		End If
		' Only a product that has neither a license nor a test license reaches this block. It logs
		' an alarm, tells the user, tries to open the licensing page and then ends the process. If
		' the page cannot be opened, the error is ignored so that shutdown still happens.
		If Lizenz.Licensed = False And Lizenz.TestLicense = False Then
			LogEntry("No License", LogTypes.LogTypAlarm)
			MsgBox("Das Produkt ist nicht lizenziert und wird beendet.")
			Try
				System.Diagnostics.Process.Start("http://licensing.example/u")
			Catch ex As Exception
			End Try
			End
		End If


		'Auto Load
		If My.Settings.DB_load = True Then
			' This runs before currentFilter gets its dates further down, so the ApplyFilter call
			' made during the auto load sees the filter as it was before those assignments.
			ClearandReadFromDB()
		End If
		If My.Settings.SOAP_active = True Then
			startSOAP()
		End If

		' Each flag is true only when the stored parameter equals "YES". A missing or different
		' value hides the related menu items below.
		isExpert = (ReadParameter("EXPERT") = "YES")
		ShowWebService = (ReadParameter("WEBSERVICE") = "YES")

		If Not isExpert Then
			ExpertToolStripMenuItem.Visible = False
			AlleSätzeDirektLöschenToolStripMenuItem.Visible = False
			SQLStatementToolStripMenuItem.Visible = False
		End If

		If Not ShowWebService Then
			SOAPToolStripMenuItem.Visible = False
		End If

		If ReadParameter("SHOWDATABASESETTINGS") = "NO" Then
			DatabaseToolStripMenuItem.Visible = False
		End If

		' The connector menu is shown only for the value "ON" and is hidden for every other value,
		' including an empty one.
		If ReadParameter("T4SCONFIG") = "ON" Then
			Me.ConnectorToolStripMenuItem.Visible = True
		Else
			Me.ConnectorToolStripMenuItem.Visible = False
		End If

		LogEntry("TALLETO started. Version: " & My.Application.Info.Version.ToString, LogTypes.LogTypInformation)

		' Both bounds are set to today, so later ApplyFilter calls start from a one-day date range
		' until the filter dialog changes it.
		currentFilter.dateAfter = Date.Today
		currentFilter.dateBefore = Date.Today

        CreateColorTable()

	End Sub

	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		Dim savedAssetCount As Integer
		' The number of saved assets returned by the asset update is handed to the equipment
		' update. The grid is then rebuilt so that it shows the stored state rather than the
		' edited one.
		savedAssetCount = UpdateAssetTablefromGrid(DataGridView1, "", "NEW")
		UpdateEquipmentTableFromGrid(DataGridView1, "", "NEW", savedAssetCount)
		ClearandReadFromDB()
	End Sub

	Private Sub LoginToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoginToolStripMenuItem.Click
		' UseNco selects which SAP connection path the login uses. Both paths are called with
		' False arguments.
		If UseNco Then
			CreateNCoDest(False)
		Else
			SAP_Login(False, False)
		End If
	End Sub

	Private Sub LesenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LesenToolStripMenuItem.Click

		FormSAPDownloadSelection.ShowDialog()

	End Sub

	Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
		' The End statement stops the process right after goodbye returns, without the form's
		' normal closing sequence.
		goodbye()
		End

	End Sub


	Private Sub SchreibenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchreibenToolStripMenuItem.Click
		' Reuses the write button's handler and passes on the menu item as sender.
		btnWriteSAP_Click(sender, e)
	End Sub

	Private Sub btnMarkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarkAll.Click
		Dim Row As DataGridViewRow
		For Each Row In DataGridView1.Rows
			' Only rows left visible by the current filter are changed. Hidden rows keep their
			' check state.
			If Row.Visible Then
				Row.Cells(CheckBoxColumnName).Value = True
			End If
		Next
	End Sub

	Private Sub btnUnmarkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnmarkAll.Click
		Dim Row As DataGridViewRow
		For Each Row In DataGridView1.Rows
			If Row.Visible Then
				Row.Cells(CheckBoxColumnName).Value = False
			End If
		Next
	End Sub


	Private Sub EinstellungenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenToolStripMenuItem.Click
		Dim read_settings As New form_SAP_read_setting
		read_settings.Show()
	End Sub

	Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
		ClearandReadFromDB()
	End Sub
	''' <summary>
	''' Clearing the columns as well as the rows lets FillDataGridViewfromDB build the column layout
	''' again. Equipment rows are then written, and finally the current filter hides rows that do
	''' not match.
	''' </summary>
	Private Sub ClearandReadFromDB()
		Cursor.Current = Cursors.WaitCursor
		DataGridView1.Rows.Clear()
		DataGridView1.Columns.Clear()
		'Anzeige Anzahl
		equipmentsTotal = 0
		assetsTotal = 0
		Dim myTimer As DateTime = DateTime.Now
		Dataset.FillDataGridViewfromDB(DataGridView1)
		WriteEquipmentToDGV()

        ApplyFilter(currentFilter)
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub btnNewInventur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewInventur.Click
        Try

            ' The ID column index is looked up once, before the row loop.
            Dim idColumnIndex = DataGridView1.Columns.IndexOf(DataGridView1.Columns("ID"))
            ' A HashSet keeps each asset ID only once, even if several checked rows carry the same
            ' ID.
            Dim assetIds As New HashSet(Of Integer)


            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                ' A row counts only when it is checked, visible and InformationColumn does not
                ' return "3" for it. Because And is used rather than AndAlso, InformationColumn is
                ' called for every row.
                If DataGridView1.Rows(i).Cells(CheckBoxColumnName).Value = True And DataGridView1.Rows(i).Visible And Not InformationColumn(i, "") = "3" Then
                    assetIds.Add(CInt(DataGridView1.Rows(i).Cells(idColumnIndex).Value))
                End If
            Next

            Dim dlgAlter As New FormInventoryRunAlter
            ' The dialog receives the set of IDs through its ShowDialog overload.
            dlgAlter.ShowDialog(assetIds)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Builds the selection from asset number, subnumber and company code instead of IDs. The grid
    ''' columns are found by matching header texts that are read from tbl_asset_config.
    ''' </summary>
    Private Sub xxxxbtnNewInventur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim assetColNumber As Integer
            Dim subnoColNumber As Integer
            Dim compCodeColNumber As Integer
            Dim rs_spalte As Recordset
            Dim subno_spalte As Recordset
            Dim compcode_spalte As Recordset
            Dim AssetSpaltenName As String
            Dim SubnoSpaltenName As String
            Dim CompanycodeSpaltenName As String
            Dim boolAsset As Boolean
            Dim boolsubno As Boolean
            Dim boolcompcode As Boolean

            'Ermittel Columns Namen
            rs_spalte = DataBase.Execute("SELECT htext FROM tbl_asset_config WHERE field = 'ASSET';")
            ' MoveFirst on an empty result raises an error, which the Catch below shows in a
            ' message box.
            rs_spalte.MoveFirst()
            AssetSpaltenName = rs_spalte.Fields("htext").Value

            subno_spalte = DataBase.Execute("SELECT htext FROM tbl_asset_config WHERE field = 'SUBNUMBER';")
            subno_spalte.MoveFirst()
            SubnoSpaltenName = subno_spalte.Fields("htext").Value

            compcode_spalte = DataBase.Execute("SELECT htext FROM tbl_asset_config WHERE field = 'COMPANYCODE';")
            compcode_spalte.MoveFirst()
            CompanycodeSpaltenName = compcode_spalte.Fields("htext").Value

            'MOD04 Anpassungen bis hier hin
            'Ermittel Columns Nummern
            boolAsset = False
            boolsubno = False
            boolcompcode = False
            For i As Integer = 0 To DataGridView1.Columns.Count - 1
                ' This check sits at the top of the loop, so the exit happens on the iteration
                ' after the last of the three columns is found. Example: if the matches are at
                ' columns 0, 2 and 3, the loop leaves when i is 4.
                If boolAsset And boolsubno And boolcompcode Then
                    'Wenn alle schon gefunden wurden kann die suchschleife abgebrochen werden
                    Exit For
                End If
                If DataGridView1.Columns(i).HeaderText = AssetSpaltenName Then
                    assetColNumber = DataGridView1.Columns(i).Index
                    boolAsset = True
                End If

                If DataGridView1.Columns(i).HeaderText = SubnoSpaltenName Then
                    subnoColNumber = DataGridView1.Columns(i).Index
                    boolsubno = True
                End If

                If DataGridView1.Columns(i).HeaderText = CompanycodeSpaltenName Then
                    compCodeColNumber = DataGridView1.Columns(i).Index
                    boolcompcode = True
                End If
            Next

            'MOD04 ENDE.

            Dim assetlist As New List(Of FormInventoryRunAlter.AssetStruct)


            For i As Integer = 0 To DataGridView1.Rows.Count - 1
                ' Uses the same row selection rule as btnNewInventur_Click: the row must be
                ' checked, visible and not marked "3".
                If DataGridView1.Rows(i).Cells(CheckBoxColumnName).Value = True And DataGridView1.Rows(i).Visible = True And Not InformationColumn(i, "") = "3" Then
                    Dim ass As FormInventoryRunAlter.AssetStruct = New FormInventoryRunAlter.AssetStruct
                    ass.Asset = DataGridView1.Rows(i).Cells(assetColNumber).Value
                    ass.SubNumber = DataGridView1.Rows(i).Cells(subnoColNumber).Value
                    ass.CompanyCode = DataGridView1.Rows(i).Cells(compCodeColNumber).Value
                    assetlist.Add(ass)
                End If
            Next

            Dim dlgAlter As New FormInventoryRunAlter
            dlgAlter.ShowDialog(assetlist)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnScanner_Click(sender As Object, e As EventArgs) Handles btnScanner.Click
        Dim scanner As New FormScanner
        scanner.ShowDialog()
    End Sub

    Private Sub btnInventoryRuns_Click(sender As Object, e As EventArgs) Handles btnInventoryRuns.Click
        Dim run As New FormInventoryRun
        run.ShowDialog()
    End Sub

    Private Sub ScannerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ScannerToolStripMenuItem.Click
        Dim scanner As New FormScanner
        scanner.ShowDialog()
    End Sub

    Private Sub SAPToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SAPToolStripMenuItem1.Click
        Dim read_settings As New form_SAP_read_setting
        read_settings.Show()
    End Sub

    Private Sub SOAPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SOAPToolStripMenuItem.Click
        Dim soap_setting As New form_SOAP_read_setting
        soap_setting.Show()
    End Sub

    Private Sub TALLETOToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TALLETOToolStripMenuItem.Click
        Dim welcome_setting As New form_SplashScreen
        welcome_setting.Show()
    End Sub

    Private Sub DatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DatabaseToolStripMenuItem.Click
        Dim database_setting As New formDBSettings
        database_setting.Show()
    End Sub


    Public Sub startSOAP()
        Try
            Dim soap_IPAddress As String = My.Settings.IPADDRESS
            ' The Uri constructor throws on a setting that is not an absolute URI. The outer Catch
            ' then reports that the start failed.
            Dim ws_uri As New Uri(soap_IPAddress)

            ' The service reads its connection string from the registry. It is aligned with the
            ' program's open database (-o wins over settings.xml) before the host starts, and the
            ' change is logged.
            If SelfHostedWcf.MRegistry.AccessDatabaseString <> MainModule.ConnectionString Then
                LogEntry("Registry entry access was changed to: " & MainModule.ConnectionString & " from: " & SelfHostedWcf.MRegistry.AccessDatabaseString, LogTypes.LogTypWarning)
                SelfHostedWcf.MRegistry.AccessDatabaseString = MainModule.ConnectionString
            End If
            Dim debugLevel = 1
            Try
                ' If the lookup throws, for example because the key is missing or the value cannot
                ' be converted by CInt, the debug level falls back to 5.
                debugLevel = CInt(SelfHostedWcf.DBLayer.LookUpQueryPH("SELECT xvalue FROM t4s_config WHERE xkey = 'DEBUGLEVEL'", New Object() {}, ""))
            Catch ex As Exception
                debugLevel = 5
            End Try


            SelfHostedWcf.MRegistry.SetDebugLevel(debugLevel)
            ' The host serves DataService at the configured base address. It has to be opened
            ' after the registry connection string and the debug level are set.
            soapServer = New ServiceModel.ServiceHost(GetType(DataService), ws_uri)

            ' HttpGetEnabled publishes the service metadata over HTTP GET at the base address.
            Dim smb As New ServiceMetadataBehavior() With {.HttpGetEnabled = True}
            ' Mono lacks PolicyVersion: the exporter keeps its default there.
            Try
                SetPolicyVersion15(smb)
            Catch ex As MissingMethodException
            End Try
            soapServer.Description.Behaviors.Add(smb)
            ' Opening can fail when the process may not bind to the address. That case lands in
            ' the Catch, whose message asks for admin authorization.
            soapServer.Open()

            MsgBox("Started SOAP server")

        Catch ex As Exception
            MsgBox("Start SOAP Server failed. Admin authorization is needed" & vbCr & "Ex: " & ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Apart from startSOAP, so that Mono's MissingMethodException, raised when this is compiled, is
    ''' caught there.
    ''' </summary>
    Private Sub SetPolicyVersion15(smb As ServiceMetadataBehavior)
        smb.MetadataExporter.PolicyVersion = PolicyVersion.Policy15
    End Sub
    ''' <summary>
    ''' Gathers the distinct values of five grid columns, hands them to the filter dialog as the
    ''' choices it can offer, and applies whatever filter the dialog returns.
    ''' </summary>
    Private Sub ButtonFilter_Click(sender As Object, e As EventArgs) Handles ButtonFilter.Click
        Dim filter As New FormFilter
        Dim allowedStates As New List(Of String)
        Dim allowedroom As New List(Of String)
        Dim allowedAssetClass As New List(Of String)
        Dim allowedcostcenter As New List(Of String)
        Dim allowedInvRunId As New List(Of String)
        Try
            ' All rows are scanned, hidden ones included, so the choices cover the whole loaded
            ' data and not only what the current filter shows.
            For Each row As DataGridViewRow In DataGridView1.Rows
                ' DBNull, Nothing and whitespace-only values all count as one empty choice. Other
                ' values are trimmed first, so " A" and "A" give one entry. Example: the values "
                ' A", "A" and DBNull yield the list {"A", ""}, in the order they were first seen.
                If IsDBNull(row.Cells("TALLETO_STATUS").Value) OrElse (IsNothing(row.Cells("TALLETO_STATUS").Value) OrElse row.Cells("TALLETO_STATUS").Value.trim = String.Empty) Then
                    If Not allowedStates.Contains(String.Empty) Then
                        allowedStates.Add(String.Empty)
                    End If
                Else
                    If Not allowedStates.Contains(row.Cells("TALLETO_STATUS").Value.trim) Then
                        allowedStates.Add(row.Cells("TALLETO_STATUS").Value.trim)
                    End If
                End If

                If IsDBNull(row.Cells("COSTCENTER").Value) OrElse (IsNothing(row.Cells("COSTCENTER").Value) OrElse row.Cells("COSTCENTER").Value.trim = String.Empty) Then
                    If Not allowedcostcenter.Contains(String.Empty) Then
                        allowedcostcenter.Add(String.Empty)
                    End If
                Else
                    If Not allowedcostcenter.Contains(row.Cells("COSTCENTER").Value.trim) Then
                        allowedcostcenter.Add(row.Cells("COSTCENTER").Value.trim)
                    End If
                End If

                If IsDBNull(row.Cells("ASSETCLASS").Value) OrElse (IsNothing(row.Cells("ASSETCLASS").Value) OrElse row.Cells("ASSETCLASS").Value.trim = String.Empty) Then
                    If Not allowedAssetClass.Contains(String.Empty) Then
                        allowedAssetClass.Add(String.Empty)
                    End If
                Else
                    If Not allowedAssetClass.Contains(row.Cells("ASSETCLASS").Value.trim) Then
                        allowedAssetClass.Add(row.Cells("ASSETCLASS").Value.trim)
                    End If
                End If

                If IsDBNull(row.Cells("ROOM").Value) OrElse (IsNothing(row.Cells("ROOM").Value) OrElse row.Cells("ROOM").Value.trim = String.Empty) Then
                    If Not allowedroom.Contains(String.Empty) Then
                        allowedroom.Add(String.Empty)
                    End If
                Else
                    If Not allowedroom.Contains(row.Cells("ROOM").Value.trim) Then
                        allowedroom.Add(row.Cells("ROOM").Value.trim)
                    End If
                End If

                ' The run ID is turned into a string with ToString before trimming, because this
                ' cell may hold a value that is not a string.
                If IsDBNull(row.Cells("INVENTORY_RUN_ID").Value) OrElse (IsNothing(row.Cells("INVENTORY_RUN_ID").Value) OrElse row.Cells("INVENTORY_RUN_ID").Value.ToString.Trim = String.Empty) Then
                    If Not allowedInvRunId.Contains(String.Empty) Then
                        allowedInvRunId.Add(String.Empty)
                    End If
                Else
                    If Not allowedInvRunId.Contains(row.Cells("INVENTORY_RUN_ID").Value.ToString.Trim) Then
                        allowedInvRunId.Add(row.Cells("INVENTORY_RUN_ID").Value.ToString.Trim)
                    End If
                End If
            Next
            ' The lists are passed in the order that ShowDialog expects: states, asset classes,
            ' rooms, cost centers, run IDs. This order differs from the order of their
            ' declarations.
            ApplyFilter(filter.ShowDialog(currentFilter, allowedStates, allowedAssetClass, allowedroom, allowedcostcenter, allowedInvRunId))
        Catch ex As Exception
            ReportException(ex, False)
        End Try

    End Sub
End Class
