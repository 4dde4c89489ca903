<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form_SOAP_read_setting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(form_SOAP_read_setting))
        Me.txtIPaddress = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.CheckBoxSOAPactive = New System.Windows.Forms.CheckBox()
        Me.btnWebservice = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtboxAdress = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtIPaddress
        '
        Me.txtIPaddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIPaddress.Location = New System.Drawing.Point(111, 56)
        Me.txtIPaddress.Name = "txtIPaddress"
        Me.txtIPaddress.Size = New System.Drawing.Size(359, 20)
        Me.txtIPaddress.TabIndex = 0
        Me.txtIPaddress.Text = "http://localhost:6525/DataService"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "SOAP URL"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(398, 126)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(69, 27)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(311, 126)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(69, 27)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Abbruch"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'CheckBoxSOAPactive
        '
        Me.CheckBoxSOAPactive.AutoSize = True
        Me.CheckBoxSOAPactive.Location = New System.Drawing.Point(28, 23)
        Me.CheckBoxSOAPactive.Name = "CheckBoxSOAPactive"
        Me.CheckBoxSOAPactive.Size = New System.Drawing.Size(364, 17)
        Me.CheckBoxSOAPactive.TabIndex = 6
        Me.CheckBoxSOAPactive.Text = "SOAP-Server aktiv, Webservice wird beim Programmstart mit ausgeführt"
        Me.CheckBoxSOAPactive.UseVisualStyleBackColor = True
        '
        'btnWebservice
        '
        Me.btnWebservice.Location = New System.Drawing.Point(31, 86)
        Me.btnWebservice.Name = "btnWebservice"
        Me.btnWebservice.Size = New System.Drawing.Size(171, 27)
        Me.btnWebservice.TabIndex = 7
        Me.btnWebservice.Text = "Starte Webservice manuell"
        Me.btnWebservice.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(31, 126)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 27)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "IP Adressen"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'txtboxAdress
        '
        Me.txtboxAdress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtboxAdress.Location = New System.Drawing.Point(31, 173)
        Me.txtboxAdress.Multiline = True
        Me.txtboxAdress.Name = "txtboxAdress"
        Me.txtboxAdress.Size = New System.Drawing.Size(192, 40)
        Me.txtboxAdress.TabIndex = 9
        '
        'form_SOAP_read_setting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(498, 225)
        Me.Controls.Add(Me.txtboxAdress)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnWebservice)
        Me.Controls.Add(Me.CheckBoxSOAPactive)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtIPaddress)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "form_SOAP_read_setting"
        Me.Text = "SOAP-Einstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtIPaddress As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents CheckBoxSOAPactive As System.Windows.Forms.CheckBox
    Friend WithEvents btnWebservice As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtboxAdress As System.Windows.Forms.TextBox
End Class
