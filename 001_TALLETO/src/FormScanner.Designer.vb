<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormScanner
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormScanner))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.btnNewScanner = New System.Windows.Forms.Button()
        Me.btnDeleteScanner = New System.Windows.Forms.Button()
        Me.btnShowAssignedInventoryRuns = New System.Windows.Forms.Button()
        Me.btnChangeScannerName = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'DataGridView1
		'
		Me.DataGridView1.AllowUserToAddRows = False
		Me.DataGridView1.AllowUserToDeleteRows = False
		Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
		Me.DataGridView1.MultiSelect = False
		Me.DataGridView1.Name = "DataGridView1"
		Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
		Me.DataGridView1.Size = New System.Drawing.Size(340, 235)
		Me.DataGridView1.TabIndex = 0
		'
		'btnNewScanner
		'
		Me.btnNewScanner.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnNewScanner.Location = New System.Drawing.Point(12, 253)
		Me.btnNewScanner.Name = "btnNewScanner"
		Me.btnNewScanner.Size = New System.Drawing.Size(88, 23)
		Me.btnNewScanner.TabIndex = 1
		Me.btnNewScanner.Text = "Neuer Scanner"
		Me.btnNewScanner.UseVisualStyleBackColor = True
		'
		'btnDeleteScanner
		'
		Me.btnDeleteScanner.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnDeleteScanner.Location = New System.Drawing.Point(246, 253)
		Me.btnDeleteScanner.Name = "btnDeleteScanner"
		Me.btnDeleteScanner.Size = New System.Drawing.Size(106, 23)
		Me.btnDeleteScanner.TabIndex = 2
		Me.btnDeleteScanner.Text = "Scanner löschen"
		Me.btnDeleteScanner.UseVisualStyleBackColor = True
		'
		'btnShowAssignedInventoryRuns
		'
		Me.btnShowAssignedInventoryRuns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnShowAssignedInventoryRuns.Location = New System.Drawing.Point(12, 282)
		Me.btnShowAssignedInventoryRuns.Name = "btnShowAssignedInventoryRuns"
		Me.btnShowAssignedInventoryRuns.Size = New System.Drawing.Size(200, 23)
		Me.btnShowAssignedInventoryRuns.TabIndex = 3
		Me.btnShowAssignedInventoryRuns.Text = "Zugeordnete Inventurläufe anzeigen"
		Me.btnShowAssignedInventoryRuns.UseVisualStyleBackColor = True
		'
		'btnChangeScannerName
		'
		Me.btnChangeScannerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnChangeScannerName.Location = New System.Drawing.Point(106, 253)
		Me.btnChangeScannerName.Name = "btnChangeScannerName"
		Me.btnChangeScannerName.Size = New System.Drawing.Size(134, 23)
		Me.btnChangeScannerName.TabIndex = 4
		Me.btnChangeScannerName.Text = "Scanner-Namen ändern"
		Me.btnChangeScannerName.UseVisualStyleBackColor = True
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.Location = New System.Drawing.Point(277, 282)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(75, 23)
		Me.btnOK.TabIndex = 5
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'FormScanner
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(364, 320)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnChangeScannerName)
		Me.Controls.Add(Me.btnShowAssignedInventoryRuns)
		Me.Controls.Add(Me.btnDeleteScanner)
		Me.Controls.Add(Me.btnNewScanner)
		Me.Controls.Add(Me.DataGridView1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FormScanner"
		Me.Text = "PRIDALIN.O Scanner"
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnNewScanner As System.Windows.Forms.Button
    Friend WithEvents btnDeleteScanner As System.Windows.Forms.Button
    Friend WithEvents btnShowAssignedInventoryRuns As System.Windows.Forms.Button
    Friend WithEvents btnChangeScannerName As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
