<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_SAP_read_setting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_SAP_read_setting))
        Me.txtCOMPANYCODE = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBoxInvKz = New System.Windows.Forms.CheckBox()
        Me.LabelNco = New System.Windows.Forms.Label()
        Me.ComboBoxUseNco = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'txtCOMPANYCODE
        '
        Me.txtCOMPANYCODE.Location = New System.Drawing.Point(123, 22)
        Me.txtCOMPANYCODE.Name = "txtCOMPANYCODE"
        Me.txtCOMPANYCODE.Size = New System.Drawing.Size(58, 20)
        Me.txtCOMPANYCODE.TabIndex = 0
        Me.txtCOMPANYCODE.Text = "0005"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Buchungskreis"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(263, 270)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(69, 27)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(31, 270)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(69, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Inv.Kz. lesen"
        '
        'CheckBoxInvKz
        '
        Me.CheckBoxInvKz.AutoSize = True
        Me.CheckBoxInvKz.Location = New System.Drawing.Point(136, 65)
        Me.CheckBoxInvKz.Name = "CheckBoxInvKz"
        Me.CheckBoxInvKz.Size = New System.Drawing.Size(29, 17)
        Me.CheckBoxInvKz.TabIndex = 5
        Me.CheckBoxInvKz.Text = " "
        Me.CheckBoxInvKz.UseVisualStyleBackColor = True
        '
        'LabelNco
        '
        Me.LabelNco.AutoSize = True
        Me.LabelNco.Location = New System.Drawing.Point(28, 89)
        Me.LabelNco.Name = "LabelNco"
        Me.LabelNco.Size = New System.Drawing.Size(99, 13)
        Me.LabelNco.TabIndex = 7
        Me.LabelNco.Text = "SAP NCo benutzen"
        '
        'ComboBoxUseNco
        '
        Me.ComboBoxUseNco.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxUseNco.FormattingEnabled = True
        Me.ComboBoxUseNco.Location = New System.Drawing.Point(134, 89)
        Me.ComboBoxUseNco.Name = "ComboBoxUseNco"
        Me.ComboBoxUseNco.Size = New System.Drawing.Size(198, 21)
        Me.ComboBoxUseNco.TabIndex = 8
        '
        'form_SAP_read_setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 339)
        Me.Controls.Add(Me.ComboBoxUseNco)
        Me.Controls.Add(Me.LabelNco)
        Me.Controls.Add(Me.CheckBoxInvKz)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCOMPANYCODE)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "form_SAP_read_setting"
        Me.Text = "SAP-Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtCOMPANYCODE As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxInvKz As System.Windows.Forms.CheckBox
    Friend WithEvents LabelNco As System.Windows.Forms.Label
    Friend WithEvents ComboBoxUseNco As System.Windows.Forms.ComboBox
End Class
