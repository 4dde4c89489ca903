<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formDBSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formDBSettings))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.LabelConnection = New System.Windows.Forms.Label()
        Me.TextBoxConnect = New System.Windows.Forms.TextBox()
        Me.CheckBoxLoadfromDB = New System.Windows.Forms.CheckBox()
        Me.ButtonDefault = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(27, 196)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 0
        Me.btnCancel.Text = "Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(406, 196)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'LabelConnection
        '
        Me.LabelConnection.AutoSize = True
        Me.LabelConnection.Location = New System.Drawing.Point(24, 40)
        Me.LabelConnection.Name = "LabelConnection"
        Me.LabelConnection.Size = New System.Drawing.Size(64, 13)
        Me.LabelConnection.TabIndex = 2
        Me.LabelConnection.Text = "Connection "
        '
        'TextBoxConnect
        '
        Me.TextBoxConnect.Location = New System.Drawing.Point(27, 56)
        Me.TextBoxConnect.Name = "TextBoxConnect"
        Me.TextBoxConnect.Size = New System.Drawing.Size(454, 20)
        Me.TextBoxConnect.TabIndex = 3
        '
        'CheckBoxLoadfromDB
        '
        Me.CheckBoxLoadfromDB.AutoSize = True
        Me.CheckBoxLoadfromDB.Location = New System.Drawing.Point(27, 118)
        Me.CheckBoxLoadfromDB.Name = "CheckBoxLoadfromDB"
        Me.CheckBoxLoadfromDB.Size = New System.Drawing.Size(201, 17)
        Me.CheckBoxLoadfromDB.TabIndex = 4
        Me.CheckBoxLoadfromDB.Text = "Daten aus Datenbank bei Start lesen"
        Me.CheckBoxLoadfromDB.UseVisualStyleBackColor = True
        '
        'ButtonDefault
        '
        Me.ButtonDefault.Location = New System.Drawing.Point(379, 82)
        Me.ButtonDefault.Name = "ButtonDefault"
        Me.ButtonDefault.Size = New System.Drawing.Size(102, 23)
        Me.ButtonDefault.TabIndex = 6
        Me.ButtonDefault.Text = "Default"
        Me.ButtonDefault.UseVisualStyleBackColor = True
        '
        'formDBSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(505, 230)
        Me.Controls.Add(Me.ButtonDefault)
        Me.Controls.Add(Me.CheckBoxLoadfromDB)
        Me.Controls.Add(Me.TextBoxConnect)
        Me.Controls.Add(Me.LabelConnection)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formDBSettings"
        Me.Text = "AIS.O DB Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents LabelConnection As System.Windows.Forms.Label
    Friend WithEvents TextBoxConnect As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxLoadfromDB As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonDefault As System.Windows.Forms.Button
End Class
