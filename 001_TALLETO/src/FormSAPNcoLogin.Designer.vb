<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSAPNcoLogin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSAPNcoLogin))
        Me.LabelBenutzerdaten = New System.Windows.Forms.Label()
        Me.LabelMandant = New System.Windows.Forms.Label()
        Me.LabelBenutzer = New System.Windows.Forms.Label()
        Me.TextBoxMandant = New System.Windows.Forms.TextBox()
        Me.TextBoxBenutzer = New System.Windows.Forms.TextBox()
        Me.TextBoxPasswort = New System.Windows.Forms.TextBox()
        Me.TextBoxSprache = New System.Windows.Forms.TextBox()
        Me.LabelKennwort = New System.Windows.Forms.Label()
        Me.LabelSprache = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.LabelHost = New System.Windows.Forms.Label()
        Me.TextBoxHost = New System.Windows.Forms.TextBox()
        Me.TextBoxSysnum = New System.Windows.Forms.TextBox()
        Me.LabelSysnum = New System.Windows.Forms.Label()
        Me.CheckBoxSave = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'LabelBenutzerdaten
        '
        Me.LabelBenutzerdaten.AutoSize = True
        Me.LabelBenutzerdaten.Location = New System.Drawing.Point(13, 13)
        Me.LabelBenutzerdaten.Name = "LabelBenutzerdaten"
        Me.LabelBenutzerdaten.Size = New System.Drawing.Size(76, 13)
        Me.LabelBenutzerdaten.TabIndex = 0
        Me.LabelBenutzerdaten.Text = "Benutzerdaten"
        '
        'LabelMandant
        '
        Me.LabelMandant.AutoSize = True
        Me.LabelMandant.Location = New System.Drawing.Point(24, 56)
        Me.LabelMandant.Name = "LabelMandant"
        Me.LabelMandant.Size = New System.Drawing.Size(49, 13)
        Me.LabelMandant.TabIndex = 1
        Me.LabelMandant.Text = "Mandant"
        '
        'LabelBenutzer
        '
        Me.LabelBenutzer.AutoSize = True
        Me.LabelBenutzer.Location = New System.Drawing.Point(24, 83)
        Me.LabelBenutzer.Name = "LabelBenutzer"
        Me.LabelBenutzer.Size = New System.Drawing.Size(49, 13)
        Me.LabelBenutzer.TabIndex = 2
        Me.LabelBenutzer.Text = "Benutzer"
        '
        'TextBoxMandant
        '
        Me.TextBoxMandant.Location = New System.Drawing.Point(87, 49)
        Me.TextBoxMandant.MaxLength = 3
        Me.TextBoxMandant.Name = "TextBoxMandant"
        Me.TextBoxMandant.Size = New System.Drawing.Size(35, 20)
        Me.TextBoxMandant.TabIndex = 3
        '
        'TextBoxBenutzer
        '
        Me.TextBoxBenutzer.Location = New System.Drawing.Point(87, 76)
        Me.TextBoxBenutzer.MaxLength = 12
        Me.TextBoxBenutzer.Name = "TextBoxBenutzer"
        Me.TextBoxBenutzer.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxBenutzer.TabIndex = 4
        '
        'TextBoxPasswort
        '
        Me.TextBoxPasswort.Location = New System.Drawing.Point(87, 104)
        Me.TextBoxPasswort.Name = "TextBoxPasswort"
        Me.TextBoxPasswort.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxPasswort.TabIndex = 5
        Me.TextBoxPasswort.UseSystemPasswordChar = True
        '
        'TextBoxSprache
        '
        Me.TextBoxSprache.Location = New System.Drawing.Point(87, 130)
        Me.TextBoxSprache.MaxLength = 2
        Me.TextBoxSprache.Name = "TextBoxSprache"
        Me.TextBoxSprache.Size = New System.Drawing.Size(23, 20)
        Me.TextBoxSprache.TabIndex = 6
        '
        'LabelKennwort
        '
        Me.LabelKennwort.AutoSize = True
        Me.LabelKennwort.Location = New System.Drawing.Point(24, 110)
        Me.LabelKennwort.Name = "LabelKennwort"
        Me.LabelKennwort.Size = New System.Drawing.Size(52, 13)
        Me.LabelKennwort.TabIndex = 7
        Me.LabelKennwort.Text = "Kennwort"
        '
        'LabelSprache
        '
        Me.LabelSprache.AutoSize = True
        Me.LabelSprache.Location = New System.Drawing.Point(24, 137)
        Me.LabelSprache.Name = "LabelSprache"
        Me.LabelSprache.Size = New System.Drawing.Size(47, 13)
        Me.LabelSprache.TabIndex = 8
        Me.LabelSprache.Text = "Sprache"
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(214, 13)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 9
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(214, 43)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 10
        Me.ButtonCancel.Text = "Abbrechen"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'LabelHost
        '
        Me.LabelHost.AutoSize = True
        Me.LabelHost.Location = New System.Drawing.Point(24, 163)
        Me.LabelHost.Name = "LabelHost"
        Me.LabelHost.Size = New System.Drawing.Size(29, 13)
        Me.LabelHost.TabIndex = 11
        Me.LabelHost.Text = "Host"
        '
        'TextBoxHost
        '
        Me.TextBoxHost.Location = New System.Drawing.Point(87, 156)
        Me.TextBoxHost.Name = "TextBoxHost"
        Me.TextBoxHost.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxHost.TabIndex = 12
        '
        'TextBoxSysnum
        '
        Me.TextBoxSysnum.Location = New System.Drawing.Point(106, 182)
        Me.TextBoxSysnum.Name = "TextBoxSysnum"
        Me.TextBoxSysnum.Size = New System.Drawing.Size(81, 20)
        Me.TextBoxSysnum.TabIndex = 13
        '
        'LabelSysnum
        '
        Me.LabelSysnum.AutoSize = True
        Me.LabelSysnum.Location = New System.Drawing.Point(24, 189)
        Me.LabelSysnum.Name = "LabelSysnum"
        Me.LabelSysnum.Size = New System.Drawing.Size(76, 13)
        Me.LabelSysnum.TabIndex = 14
        Me.LabelSysnum.Text = "Systemnumber"
        '
        'CheckBoxSave
        '
        Me.CheckBoxSave.AutoSize = True
        Me.CheckBoxSave.Location = New System.Drawing.Point(214, 105)
        Me.CheckBoxSave.Name = "CheckBoxSave"
        Me.CheckBoxSave.Size = New System.Drawing.Size(104, 17)
        Me.CheckBoxSave.TabIndex = 15
        Me.CheckBoxSave.Text = "Daten speichern"
        Me.CheckBoxSave.UseVisualStyleBackColor = True
        '
        'FormSAPNcoLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(335, 248)
        Me.Controls.Add(Me.CheckBoxSave)
        Me.Controls.Add(Me.LabelSysnum)
        Me.Controls.Add(Me.TextBoxSysnum)
        Me.Controls.Add(Me.TextBoxHost)
        Me.Controls.Add(Me.LabelHost)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelSprache)
        Me.Controls.Add(Me.LabelKennwort)
        Me.Controls.Add(Me.TextBoxSprache)
        Me.Controls.Add(Me.TextBoxPasswort)
        Me.Controls.Add(Me.TextBoxBenutzer)
        Me.Controls.Add(Me.TextBoxMandant)
        Me.Controls.Add(Me.LabelBenutzer)
        Me.Controls.Add(Me.LabelMandant)
        Me.Controls.Add(Me.LabelBenutzerdaten)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSAPNcoLogin"
        Me.Text = "SAP-Logon"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelBenutzerdaten As System.Windows.Forms.Label
    Friend WithEvents LabelMandant As System.Windows.Forms.Label
    Friend WithEvents LabelBenutzer As System.Windows.Forms.Label
    Friend WithEvents TextBoxMandant As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxPasswort As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSprache As System.Windows.Forms.TextBox
    Friend WithEvents LabelKennwort As System.Windows.Forms.Label
    Friend WithEvents LabelSprache As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents LabelHost As System.Windows.Forms.Label
    Friend WithEvents TextBoxHost As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSysnum As System.Windows.Forms.TextBox
    Friend WithEvents LabelSysnum As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSave As System.Windows.Forms.CheckBox

End Class
