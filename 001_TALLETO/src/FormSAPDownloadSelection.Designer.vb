<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSAPDownloadSelection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSAPDownloadSelection))
        Me.ListBoxAssetClass = New System.Windows.Forms.ListBox
        Me.ListBoxCostCenter = New System.Windows.Forms.ListBox
        Me.TextBoxCompanyCode = New System.Windows.Forms.TextBox
        Me.CheckBoxInventory = New System.Windows.Forms.CheckBox
        Me.TextBoxAssetClass = New System.Windows.Forms.TextBox
        Me.TextBoxCostCenter = New System.Windows.Forms.TextBox
        Me.LabelCompanyCode = New System.Windows.Forms.Label
        Me.LabelAssetClass = New System.Windows.Forms.Label
        Me.LabelCostCenter = New System.Windows.Forms.Label
        Me.ButtonCostCenterRemove = New System.Windows.Forms.Button
        Me.ButtonCostCenterRemoveAll = New System.Windows.Forms.Button
        Me.ButtonCostCenterAdd = New System.Windows.Forms.Button
        Me.ButtonAssetClassAdd = New System.Windows.Forms.Button
        Me.ButtonAssetClassRemove = New System.Windows.Forms.Button
        Me.ButtonAssetClassRemoveAll = New System.Windows.Forms.Button
        Me.ButtonDone = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.LabelAssetClassAll = New System.Windows.Forms.Label
        Me.LabelCostCenterAll = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ListBoxAssetClass
        '
        Me.ListBoxAssetClass.FormattingEnabled = True
        Me.ListBoxAssetClass.Location = New System.Drawing.Point(174, 40)
        Me.ListBoxAssetClass.Name = "ListBoxAssetClass"
        Me.ListBoxAssetClass.Size = New System.Drawing.Size(120, 95)
        Me.ListBoxAssetClass.TabIndex = 0
        '
        'ListBoxCostCenter
        '
        Me.ListBoxCostCenter.FormattingEnabled = True
        Me.ListBoxCostCenter.Location = New System.Drawing.Point(174, 141)
        Me.ListBoxCostCenter.Name = "ListBoxCostCenter"
        Me.ListBoxCostCenter.Size = New System.Drawing.Size(120, 95)
        Me.ListBoxCostCenter.TabIndex = 1
        '
        'TextBoxCompanyCode
        '
        Me.TextBoxCompanyCode.Location = New System.Drawing.Point(95, 9)
        Me.TextBoxCompanyCode.MaxLength = 4
        Me.TextBoxCompanyCode.Name = "TextBoxCompanyCode"
        Me.TextBoxCompanyCode.Size = New System.Drawing.Size(50, 20)
        Me.TextBoxCompanyCode.TabIndex = 3
        '
        'CheckBoxInventory
        '
        Me.CheckBoxInventory.AutoSize = True
        Me.CheckBoxInventory.Location = New System.Drawing.Point(12, 245)
        Me.CheckBoxInventory.Name = "CheckBoxInventory"
        Me.CheckBoxInventory.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.CheckBoxInventory.Size = New System.Drawing.Size(158, 17)
        Me.CheckBoxInventory.TabIndex = 4
        Me.CheckBoxInventory.Text = "Inventur Kennzeichen lesen"
        Me.CheckBoxInventory.UseVisualStyleBackColor = True
        '
        'TextBoxAssetClass
        '
        Me.TextBoxAssetClass.Location = New System.Drawing.Point(81, 68)
        Me.TextBoxAssetClass.MaxLength = 8
        Me.TextBoxAssetClass.Name = "TextBoxAssetClass"
        Me.TextBoxAssetClass.Size = New System.Drawing.Size(75, 20)
        Me.TextBoxAssetClass.TabIndex = 5
        '
        'TextBoxCostCenter
        '
        Me.TextBoxCostCenter.Location = New System.Drawing.Point(81, 166)
        Me.TextBoxCostCenter.MaxLength = 10
        Me.TextBoxCostCenter.Name = "TextBoxCostCenter"
        Me.TextBoxCostCenter.Size = New System.Drawing.Size(75, 20)
        Me.TextBoxCostCenter.TabIndex = 6
        '
        'LabelCompanyCode
        '
        Me.LabelCompanyCode.AutoSize = True
        Me.LabelCompanyCode.Location = New System.Drawing.Point(12, 9)
        Me.LabelCompanyCode.Name = "LabelCompanyCode"
        Me.LabelCompanyCode.Size = New System.Drawing.Size(77, 13)
        Me.LabelCompanyCode.TabIndex = 7
        Me.LabelCompanyCode.Text = "Buchungskreis"
        '
        'LabelAssetClass
        '
        Me.LabelAssetClass.AutoSize = True
        Me.LabelAssetClass.Location = New System.Drawing.Point(12, 40)
        Me.LabelAssetClass.Name = "LabelAssetClass"
        Me.LabelAssetClass.Size = New System.Drawing.Size(76, 13)
        Me.LabelAssetClass.TabIndex = 8
        Me.LabelAssetClass.Text = "Anlagenklasse"
        '
        'LabelCostCenter
        '
        Me.LabelCostCenter.AutoSize = True
        Me.LabelCostCenter.Location = New System.Drawing.Point(12, 141)
        Me.LabelCostCenter.Name = "LabelCostCenter"
        Me.LabelCostCenter.Size = New System.Drawing.Size(64, 13)
        Me.LabelCostCenter.TabIndex = 9
        Me.LabelCostCenter.Text = "Kostenstelle"
        '
        'ButtonCostCenterRemove
        '
        Me.ButtonCostCenterRemove.Location = New System.Drawing.Point(300, 166)
        Me.ButtonCostCenterRemove.Name = "ButtonCostCenterRemove"
        Me.ButtonCostCenterRemove.Size = New System.Drawing.Size(93, 23)
        Me.ButtonCostCenterRemove.TabIndex = 10
        Me.ButtonCostCenterRemove.Text = "Entfernen"
        Me.ButtonCostCenterRemove.UseVisualStyleBackColor = True
        '
        'ButtonCostCenterRemoveAll
        '
        Me.ButtonCostCenterRemoveAll.Location = New System.Drawing.Point(300, 195)
        Me.ButtonCostCenterRemoveAll.Name = "ButtonCostCenterRemoveAll"
        Me.ButtonCostCenterRemoveAll.Size = New System.Drawing.Size(93, 23)
        Me.ButtonCostCenterRemoveAll.TabIndex = 11
        Me.ButtonCostCenterRemoveAll.Text = "Alles entfernen"
        Me.ButtonCostCenterRemoveAll.UseVisualStyleBackColor = True
        '
        'ButtonCostCenterAdd
        '
        Me.ButtonCostCenterAdd.Location = New System.Drawing.Point(81, 192)
        Me.ButtonCostCenterAdd.Name = "ButtonCostCenterAdd"
        Me.ButtonCostCenterAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCostCenterAdd.TabIndex = 12
        Me.ButtonCostCenterAdd.Text = "Hinzufügen"
        Me.ButtonCostCenterAdd.UseVisualStyleBackColor = True
        '
        'ButtonAssetClassAdd
        '
        Me.ButtonAssetClassAdd.Location = New System.Drawing.Point(81, 94)
        Me.ButtonAssetClassAdd.Name = "ButtonAssetClassAdd"
        Me.ButtonAssetClassAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAssetClassAdd.TabIndex = 13
        Me.ButtonAssetClassAdd.Text = "Hinzufügen"
        Me.ButtonAssetClassAdd.UseVisualStyleBackColor = True
        '
        'ButtonAssetClassRemove
        '
        Me.ButtonAssetClassRemove.Location = New System.Drawing.Point(300, 65)
        Me.ButtonAssetClassRemove.Name = "ButtonAssetClassRemove"
        Me.ButtonAssetClassRemove.Size = New System.Drawing.Size(93, 23)
        Me.ButtonAssetClassRemove.TabIndex = 14
        Me.ButtonAssetClassRemove.Text = "Entfernen"
        Me.ButtonAssetClassRemove.UseVisualStyleBackColor = True
        '
        'ButtonAssetClassRemoveAll
        '
        Me.ButtonAssetClassRemoveAll.Location = New System.Drawing.Point(301, 94)
        Me.ButtonAssetClassRemoveAll.Name = "ButtonAssetClassRemoveAll"
        Me.ButtonAssetClassRemoveAll.Size = New System.Drawing.Size(92, 23)
        Me.ButtonAssetClassRemoveAll.TabIndex = 15
        Me.ButtonAssetClassRemoveAll.Text = "Alles Entfernen"
        Me.ButtonAssetClassRemoveAll.UseVisualStyleBackColor = True
        '
        'ButtonDone
        '
        Me.ButtonDone.Location = New System.Drawing.Point(265, 282)
        Me.ButtonDone.Name = "ButtonDone"
        Me.ButtonDone.Size = New System.Drawing.Size(128, 23)
        Me.ButtonDone.TabIndex = 16
        Me.ButtonDone.Text = "Herunterladen starten"
        Me.ButtonDone.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(12, 282)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 17
        Me.ButtonCancel.Text = "Abbrechen"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'LabelAssetClassAll
        '
        Me.LabelAssetClassAll.AutoSize = True
        Me.LabelAssetClassAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.LabelAssetClassAll.Location = New System.Drawing.Point(176, 44)
        Me.LabelAssetClassAll.Name = "LabelAssetClassAll"
        Me.LabelAssetClassAll.Size = New System.Drawing.Size(74, 15)
        Me.LabelAssetClassAll.TabIndex = 0
        Me.LabelAssetClassAll.Text = "Alle Klassen"
        '
        'LabelCostCenterAll
        '
        Me.LabelCostCenterAll.AutoSize = True
        Me.LabelCostCenterAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.LabelCostCenterAll.Location = New System.Drawing.Point(175, 145)
        Me.LabelCostCenterAll.Name = "LabelCostCenterAll"
        Me.LabelCostCenterAll.Size = New System.Drawing.Size(104, 15)
        Me.LabelCostCenterAll.TabIndex = 18
        Me.LabelCostCenterAll.Text = "Alle Kostenstellen"
        '
        'FormSAPDownloadSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(406, 317)
        Me.Controls.Add(Me.LabelCostCenterAll)
        Me.Controls.Add(Me.LabelAssetClassAll)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonDone)
        Me.Controls.Add(Me.ButtonAssetClassRemoveAll)
        Me.Controls.Add(Me.ButtonAssetClassRemove)
        Me.Controls.Add(Me.ButtonAssetClassAdd)
        Me.Controls.Add(Me.ButtonCostCenterAdd)
        Me.Controls.Add(Me.ButtonCostCenterRemoveAll)
        Me.Controls.Add(Me.ButtonCostCenterRemove)
        Me.Controls.Add(Me.LabelCostCenter)
        Me.Controls.Add(Me.LabelAssetClass)
        Me.Controls.Add(Me.LabelCompanyCode)
        Me.Controls.Add(Me.TextBoxCostCenter)
        Me.Controls.Add(Me.TextBoxAssetClass)
        Me.Controls.Add(Me.CheckBoxInventory)
        Me.Controls.Add(Me.TextBoxCompanyCode)
        Me.Controls.Add(Me.ListBoxCostCenter)
        Me.Controls.Add(Me.ListBoxAssetClass)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSAPDownloadSelection"
        Me.Text = "SAP Download Kriterien"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBoxAssetClass As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxCostCenter As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxCompanyCode As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxInventory As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxAssetClass As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxCostCenter As System.Windows.Forms.TextBox
    Friend WithEvents LabelCompanyCode As System.Windows.Forms.Label
    Friend WithEvents LabelAssetClass As System.Windows.Forms.Label
    Friend WithEvents LabelCostCenter As System.Windows.Forms.Label
    Friend WithEvents ButtonCostCenterRemove As System.Windows.Forms.Button
    Friend WithEvents ButtonCostCenterRemoveAll As System.Windows.Forms.Button
    Friend WithEvents ButtonCostCenterAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonAssetClassAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonAssetClassRemove As System.Windows.Forms.Button
    Friend WithEvents ButtonAssetClassRemoveAll As System.Windows.Forms.Button
    Friend WithEvents ButtonDone As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents LabelAssetClassAll As System.Windows.Forms.Label
    Friend WithEvents LabelCostCenterAll As System.Windows.Forms.Label
End Class
