<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSavePassword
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSavePassword))
        Me.ButtonSpeichern = New System.Windows.Forms.Button()
        Me.ButtonAbbrechen = New System.Windows.Forms.Button()
        Me.LabelPasswortBestätigen = New System.Windows.Forms.Label()
        Me.TextBoxPasswort = New System.Windows.Forms.TextBox()
        Me.CheckBoxPcVerschlüsselung = New System.Windows.Forms.CheckBox()
        Me.CheckBoxPasswortAnzeigen = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ButtonSpeichern
        '
        Me.ButtonSpeichern.Location = New System.Drawing.Point(12, 98)
        Me.ButtonSpeichern.Name = "ButtonSpeichern"
        Me.ButtonSpeichern.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSpeichern.TabIndex = 3
        Me.ButtonSpeichern.Text = "Speichern"
        Me.ButtonSpeichern.UseVisualStyleBackColor = True
        '
        'ButtonAbbrechen
        '
        Me.ButtonAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAbbrechen.Location = New System.Drawing.Point(94, 98)
        Me.ButtonAbbrechen.Name = "ButtonAbbrechen"
        Me.ButtonAbbrechen.Size = New System.Drawing.Size(75, 23)
        Me.ButtonAbbrechen.TabIndex = 4
        Me.ButtonAbbrechen.Text = "Abbrechen"
        Me.ButtonAbbrechen.UseVisualStyleBackColor = True
        '
        'LabelPasswortBestätigen
        '
        Me.LabelPasswortBestätigen.AutoSize = True
        Me.LabelPasswortBestätigen.Location = New System.Drawing.Point(12, 9)
        Me.LabelPasswortBestätigen.Name = "LabelPasswortBestätigen"
        Me.LabelPasswortBestätigen.Size = New System.Drawing.Size(105, 13)
        Me.LabelPasswortBestätigen.TabIndex = 5
        Me.LabelPasswortBestätigen.Text = "Passwort bestätigen:"
        '
        'TextBoxPasswort
        '
        Me.TextBoxPasswort.Location = New System.Drawing.Point(12, 25)
        Me.TextBoxPasswort.Name = "TextBoxPasswort"
        Me.TextBoxPasswort.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPasswort.Size = New System.Drawing.Size(156, 20)
        Me.TextBoxPasswort.TabIndex = 0
        '
        'CheckBoxPcVerschlüsselung
        '
        Me.CheckBoxPcVerschlüsselung.AutoSize = True
        Me.CheckBoxPcVerschlüsselung.Location = New System.Drawing.Point(12, 74)
        Me.CheckBoxPcVerschlüsselung.Name = "CheckBoxPcVerschlüsselung"
        Me.CheckBoxPcVerschlüsselung.Size = New System.Drawing.Size(157, 17)
        Me.CheckBoxPcVerschlüsselung.TabIndex = 2
        Me.CheckBoxPcVerschlüsselung.Text = "PC-spezifisch Verschlüsseln"
        Me.CheckBoxPcVerschlüsselung.UseVisualStyleBackColor = True
        '
        'CheckBoxPasswortAnzeigen
        '
        Me.CheckBoxPasswortAnzeigen.AutoSize = True
        Me.CheckBoxPasswortAnzeigen.Location = New System.Drawing.Point(12, 51)
        Me.CheckBoxPasswortAnzeigen.Name = "CheckBoxPasswortAnzeigen"
        Me.CheckBoxPasswortAnzeigen.Size = New System.Drawing.Size(115, 17)
        Me.CheckBoxPasswortAnzeigen.TabIndex = 1
        Me.CheckBoxPasswortAnzeigen.Text = "Passwort anzeigen"
        Me.CheckBoxPasswortAnzeigen.UseVisualStyleBackColor = True
        '
        'FormSavePassword
        '
        Me.AcceptButton = Me.ButtonSpeichern
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAbbrechen
        Me.ClientSize = New System.Drawing.Size(181, 133)
        Me.Controls.Add(Me.CheckBoxPasswortAnzeigen)
        Me.Controls.Add(Me.CheckBoxPcVerschlüsselung)
        Me.Controls.Add(Me.TextBoxPasswort)
        Me.Controls.Add(Me.LabelPasswortBestätigen)
        Me.Controls.Add(Me.ButtonAbbrechen)
        Me.Controls.Add(Me.ButtonSpeichern)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSavePassword"
        Me.Text = "Passwort speichern"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonSpeichern As System.Windows.Forms.Button
    Friend WithEvents ButtonAbbrechen As System.Windows.Forms.Button
    Friend WithEvents LabelPasswortBestätigen As System.Windows.Forms.Label
    Friend WithEvents TextBoxPasswort As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxPcVerschlüsselung As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPasswortAnzeigen As System.Windows.Forms.CheckBox
End Class
