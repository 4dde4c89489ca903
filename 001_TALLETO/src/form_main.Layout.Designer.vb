Partial Class form_main
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_main))
        Me.btnReadfromSAP = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SAPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoginToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LesenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SchreibenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelektierteSätzeLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NichtselektierteLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleSätzeDirektLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SQLStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SOAPToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScannerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SAPToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParameterToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListAnzeigeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HilfeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TALLETOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnMarkAll = New System.Windows.Forms.Button()
        Me.btnUnmarkAll = New System.Windows.Forms.Button()
        Me.btnInvKz = New System.Windows.Forms.Button()
        Me.btnWriteSAP = New System.Windows.Forms.Button()
        Me.btnNewInventur = New System.Windows.Forms.Button()
        Me.ButtonFilter = New System.Windows.Forms.Button()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnScanner = New System.Windows.Forms.Button()
        Me.btnInventoryRuns = New System.Windows.Forms.Button()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnLabel = New System.Windows.Forms.Button()
        Me.LabelAssetsShown = New System.Windows.Forms.Label()
        Me.LabelEquipmentsShown = New System.Windows.Forms.Label()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnReadfromSAP
        '
        Me.btnReadfromSAP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReadfromSAP.Location = New System.Drawing.Point(764, 32)
        Me.btnReadfromSAP.Name = "btnReadfromSAP"
        Me.btnReadfromSAP.Size = New System.Drawing.Size(163, 31)
        Me.btnReadfromSAP.TabIndex = 0
        Me.btnReadfromSAP.Text = "Lese Anlagen aus SAP"
        Me.btnReadfromSAP.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Location = New System.Drawing.Point(12, 69)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 5
        Me.DataGridView1.ShowCellToolTips = False
        Me.DataGridView1.Size = New System.Drawing.Size(1104, 526)
        Me.DataGridView1.TabIndex = 2
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(829, 601)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(125, 31)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "Speichern in DB"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DateiToolStripMenuItem, Me.SAPToolStripMenuItem, Me.DatenToolStripMenuItem, Me.EinstellungenToolStripMenuItem1, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1128, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'DateiToolStripMenuItem
        '
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        Me.DateiToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.DateiToolStripMenuItem.Text = "Datei"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'SAPToolStripMenuItem
        '
        Me.SAPToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoginToolStripMenuItem, Me.LesenToolStripMenuItem, Me.SchreibenToolStripMenuItem, Me.EinstellungenToolStripMenuItem})
        Me.SAPToolStripMenuItem.Name = "SAPToolStripMenuItem"
        Me.SAPToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.SAPToolStripMenuItem.Text = "SAP"
        '
        'LoginToolStripMenuItem
        '
        Me.LoginToolStripMenuItem.Name = "LoginToolStripMenuItem"
        Me.LoginToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.LoginToolStripMenuItem.Text = "Login"
        '
        'LesenToolStripMenuItem
        '
        Me.LesenToolStripMenuItem.Name = "LesenToolStripMenuItem"
        Me.LesenToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.LesenToolStripMenuItem.Text = "Lese Anlagen"
        '
        'SchreibenToolStripMenuItem
        '
        Me.SchreibenToolStripMenuItem.Name = "SchreibenToolStripMenuItem"
        Me.SchreibenToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.SchreibenToolStripMenuItem.Text = "Schreibe Inventurergebnis"
        '
        'EinstellungenToolStripMenuItem
        '
        Me.EinstellungenToolStripMenuItem.Name = "EinstellungenToolStripMenuItem"
        Me.EinstellungenToolStripMenuItem.Size = New System.Drawing.Size(211, 22)
        Me.EinstellungenToolStripMenuItem.Text = "Einstellungen"
        '
        'DatenToolStripMenuItem
        '
        Me.DatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelektierteSätzeLöschenToolStripMenuItem, Me.NichtselektierteLöschenToolStripMenuItem, Me.AlleSätzeDirektLöschenToolStripMenuItem, Me.SQLStatementToolStripMenuItem})
        Me.DatenToolStripMenuItem.Name = "DatenToolStripMenuItem"
        Me.DatenToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.DatenToolStripMenuItem.Text = "Daten"
        '
        'SelektierteSätzeLöschenToolStripMenuItem
        '
        Me.SelektierteSätzeLöschenToolStripMenuItem.Name = "SelektierteSätzeLöschenToolStripMenuItem"
        Me.SelektierteSätzeLöschenToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.SelektierteSätzeLöschenToolStripMenuItem.Text = "Selektierte Sätze löschen"
        '
        'NichtselektierteLöschenToolStripMenuItem
        '
        Me.NichtselektierteLöschenToolStripMenuItem.Name = "NichtselektierteLöschenToolStripMenuItem"
        Me.NichtselektierteLöschenToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.NichtselektierteLöschenToolStripMenuItem.Text = "Nicht-selektierte löschen"
        '
        'AlleSätzeDirektLöschenToolStripMenuItem
        '
        Me.AlleSätzeDirektLöschenToolStripMenuItem.Name = "AlleSätzeDirektLöschenToolStripMenuItem"
        Me.AlleSätzeDirektLöschenToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.AlleSätzeDirektLöschenToolStripMenuItem.Text = "Alle Sätze direkt löschen"
        '
        'SQLStatementToolStripMenuItem
        '
        Me.SQLStatementToolStripMenuItem.Name = "SQLStatementToolStripMenuItem"
        Me.SQLStatementToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.SQLStatementToolStripMenuItem.Text = "SQL Befehl"
        '
        'EinstellungenToolStripMenuItem1
        '
        Me.EinstellungenToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SOAPToolStripMenuItem, Me.ScannerToolStripMenuItem, Me.SAPToolStripMenuItem1, Me.DatabaseToolStripMenuItem, Me.ExpertToolStripMenuItem})
        Me.EinstellungenToolStripMenuItem1.Name = "EinstellungenToolStripMenuItem1"
        Me.EinstellungenToolStripMenuItem1.Size = New System.Drawing.Size(90, 20)
        Me.EinstellungenToolStripMenuItem1.Text = "Einstellungen"
        '
        'SOAPToolStripMenuItem
        '
        Me.SOAPToolStripMenuItem.Name = "SOAPToolStripMenuItem"
        Me.SOAPToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SOAPToolStripMenuItem.Text = "Webservice / Scanner IF"
        '
        'ScannerToolStripMenuItem
        '
        Me.ScannerToolStripMenuItem.Name = "ScannerToolStripMenuItem"
        Me.ScannerToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ScannerToolStripMenuItem.Text = "Scanner"
        '
        'SAPToolStripMenuItem1
        '
        Me.SAPToolStripMenuItem1.Name = "SAPToolStripMenuItem1"
        Me.SAPToolStripMenuItem1.Size = New System.Drawing.Size(199, 22)
        Me.SAPToolStripMenuItem1.Text = "SAP"
        '
        'DatabaseToolStripMenuItem
        '
        Me.DatabaseToolStripMenuItem.Name = "DatabaseToolStripMenuItem"
        Me.DatabaseToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.DatabaseToolStripMenuItem.Text = "Database"
        '
        'ExpertToolStripMenuItem
        '
        Me.ExpertToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ParameterToolStripMenuItem1, Me.ListAnzeigeToolStripMenuItem, Me.ConnectorToolStripMenuItem})
        Me.ExpertToolStripMenuItem.Name = "ExpertToolStripMenuItem"
        Me.ExpertToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.ExpertToolStripMenuItem.Text = "Expert"
        '
        'ParameterToolStripMenuItem1
        '
        Me.ParameterToolStripMenuItem1.Name = "ParameterToolStripMenuItem1"
        Me.ParameterToolStripMenuItem1.Size = New System.Drawing.Size(139, 22)
        Me.ParameterToolStripMenuItem1.Text = "Parameter"
        '
        'ListAnzeigeToolStripMenuItem
        '
        Me.ListAnzeigeToolStripMenuItem.Name = "ListAnzeigeToolStripMenuItem"
        Me.ListAnzeigeToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ListAnzeigeToolStripMenuItem.Text = "List-Anzeige"
        '
        'ConnectorToolStripMenuItem
        '
        Me.ConnectorToolStripMenuItem.Name = "ConnectorToolStripMenuItem"
        Me.ConnectorToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.ConnectorToolStripMenuItem.Text = "Connector"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HilfeToolStripMenuItem, Me.TALLETOToolStripMenuItem, Me.LogToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(24, 20)
        Me.ToolStripMenuItem1.Text = "?"
        '
        'HilfeToolStripMenuItem
        '
        Me.HilfeToolStripMenuItem.Name = "HilfeToolStripMenuItem"
        Me.HilfeToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.HilfeToolStripMenuItem.Text = "Hilfe"
        '
        'TALLETOToolStripMenuItem
        '
        Me.TALLETOToolStripMenuItem.Name = "TALLETOToolStripMenuItem"
        Me.TALLETOToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.TALLETOToolStripMenuItem.Text = "TALLETO"
        '
        'LogToolStripMenuItem
        '
        Me.LogToolStripMenuItem.Name = "LogToolStripMenuItem"
        Me.LogToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.LogToolStripMenuItem.Text = "Log"
        '
        'btnMarkAll
        '
        Me.btnMarkAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMarkAll.Location = New System.Drawing.Point(12, 601)
        Me.btnMarkAll.Name = "btnMarkAll"
        Me.btnMarkAll.Size = New System.Drawing.Size(125, 31)
        Me.btnMarkAll.TabIndex = 7
        Me.btnMarkAll.Text = "Alles markieren"
        Me.btnMarkAll.UseVisualStyleBackColor = True
        '
        'btnUnmarkAll
        '
        Me.btnUnmarkAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUnmarkAll.Location = New System.Drawing.Point(143, 601)
        Me.btnUnmarkAll.Name = "btnUnmarkAll"
        Me.btnUnmarkAll.Size = New System.Drawing.Size(125, 31)
        Me.btnUnmarkAll.TabIndex = 8
        Me.btnUnmarkAll.Text = "Markierungen löschen"
        Me.btnUnmarkAll.UseVisualStyleBackColor = True
        '
        'btnInvKz
        '
        Me.btnInvKz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnInvKz.Location = New System.Drawing.Point(274, 601)
        Me.btnInvKz.Name = "btnInvKz"
        Me.btnInvKz.Size = New System.Drawing.Size(125, 31)
        Me.btnInvKz.TabIndex = 9
        Me.btnInvKz.Text = "Inv.Kz. markieren"
        Me.btnInvKz.UseVisualStyleBackColor = True
        '
        'btnWriteSAP
        '
        Me.btnWriteSAP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWriteSAP.Location = New System.Drawing.Point(953, 32)
        Me.btnWriteSAP.Name = "btnWriteSAP"
        Me.btnWriteSAP.Size = New System.Drawing.Size(163, 31)
        Me.btnWriteSAP.TabIndex = 10
        Me.btnWriteSAP.Text = "Inventurergebnis an SAP"
        Me.btnWriteSAP.UseVisualStyleBackColor = True
        '
        'btnNewInventur
        '
        Me.btnNewInventur.Location = New System.Drawing.Point(12, 32)
        Me.btnNewInventur.Name = "btnNewInventur"
        Me.btnNewInventur.Size = New System.Drawing.Size(163, 31)
        Me.btnNewInventur.TabIndex = 11
        Me.btnNewInventur.Text = "Neuer Inventurlauf"
        Me.btnNewInventur.UseVisualStyleBackColor = True
        '
        'ButtonFilter
        '
        Me.ButtonFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonFilter.Location = New System.Drawing.Point(405, 601)
        Me.ButtonFilter.Name = "ButtonFilter"
        Me.ButtonFilter.Size = New System.Drawing.Size(125, 31)
        Me.ButtonFilter.TabIndex = 12
        Me.ButtonFilter.Text = "Filtern"
        Me.ButtonFilter.UseVisualStyleBackColor = True
        '
        'btnLoad
        '
        Me.btnLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLoad.Location = New System.Drawing.Point(698, 601)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(125, 31)
        Me.btnLoad.TabIndex = 13
        Me.btnLoad.Text = "Lesen von DB"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnScanner
        '
        Me.btnScanner.Location = New System.Drawing.Point(323, 32)
        Me.btnScanner.Name = "btnScanner"
        Me.btnScanner.Size = New System.Drawing.Size(100, 31)
        Me.btnScanner.TabIndex = 14
        Me.btnScanner.Text = "Scanner"
        Me.btnScanner.UseVisualStyleBackColor = True
        '
        'btnInventoryRuns
        '
        Me.btnInventoryRuns.Location = New System.Drawing.Point(181, 32)
        Me.btnInventoryRuns.Name = "btnInventoryRuns"
        Me.btnInventoryRuns.Size = New System.Drawing.Size(136, 31)
        Me.btnInventoryRuns.TabIndex = 15
        Me.btnInventoryRuns.Text = "Inventurläufe anzeigen"
        Me.btnInventoryRuns.UseVisualStyleBackColor = True
        '
        'btnExcel
        '
        Me.btnExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExcel.Location = New System.Drawing.Point(631, 32)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(113, 31)
        Me.btnExcel.TabIndex = 16
        Me.btnExcel.Text = "Export Excel"
        Me.btnExcel.UseVisualStyleBackColor = True
        '
        'btnLabel
        '
        Me.btnLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLabel.Location = New System.Drawing.Point(991, 601)
        Me.btnLabel.Name = "btnLabel"
        Me.btnLabel.Size = New System.Drawing.Size(125, 31)
        Me.btnLabel.TabIndex = 17
        Me.btnLabel.Text = "Drucken"
        Me.btnLabel.UseVisualStyleBackColor = True
        '
        'LabelAssetsShown
        '
        Me.LabelAssetsShown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelAssetsShown.AutoSize = True
        Me.LabelAssetsShown.Location = New System.Drawing.Point(536, 606)
        Me.LabelAssetsShown.Name = "LabelAssetsShown"
        Me.LabelAssetsShown.Size = New System.Drawing.Size(66, 13)
        Me.LabelAssetsShown.TabIndex = 20
        Me.LabelAssetsShown.Text = "0/0 Anlagen"
        '
        'LabelEquipmentsShown
        '
        Me.LabelEquipmentsShown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelEquipmentsShown.AutoSize = True
        Me.LabelEquipmentsShown.Location = New System.Drawing.Point(536, 619)
        Me.LabelEquipmentsShown.Name = "LabelEquipmentsShown"
        Me.LabelEquipmentsShown.Size = New System.Drawing.Size(131, 13)
        Me.LabelEquipmentsShown.TabIndex = 21
        Me.LabelEquipmentsShown.Text = "0/0 Equipments angezeigt"
        '
        'form_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1128, 640)
        Me.Controls.Add(Me.LabelEquipmentsShown)
        Me.Controls.Add(Me.LabelAssetsShown)
        Me.Controls.Add(Me.btnLabel)
        Me.Controls.Add(Me.btnExcel)
        Me.Controls.Add(Me.btnInventoryRuns)
        Me.Controls.Add(Me.btnScanner)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.ButtonFilter)
        Me.Controls.Add(Me.btnNewInventur)
        Me.Controls.Add(Me.btnWriteSAP)
        Me.Controls.Add(Me.btnInvKz)
        Me.Controls.Add(Me.btnUnmarkAll)
        Me.Controls.Add(Me.btnMarkAll)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.btnReadfromSAP)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1144, 679)
        Me.Name = "form_main"
        Me.Text = "AIS.O"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
