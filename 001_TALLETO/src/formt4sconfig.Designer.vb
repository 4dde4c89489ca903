<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formt4sconfig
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formt4sconfig))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Button1 = New System.Windows.Forms.Button
        Me.Talleto_dataDataSet = New TALLETO.talleto_dataDataSet
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.t4sconfigTableAdapter = New TALLETO.talleto_dataDataSetTableAdapters.t4s_configTableAdapter
        Me.XkeyDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.XvalueDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.RemDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Talleto_dataDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.XkeyDataGridViewTextBoxColumn, Me.XvalueDataGridViewTextBoxColumn, Me.RemDataGridViewTextBoxColumn})
        Me.DataGridView1.DataSource = Me.BindingSource1
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(511, 383)
        Me.DataGridView1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(434, 400)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 25)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Speichern"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Talleto_dataDataSet
        '
        Me.Talleto_dataDataSet.DataSetName = "talleto_dataDataSet"
        Me.Talleto_dataDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'BindingSource1
        '
        Me.BindingSource1.DataMember = "t4s_config"
        Me.BindingSource1.DataSource = Me.Talleto_dataDataSet
        '
        't4sconfigTableAdapter
        '
        Me.t4sconfigTableAdapter.ClearBeforeFill = True
        '
        'XkeyDataGridViewTextBoxColumn
        '
        Me.XkeyDataGridViewTextBoxColumn.DataPropertyName = "xkey"
        Me.XkeyDataGridViewTextBoxColumn.HeaderText = "xkey"
        Me.XkeyDataGridViewTextBoxColumn.Name = "XkeyDataGridViewTextBoxColumn"
        Me.XkeyDataGridViewTextBoxColumn.Width = 120
        '
        'XvalueDataGridViewTextBoxColumn
        '
        Me.XvalueDataGridViewTextBoxColumn.DataPropertyName = "xvalue"
        Me.XvalueDataGridViewTextBoxColumn.HeaderText = "xvalue"
        Me.XvalueDataGridViewTextBoxColumn.Name = "XvalueDataGridViewTextBoxColumn"
        Me.XvalueDataGridViewTextBoxColumn.Width = 200
        '
        'RemDataGridViewTextBoxColumn
        '
        Me.RemDataGridViewTextBoxColumn.DataPropertyName = "rem"
        Me.RemDataGridViewTextBoxColumn.HeaderText = "rem"
        Me.RemDataGridViewTextBoxColumn.Name = "RemDataGridViewTextBoxColumn"
        Me.RemDataGridViewTextBoxColumn.Width = 200
        '
        'formt4sconfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(543, 436)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formt4sconfig"
        Me.Text = "TALLETO RSLink Connector"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Talleto_dataDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Talleto_dataDataSet As TALLETO.talleto_dataDataSet
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents t4sconfigTableAdapter As TALLETO.talleto_dataDataSetTableAdapters.t4s_configTableAdapter
    Friend WithEvents XkeyDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents XvalueDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RemDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
