<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formParameter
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formParameter))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.StationparameterBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Talleto_dataDataSet = New TALLETO.talleto_dataDataSet()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.StationparameterBindingSource2 = New System.Windows.Forms.BindingSource(Me.components)
        Me.Station_parameterTableAdapter = New TALLETO.talleto_dataDataSetTableAdapters.station_parameterTableAdapter()
        Me.IDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StationDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.XparameterDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.XvalueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StationparameterBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Talleto_dataDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StationparameterBindingSource2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToOrderColumns = True
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IDDataGridViewTextBoxColumn, Me.StationDataGridViewTextBoxColumn, Me.XparameterDataGridViewTextBoxColumn, Me.XvalueDataGridViewTextBoxColumn})
        Me.DataGridView1.DataSource = Me.StationparameterBindingSource
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(556, 347)
        Me.DataGridView1.TabIndex = 0
        '
        'StationparameterBindingSource
        '
        Me.StationparameterBindingSource.DataMember = "station_parameter"
        Me.StationparameterBindingSource.DataSource = Me.Talleto_dataDataSet
        '
        'Talleto_dataDataSet
        '
        Me.Talleto_dataDataSet.DataSetName = "talleto_dataDataSet"
        Me.Talleto_dataDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(480, 365)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 25)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Speichern"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StationparameterBindingSource2
        '
        Me.StationparameterBindingSource2.DataMember = "station_parameter"
        Me.StationparameterBindingSource2.DataSource = Me.Talleto_dataDataSet
        '
        'Station_parameterTableAdapter
        '
        Me.Station_parameterTableAdapter.ClearBeforeFill = True
        '
        'IDDataGridViewTextBoxColumn
        '
        Me.IDDataGridViewTextBoxColumn.DataPropertyName = "ID"
        Me.IDDataGridViewTextBoxColumn.HeaderText = "ID"
        Me.IDDataGridViewTextBoxColumn.Name = "IDDataGridViewTextBoxColumn"
        Me.IDDataGridViewTextBoxColumn.Width = 50
        '
        'StationDataGridViewTextBoxColumn
        '
        Me.StationDataGridViewTextBoxColumn.DataPropertyName = "station"
        Me.StationDataGridViewTextBoxColumn.HeaderText = "station"
        Me.StationDataGridViewTextBoxColumn.Name = "StationDataGridViewTextBoxColumn"
        '
        'XparameterDataGridViewTextBoxColumn
        '
        Me.XparameterDataGridViewTextBoxColumn.DataPropertyName = "xparameter"
        Me.XparameterDataGridViewTextBoxColumn.HeaderText = "xparameter"
        Me.XparameterDataGridViewTextBoxColumn.Name = "XparameterDataGridViewTextBoxColumn"
        Me.XparameterDataGridViewTextBoxColumn.Width = 150
        '
        'XvalueDataGridViewTextBoxColumn
        '
        Me.XvalueDataGridViewTextBoxColumn.DataPropertyName = "xvalue"
        Me.XvalueDataGridViewTextBoxColumn.HeaderText = "xvalue"
        Me.XvalueDataGridViewTextBoxColumn.Name = "XvalueDataGridViewTextBoxColumn"
        Me.XvalueDataGridViewTextBoxColumn.Width = 250
        '
        'formParameter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 398)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formParameter"
        Me.Text = "TALLETO Parameter"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StationparameterBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Talleto_dataDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StationparameterBindingSource2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Talleto_dataDataSet As TALLETO.talleto_dataDataSet
    Friend WithEvents StationparameterBindingSource2 As System.Windows.Forms.BindingSource
    Friend WithEvents StationparameterBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Station_parameterTableAdapter As TALLETO.talleto_dataDataSetTableAdapters.station_parameterTableAdapter
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StationDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents XparameterDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents XvalueDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
