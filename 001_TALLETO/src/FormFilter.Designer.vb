<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFilter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFilter))
        Me.ListBoxStatus = New System.Windows.Forms.ListBox()
        Me.ButtonStatusAdd = New System.Windows.Forms.Button()
        Me.ButtonStatusRemove = New System.Windows.Forms.Button()
        Me.DoneButton = New System.Windows.Forms.Button()
        Me.CheckBoxStatus = New System.Windows.Forms.CheckBox()
        Me.CheckBoxClass = New System.Windows.Forms.CheckBox()
        Me.ButtonClassAdd = New System.Windows.Forms.Button()
        Me.ButtonClassRemove = New System.Windows.Forms.Button()
        Me.ListBoxClass = New System.Windows.Forms.ListBox()
        Me.ButtonRoomAdd = New System.Windows.Forms.Button()
        Me.CheckBoxRoom = New System.Windows.Forms.CheckBox()
        Me.ButtonRoomRemove = New System.Windows.Forms.Button()
        Me.ListBoxRoom = New System.Windows.Forms.ListBox()
        Me.LabelDate = New System.Windows.Forms.Label()
        Me.CheckBoxDateAfter = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDateBefore = New System.Windows.Forms.CheckBox()
        Me.DateTimePickerDateAfter = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePickerDateBefore = New System.Windows.Forms.DateTimePicker()
        Me.ComboBoxStatus = New System.Windows.Forms.ComboBox()
        Me.CheckBoxCostcenter = New System.Windows.Forms.CheckBox()
        Me.ComboBoxCostcenter = New System.Windows.Forms.ComboBox()
        Me.ButtonCostcenterAdd = New System.Windows.Forms.Button()
        Me.ButtonCostcenterRemove = New System.Windows.Forms.Button()
        Me.ListBoxCostcenter = New System.Windows.Forms.ListBox()
        Me.ButtonReset = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ComboBoxRoom = New System.Windows.Forms.ComboBox()
        Me.ComboBoxClass = New System.Windows.Forms.ComboBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.CheckBoxShowEquipment = New System.Windows.Forms.CheckBox()
        Me.ListBoxInventoryId = New System.Windows.Forms.ListBox()
        Me.CheckBoxInventoryId = New System.Windows.Forms.CheckBox()
        Me.ButtonInventoryIdAdd = New System.Windows.Forms.Button()
        Me.ButtonInventoryIdRemove = New System.Windows.Forms.Button()
        Me.ComboBoxInventoryId = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'ListBoxStatus
        '
        Me.ListBoxStatus.Enabled = False
        Me.ListBoxStatus.FormattingEnabled = True
        Me.ListBoxStatus.Location = New System.Drawing.Point(244, 16)
        Me.ListBoxStatus.Name = "ListBoxStatus"
        Me.ListBoxStatus.Size = New System.Drawing.Size(120, 95)
        Me.ListBoxStatus.Sorted = True
        Me.ListBoxStatus.TabIndex = 0
        '
        'ButtonStatusAdd
        '
        Me.ButtonStatusAdd.Enabled = False
        Me.ButtonStatusAdd.Location = New System.Drawing.Point(139, 36)
        Me.ButtonStatusAdd.Name = "ButtonStatusAdd"
        Me.ButtonStatusAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonStatusAdd.TabIndex = 2
        Me.ButtonStatusAdd.Text = "Hinzufügen"
        Me.ButtonStatusAdd.UseVisualStyleBackColor = True
        '
        'ButtonStatusRemove
        '
        Me.ButtonStatusRemove.Enabled = False
        Me.ButtonStatusRemove.Location = New System.Drawing.Point(370, 36)
        Me.ButtonStatusRemove.Name = "ButtonStatusRemove"
        Me.ButtonStatusRemove.Size = New System.Drawing.Size(75, 23)
        Me.ButtonStatusRemove.TabIndex = 3
        Me.ButtonStatusRemove.Text = "Entfernen"
        Me.ButtonStatusRemove.UseVisualStyleBackColor = True
        '
        'DoneButton
        '
        Me.DoneButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DoneButton.Location = New System.Drawing.Point(370, 663)
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.Size = New System.Drawing.Size(75, 24)
        Me.DoneButton.TabIndex = 5
        Me.DoneButton.Text = "OK"
        Me.DoneButton.UseVisualStyleBackColor = True
        '
        'CheckBoxStatus
        '
        Me.CheckBoxStatus.AutoSize = True
        Me.CheckBoxStatus.Location = New System.Drawing.Point(12, 13)
        Me.CheckBoxStatus.Name = "CheckBoxStatus"
        Me.CheckBoxStatus.Size = New System.Drawing.Size(56, 17)
        Me.CheckBoxStatus.TabIndex = 6
        Me.CheckBoxStatus.Text = "Status"
        Me.CheckBoxStatus.UseVisualStyleBackColor = True
        '
        'CheckBoxClass
        '
        Me.CheckBoxClass.AutoSize = True
        Me.CheckBoxClass.Location = New System.Drawing.Point(12, 137)
        Me.CheckBoxClass.Name = "CheckBoxClass"
        Me.CheckBoxClass.Size = New System.Drawing.Size(57, 17)
        Me.CheckBoxClass.TabIndex = 8
        Me.CheckBoxClass.Text = "Klasse"
        Me.CheckBoxClass.UseVisualStyleBackColor = True
        '
        'ButtonClassAdd
        '
        Me.ButtonClassAdd.Enabled = False
        Me.ButtonClassAdd.Location = New System.Drawing.Point(139, 158)
        Me.ButtonClassAdd.Name = "ButtonClassAdd"
        Me.ButtonClassAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClassAdd.TabIndex = 10
        Me.ButtonClassAdd.Text = "Hinzufügen"
        Me.ButtonClassAdd.UseVisualStyleBackColor = True
        '
        'ButtonClassRemove
        '
        Me.ButtonClassRemove.Enabled = False
        Me.ButtonClassRemove.Location = New System.Drawing.Point(370, 157)
        Me.ButtonClassRemove.Name = "ButtonClassRemove"
        Me.ButtonClassRemove.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClassRemove.TabIndex = 11
        Me.ButtonClassRemove.Text = "Entfernen"
        Me.ButtonClassRemove.UseVisualStyleBackColor = True
        '
        'ListBoxClass
        '
        Me.ListBoxClass.Enabled = False
        Me.ListBoxClass.FormattingEnabled = True
        Me.ListBoxClass.Location = New System.Drawing.Point(244, 137)
        Me.ListBoxClass.Name = "ListBoxClass"
        Me.ListBoxClass.Size = New System.Drawing.Size(120, 95)
        Me.ListBoxClass.Sorted = True
        Me.ListBoxClass.TabIndex = 12
        '
        'ButtonRoomAdd
        '
        Me.ButtonRoomAdd.Enabled = False
        Me.ButtonRoomAdd.Location = New System.Drawing.Point(139, 278)
        Me.ButtonRoomAdd.Name = "ButtonRoomAdd"
        Me.ButtonRoomAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRoomAdd.TabIndex = 13
        Me.ButtonRoomAdd.Text = "Hinzufügen"
        Me.ButtonRoomAdd.UseVisualStyleBackColor = True
        '
        'CheckBoxRoom
        '
        Me.CheckBoxRoom.AutoSize = True
        Me.CheckBoxRoom.Location = New System.Drawing.Point(12, 258)
        Me.CheckBoxRoom.Name = "CheckBoxRoom"
        Me.CheckBoxRoom.Size = New System.Drawing.Size(54, 17)
        Me.CheckBoxRoom.TabIndex = 14
        Me.CheckBoxRoom.Text = "Raum"
        Me.CheckBoxRoom.UseVisualStyleBackColor = True
        '
        'ButtonRoomRemove
        '
        Me.ButtonRoomRemove.Enabled = False
        Me.ButtonRoomRemove.Location = New System.Drawing.Point(370, 278)
        Me.ButtonRoomRemove.Name = "ButtonRoomRemove"
        Me.ButtonRoomRemove.Size = New System.Drawing.Size(75, 23)
        Me.ButtonRoomRemove.TabIndex = 16
        Me.ButtonRoomRemove.Text = "Entfernen"
        Me.ButtonRoomRemove.UseVisualStyleBackColor = True
        '
        'ListBoxRoom
        '
        Me.ListBoxRoom.Enabled = False
        Me.ListBoxRoom.FormattingEnabled = True
        Me.ListBoxRoom.Location = New System.Drawing.Point(244, 258)
        Me.ListBoxRoom.Name = "ListBoxRoom"
        Me.ListBoxRoom.Size = New System.Drawing.Size(120, 95)
        Me.ListBoxRoom.Sorted = True
        Me.ListBoxRoom.TabIndex = 17
        '
        'LabelDate
        '
        Me.LabelDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelDate.AutoSize = True
        Me.LabelDate.Location = New System.Drawing.Point(3, 575)
        Me.LabelDate.Name = "LabelDate"
        Me.LabelDate.Size = New System.Drawing.Size(38, 13)
        Me.LabelDate.TabIndex = 18
        Me.LabelDate.Text = "Datum"
        '
        'CheckBoxDateAfter
        '
        Me.CheckBoxDateAfter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxDateAfter.AutoSize = True
        Me.CheckBoxDateAfter.Location = New System.Drawing.Point(6, 591)
        Me.CheckBoxDateAfter.Name = "CheckBoxDateAfter"
        Me.CheckBoxDateAfter.Size = New System.Drawing.Size(50, 17)
        Me.CheckBoxDateAfter.TabIndex = 19
        Me.CheckBoxDateAfter.Text = "nach"
        Me.CheckBoxDateAfter.UseVisualStyleBackColor = True
        '
        'CheckBoxDateBefore
        '
        Me.CheckBoxDateBefore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxDateBefore.AutoSize = True
        Me.CheckBoxDateBefore.Location = New System.Drawing.Point(6, 617)
        Me.CheckBoxDateBefore.Name = "CheckBoxDateBefore"
        Me.CheckBoxDateBefore.Size = New System.Drawing.Size(41, 17)
        Me.CheckBoxDateBefore.TabIndex = 20
        Me.CheckBoxDateBefore.Text = "vor"
        Me.CheckBoxDateBefore.UseVisualStyleBackColor = True
        '
        'DateTimePickerDateAfter
        '
        Me.DateTimePickerDateAfter.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateTimePickerDateAfter.Enabled = False
        Me.DateTimePickerDateAfter.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePickerDateAfter.Location = New System.Drawing.Point(74, 591)
        Me.DateTimePickerDateAfter.Name = "DateTimePickerDateAfter"
        Me.DateTimePickerDateAfter.Size = New System.Drawing.Size(94, 20)
        Me.DateTimePickerDateAfter.TabIndex = 24
        '
        'DateTimePickerDateBefore
        '
        Me.DateTimePickerDateBefore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DateTimePickerDateBefore.Enabled = False
        Me.DateTimePickerDateBefore.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePickerDateBefore.Location = New System.Drawing.Point(74, 617)
        Me.DateTimePickerDateBefore.Name = "DateTimePickerDateBefore"
        Me.DateTimePickerDateBefore.Size = New System.Drawing.Size(94, 20)
        Me.DateTimePickerDateBefore.TabIndex = 25
        '
        'ComboBoxStatus
        '
        Me.ComboBoxStatus.Enabled = False
        Me.ComboBoxStatus.FormattingEnabled = True
        Me.ComboBoxStatus.Location = New System.Drawing.Point(12, 36)
        Me.ComboBoxStatus.Name = "ComboBoxStatus"
        Me.ComboBoxStatus.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxStatus.Sorted = True
        Me.ComboBoxStatus.TabIndex = 28
        '
        'CheckBoxCostcenter
        '
        Me.CheckBoxCostcenter.AutoSize = True
        Me.CheckBoxCostcenter.Location = New System.Drawing.Point(12, 378)
        Me.CheckBoxCostcenter.Name = "CheckBoxCostcenter"
        Me.CheckBoxCostcenter.Size = New System.Drawing.Size(83, 17)
        Me.CheckBoxCostcenter.TabIndex = 29
        Me.CheckBoxCostcenter.Text = "Kostenstelle"
        Me.CheckBoxCostcenter.UseVisualStyleBackColor = True
        '
        'ComboBoxCostcenter
        '
        Me.ComboBoxCostcenter.Enabled = False
        Me.ComboBoxCostcenter.FormattingEnabled = True
        Me.ComboBoxCostcenter.Location = New System.Drawing.Point(12, 401)
        Me.ComboBoxCostcenter.Name = "ComboBoxCostcenter"
        Me.ComboBoxCostcenter.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxCostcenter.Sorted = True
        Me.ComboBoxCostcenter.TabIndex = 30
        '
        'ButtonCostcenterAdd
        '
        Me.ButtonCostcenterAdd.Enabled = False
        Me.ButtonCostcenterAdd.Location = New System.Drawing.Point(139, 399)
        Me.ButtonCostcenterAdd.Name = "ButtonCostcenterAdd"
        Me.ButtonCostcenterAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCostcenterAdd.TabIndex = 31
        Me.ButtonCostcenterAdd.Text = "Hinzufügen"
        Me.ButtonCostcenterAdd.UseVisualStyleBackColor = True
        '
        'ButtonCostcenterRemove
        '
        Me.ButtonCostcenterRemove.Enabled = False
        Me.ButtonCostcenterRemove.Location = New System.Drawing.Point(370, 399)
        Me.ButtonCostcenterRemove.Name = "ButtonCostcenterRemove"
        Me.ButtonCostcenterRemove.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCostcenterRemove.TabIndex = 32
        Me.ButtonCostcenterRemove.Text = "Entfernen"
        Me.ButtonCostcenterRemove.UseVisualStyleBackColor = True
        '
        'ListBoxCostcenter
        '
        Me.ListBoxCostcenter.Enabled = False
        Me.ListBoxCostcenter.FormattingEnabled = True
        Me.ListBoxCostcenter.Location = New System.Drawing.Point(244, 379)
        Me.ListBoxCostcenter.Name = "ListBoxCostcenter"
        Me.ListBoxCostcenter.Size = New System.Drawing.Size(120, 95)
        Me.ListBoxCostcenter.Sorted = True
        Me.ListBoxCostcenter.TabIndex = 33
        '
        'ButtonReset
        '
        Me.ButtonReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonReset.Location = New System.Drawing.Point(255, 663)
        Me.ButtonReset.Name = "ButtonReset"
        Me.ButtonReset.Size = New System.Drawing.Size(88, 23)
        Me.ButtonReset.TabIndex = 34
        Me.ButtonReset.Text = "Zurücksetzen"
        Me.ButtonReset.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.Location = New System.Drawing.Point(174, 663)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 35
        Me.ButtonCancel.Text = "Abbrechen"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ComboBoxRoom
        '
        Me.ComboBoxRoom.Enabled = False
        Me.ComboBoxRoom.FormattingEnabled = True
        Me.ComboBoxRoom.Location = New System.Drawing.Point(12, 280)
        Me.ComboBoxRoom.Name = "ComboBoxRoom"
        Me.ComboBoxRoom.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxRoom.Sorted = True
        Me.ComboBoxRoom.TabIndex = 36
        '
        'ComboBoxClass
        '
        Me.ComboBoxClass.Enabled = False
        Me.ComboBoxClass.FormattingEnabled = True
        Me.ComboBoxClass.Location = New System.Drawing.Point(12, 159)
        Me.ComboBoxClass.Name = "ComboBoxClass"
        Me.ComboBoxClass.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxClass.Sorted = True
        Me.ComboBoxClass.TabIndex = 37
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(386, 550)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(10, 13)
        Me.lblInfo.TabIndex = 38
        Me.lblInfo.Text = "-"
        '
        'CheckBoxShowEquipment
        '
        Me.CheckBoxShowEquipment.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBoxShowEquipment.AutoSize = True
        Me.CheckBoxShowEquipment.Location = New System.Drawing.Point(6, 663)
        Me.CheckBoxShowEquipment.Name = "CheckBoxShowEquipment"
        Me.CheckBoxShowEquipment.Size = New System.Drawing.Size(127, 17)
        Me.CheckBoxShowEquipment.TabIndex = 39
        Me.CheckBoxShowEquipment.Text = "Equipments anzeigen"
        Me.CheckBoxShowEquipment.UseVisualStyleBackColor = True
        '
        'ListBoxInventoryId
        '
        Me.ListBoxInventoryId.Enabled = False
        Me.ListBoxInventoryId.FormattingEnabled = True
        Me.ListBoxInventoryId.Location = New System.Drawing.Point(244, 500)
        Me.ListBoxInventoryId.Name = "ListBoxInventoryId"
        Me.ListBoxInventoryId.Size = New System.Drawing.Size(120, 95)
        Me.ListBoxInventoryId.Sorted = True
        Me.ListBoxInventoryId.TabIndex = 40
        '
        'CheckBoxInventoryId
        '
        Me.CheckBoxInventoryId.AutoSize = True
        Me.CheckBoxInventoryId.Location = New System.Drawing.Point(12, 500)
        Me.CheckBoxInventoryId.Name = "CheckBoxInventoryId"
        Me.CheckBoxInventoryId.Size = New System.Drawing.Size(102, 17)
        Me.CheckBoxInventoryId.TabIndex = 41
        Me.CheckBoxInventoryId.Text = "Inventurnummer"
        Me.CheckBoxInventoryId.UseVisualStyleBackColor = True
        '
        'ButtonInventoryIdAdd
        '
        Me.ButtonInventoryIdAdd.Enabled = False
        Me.ButtonInventoryIdAdd.Location = New System.Drawing.Point(139, 520)
        Me.ButtonInventoryIdAdd.Name = "ButtonInventoryIdAdd"
        Me.ButtonInventoryIdAdd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonInventoryIdAdd.TabIndex = 42
        Me.ButtonInventoryIdAdd.Text = "Hinzufügen"
        Me.ButtonInventoryIdAdd.UseVisualStyleBackColor = True
        '
        'ButtonInventoryIdRemove
        '
        Me.ButtonInventoryIdRemove.Enabled = False
        Me.ButtonInventoryIdRemove.Location = New System.Drawing.Point(370, 520)
        Me.ButtonInventoryIdRemove.Name = "ButtonInventoryIdRemove"
        Me.ButtonInventoryIdRemove.Size = New System.Drawing.Size(75, 23)
        Me.ButtonInventoryIdRemove.TabIndex = 43
        Me.ButtonInventoryIdRemove.Text = "Entfernen"
        Me.ButtonInventoryIdRemove.UseVisualStyleBackColor = True
        '
        'ComboBoxInventoryId
        '
        Me.ComboBoxInventoryId.Enabled = False
        Me.ComboBoxInventoryId.FormattingEnabled = True
        Me.ComboBoxInventoryId.Location = New System.Drawing.Point(12, 522)
        Me.ComboBoxInventoryId.Name = "ComboBoxInventoryId"
        Me.ComboBoxInventoryId.Size = New System.Drawing.Size(121, 21)
        Me.ComboBoxInventoryId.TabIndex = 44
        '
        'FormFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(462, 699)
        Me.Controls.Add(Me.ComboBoxInventoryId)
        Me.Controls.Add(Me.ButtonInventoryIdRemove)
        Me.Controls.Add(Me.ButtonInventoryIdAdd)
        Me.Controls.Add(Me.CheckBoxInventoryId)
        Me.Controls.Add(Me.ListBoxInventoryId)
        Me.Controls.Add(Me.CheckBoxShowEquipment)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.ComboBoxClass)
        Me.Controls.Add(Me.ComboBoxRoom)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonReset)
        Me.Controls.Add(Me.ListBoxCostcenter)
        Me.Controls.Add(Me.ButtonCostcenterRemove)
        Me.Controls.Add(Me.ButtonCostcenterAdd)
        Me.Controls.Add(Me.ComboBoxCostcenter)
        Me.Controls.Add(Me.CheckBoxCostcenter)
        Me.Controls.Add(Me.ComboBoxStatus)
        Me.Controls.Add(Me.DateTimePickerDateBefore)
        Me.Controls.Add(Me.DateTimePickerDateAfter)
        Me.Controls.Add(Me.CheckBoxDateBefore)
        Me.Controls.Add(Me.CheckBoxDateAfter)
        Me.Controls.Add(Me.LabelDate)
        Me.Controls.Add(Me.ListBoxRoom)
        Me.Controls.Add(Me.ButtonRoomRemove)
        Me.Controls.Add(Me.CheckBoxRoom)
        Me.Controls.Add(Me.ButtonRoomAdd)
        Me.Controls.Add(Me.ListBoxClass)
        Me.Controls.Add(Me.ButtonClassRemove)
        Me.Controls.Add(Me.ButtonClassAdd)
        Me.Controls.Add(Me.CheckBoxClass)
        Me.Controls.Add(Me.CheckBoxStatus)
        Me.Controls.Add(Me.DoneButton)
        Me.Controls.Add(Me.ButtonStatusRemove)
        Me.Controls.Add(Me.ButtonStatusAdd)
        Me.Controls.Add(Me.ListBoxStatus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormFilter"
        Me.Text = "Filter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBoxStatus As System.Windows.Forms.ListBox
    Friend WithEvents ButtonStatusAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonStatusRemove As System.Windows.Forms.Button
    Friend WithEvents DoneButton As System.Windows.Forms.Button
    Friend WithEvents CheckBoxStatus As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxClass As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonClassAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonClassRemove As System.Windows.Forms.Button
    Friend WithEvents ListBoxClass As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxRoom As System.Windows.Forms.ListBox
    Friend WithEvents ButtonRoomRemove As System.Windows.Forms.Button
    Friend WithEvents CheckBoxRoom As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonRoomAdd As System.Windows.Forms.Button
    Friend WithEvents DateTimePickerDateBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePickerDateAfter As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBoxDateBefore As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDateAfter As System.Windows.Forms.CheckBox
    Friend WithEvents LabelDate As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStatus As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxCostcenter As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxCostcenter As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonCostcenterAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonCostcenterRemove As System.Windows.Forms.Button
    Friend WithEvents ListBoxCostcenter As System.Windows.Forms.ListBox
    Friend WithEvents ButtonReset As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ComboBoxRoom As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents CheckBoxShowEquipment As System.Windows.Forms.CheckBox
    Friend WithEvents ListBoxInventoryId As System.Windows.Forms.ListBox
    Friend WithEvents CheckBoxInventoryId As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonInventoryIdAdd As System.Windows.Forms.Button
    Friend WithEvents ButtonInventoryIdRemove As System.Windows.Forms.Button
    Friend WithEvents ComboBoxInventoryId As System.Windows.Forms.ComboBox
End Class
