<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formConfigList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formConfigList))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.PosDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FieldDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DisplayDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.HtextDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FwidthDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReadonlyDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DisplayonscannerDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.equipmentfield = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TblassetconfigBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Talleto_dataDataSet = New TALLETO.talleto_dataDataSet()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Tbl_asset_configTableAdapter = New TALLETO.talleto_dataDataSetTableAdapters.tbl_asset_configTableAdapter()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TblassetconfigBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Talleto_dataDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PosDataGridViewTextBoxColumn, Me.FieldDataGridViewTextBoxColumn, Me.DisplayDataGridViewCheckBoxColumn, Me.HtextDataGridViewTextBoxColumn, Me.FwidthDataGridViewTextBoxColumn, Me.ReadonlyDataGridViewCheckBoxColumn, Me.DisplayonscannerDataGridViewCheckBoxColumn, Me.equipmentfield})
        Me.DataGridView1.DataSource = Me.TblassetconfigBindingSource
        Me.DataGridView1.Location = New System.Drawing.Point(15, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(756, 386)
        Me.DataGridView1.TabIndex = 0
        '
        'PosDataGridViewTextBoxColumn
        '
        Me.PosDataGridViewTextBoxColumn.DataPropertyName = "pos"
        Me.PosDataGridViewTextBoxColumn.HeaderText = "pos"
        Me.PosDataGridViewTextBoxColumn.Name = "PosDataGridViewTextBoxColumn"
        '
        'FieldDataGridViewTextBoxColumn
        '
        Me.FieldDataGridViewTextBoxColumn.DataPropertyName = "field"
        Me.FieldDataGridViewTextBoxColumn.HeaderText = "field"
        Me.FieldDataGridViewTextBoxColumn.Name = "FieldDataGridViewTextBoxColumn"
        '
        'DisplayDataGridViewCheckBoxColumn
        '
        Me.DisplayDataGridViewCheckBoxColumn.DataPropertyName = "display"
        Me.DisplayDataGridViewCheckBoxColumn.HeaderText = "display"
        Me.DisplayDataGridViewCheckBoxColumn.IndeterminateValue = "True"
        Me.DisplayDataGridViewCheckBoxColumn.Name = "DisplayDataGridViewCheckBoxColumn"
        Me.DisplayDataGridViewCheckBoxColumn.Width = 50
        '
        'HtextDataGridViewTextBoxColumn
        '
        Me.HtextDataGridViewTextBoxColumn.DataPropertyName = "htext"
        Me.HtextDataGridViewTextBoxColumn.HeaderText = "htext"
        Me.HtextDataGridViewTextBoxColumn.Name = "HtextDataGridViewTextBoxColumn"
        '
        'FwidthDataGridViewTextBoxColumn
        '
        Me.FwidthDataGridViewTextBoxColumn.DataPropertyName = "fwidth"
        Me.FwidthDataGridViewTextBoxColumn.HeaderText = "fwidth"
        Me.FwidthDataGridViewTextBoxColumn.Name = "FwidthDataGridViewTextBoxColumn"
        '
        'ReadonlyDataGridViewCheckBoxColumn
        '
        Me.ReadonlyDataGridViewCheckBoxColumn.DataPropertyName = "readonly"
        Me.ReadonlyDataGridViewCheckBoxColumn.HeaderText = "readonly"
        Me.ReadonlyDataGridViewCheckBoxColumn.IndeterminateValue = "True"
        Me.ReadonlyDataGridViewCheckBoxColumn.Name = "ReadonlyDataGridViewCheckBoxColumn"
        Me.ReadonlyDataGridViewCheckBoxColumn.Width = 60
        '
        'DisplayonscannerDataGridViewCheckBoxColumn
        '
        Me.DisplayonscannerDataGridViewCheckBoxColumn.DataPropertyName = "displayonscanner"
        Me.DisplayonscannerDataGridViewCheckBoxColumn.HeaderText = "displayonscanner"
        Me.DisplayonscannerDataGridViewCheckBoxColumn.IndeterminateValue = "True"
        Me.DisplayonscannerDataGridViewCheckBoxColumn.Name = "DisplayonscannerDataGridViewCheckBoxColumn"
        '
        'equipmentfield
        '
        Me.equipmentfield.DataPropertyName = "equipmentfield"
        Me.equipmentfield.HeaderText = "equipmentfield"
        Me.equipmentfield.Name = "equipmentfield"
        '
        'TblassetconfigBindingSource
        '
        Me.TblassetconfigBindingSource.DataMember = "tbl_asset_config"
        Me.TblassetconfigBindingSource.DataSource = Me.Talleto_dataDataSet
        '
        'Talleto_dataDataSet
        '
        Me.Talleto_dataDataSet.DataSetName = "talleto_dataDataSet"
        Me.Talleto_dataDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(670, 402)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(101, 25)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "Speichern"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Tbl_asset_configTableAdapter
        '
        Me.Tbl_asset_configTableAdapter.ClearBeforeFill = True
        '
        'formConfigList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(793, 439)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.DataGridView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formConfigList"
        Me.Text = "Konfiguration der Anzeige"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TblassetconfigBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Talleto_dataDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Talleto_dataDataSet As TALLETO.talleto_dataDataSet
    Friend WithEvents TblassetconfigBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Tbl_asset_configTableAdapter As TALLETO.talleto_dataDataSetTableAdapters.tbl_asset_configTableAdapter
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents PosDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FieldDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DisplayDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents HtextDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FwidthDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadonlyDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DisplayonscannerDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents equipmentfield As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
