<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInventoryRunAlter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormInventoryRunAlter))
        Me.LabelName = New System.Windows.Forms.Label()
        Me.LabelComment = New System.Windows.Forms.Label()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.TextBoxComment = New System.Windows.Forms.TextBox()
        Me.DataGridViewUnAssignedAssets = New System.Windows.Forms.DataGridView()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.DataGridViewAssignedAssets = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnShowAssignedScanners = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.DataGridViewUnAssignedAssets, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewAssignedAssets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.Location = New System.Drawing.Point(12, 15)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(38, 13)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Name:"
        '
        'LabelComment
        '
        Me.LabelComment.AutoSize = True
        Me.LabelComment.Location = New System.Drawing.Point(232, 15)
        Me.LabelComment.Name = "LabelComment"
        Me.LabelComment.Size = New System.Drawing.Size(63, 13)
        Me.LabelComment.TabIndex = 1
        Me.LabelComment.Text = "Kommentar:"
        '
        'TextBoxName
        '
        Me.TextBoxName.Location = New System.Drawing.Point(56, 12)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(170, 20)
        Me.TextBoxName.TabIndex = 2
        '
        'TextBoxComment
        '
        Me.TextBoxComment.Location = New System.Drawing.Point(301, 12)
        Me.TextBoxComment.Name = "TextBoxComment"
        Me.TextBoxComment.Size = New System.Drawing.Size(388, 20)
        Me.TextBoxComment.TabIndex = 3
        '
        'DataGridViewUnAssignedAssets
        '
        Me.DataGridViewUnAssignedAssets.AllowUserToAddRows = False
        Me.DataGridViewUnAssignedAssets.AllowUserToDeleteRows = False
        Me.DataGridViewUnAssignedAssets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewUnAssignedAssets.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewUnAssignedAssets.Location = New System.Drawing.Point(12, 61)
        Me.DataGridViewUnAssignedAssets.Name = "DataGridViewUnAssignedAssets"
        Me.DataGridViewUnAssignedAssets.Size = New System.Drawing.Size(319, 216)
        Me.DataGridViewUnAssignedAssets.TabIndex = 4
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(337, 165)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(27, 23)
        Me.btnDelete.TabIndex = 5
        Me.btnDelete.Text = "<<"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        Me.btnInsert.Location = New System.Drawing.Point(337, 136)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(27, 23)
        Me.btnInsert.TabIndex = 6
        Me.btnInsert.Text = ">>"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'DataGridViewAssignedAssets
        '
        Me.DataGridViewAssignedAssets.AllowUserToAddRows = False
        Me.DataGridViewAssignedAssets.AllowUserToDeleteRows = False
        Me.DataGridViewAssignedAssets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataGridViewAssignedAssets.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewAssignedAssets.Location = New System.Drawing.Point(370, 61)
        Me.DataGridViewAssignedAssets.Name = "DataGridViewAssignedAssets"
        Me.DataGridViewAssignedAssets.Size = New System.Drawing.Size(319, 216)
        Me.DataGridViewAssignedAssets.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Nicht zugeordnete Assets"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(367, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(102, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Zugeordnete Assets"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(616, 283)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "Speichern"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnShowAssignedScanners
        '
        Me.btnShowAssignedScanners.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnShowAssignedScanners.Location = New System.Drawing.Point(12, 283)
        Me.btnShowAssignedScanners.Name = "btnShowAssignedScanners"
        Me.btnShowAssignedScanners.Size = New System.Drawing.Size(161, 23)
        Me.btnShowAssignedScanners.TabIndex = 11
        Me.btnShowAssignedScanners.Text = "Anzeige zugeordnete Scanner"
        Me.btnShowAssignedScanners.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(535, 283)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 12
        Me.ButtonCancel.Text = "Abbrechen"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormInventoryRunAlter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(703, 318)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.btnShowAssignedScanners)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridViewAssignedAssets)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.DataGridViewUnAssignedAssets)
        Me.Controls.Add(Me.TextBoxComment)
        Me.Controls.Add(Me.TextBoxName)
        Me.Controls.Add(Me.LabelComment)
        Me.Controls.Add(Me.LabelName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormInventoryRunAlter"
        Me.Text = "AIS.O Zuordnung Inventur-Läufe"
        CType(Me.DataGridViewUnAssignedAssets, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewAssignedAssets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents LabelComment As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxComment As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewUnAssignedAssets As System.Windows.Forms.DataGridView
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents DataGridViewAssignedAssets As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnShowAssignedScanners As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
