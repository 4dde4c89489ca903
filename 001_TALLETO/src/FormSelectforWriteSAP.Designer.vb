<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSelectforWriteSAP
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSelectforWriteSAP))
        Me.ButtonWrite = New System.Windows.Forms.Button()
        Me.CheckBoxOK = New System.Windows.Forms.CheckBox()
        Me.CheckBoxOK2 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDAM = New System.Windows.Forms.CheckBox()
        Me.ButtonMark = New System.Windows.Forms.Button()
        Me.CheckBoxMarked = New System.Windows.Forms.CheckBox()
        Me.ButtonCancelUpload = New System.Windows.Forms.Button()
        Me.ButtonOKquit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonWrite
        '
        Me.ButtonWrite.Location = New System.Drawing.Point(14, 201)
        Me.ButtonWrite.Name = "ButtonWrite"
        Me.ButtonWrite.Size = New System.Drawing.Size(244, 26)
        Me.ButtonWrite.TabIndex = 0
        Me.ButtonWrite.Text = "Mark for Upload and Upload SAP"
        Me.ButtonWrite.UseVisualStyleBackColor = True
        '
        'CheckBoxOK
        '
        Me.CheckBoxOK.AutoSize = True
        Me.CheckBoxOK.Location = New System.Drawing.Point(14, 37)
        Me.CheckBoxOK.Name = "CheckBoxOK"
        Me.CheckBoxOK.Size = New System.Drawing.Size(133, 17)
        Me.CheckBoxOK.TabIndex = 1
        Me.CheckBoxOK.Text = "OK Bestätigte Anlagen"
        Me.CheckBoxOK.UseVisualStyleBackColor = True
        '
        'CheckBoxOK2
        '
        Me.CheckBoxOK2.AutoSize = True
        Me.CheckBoxOK2.Location = New System.Drawing.Point(14, 60)
        Me.CheckBoxOK2.Name = "CheckBoxOK2"
        Me.CheckBoxOK2.Size = New System.Drawing.Size(145, 17)
        Me.CheckBoxOK2.TabIndex = 2
        Me.CheckBoxOK2.Text = "OK2 Gefundene Anlagen"
        Me.CheckBoxOK2.UseVisualStyleBackColor = True
        '
        'CheckBoxDAM
        '
        Me.CheckBoxDAM.AutoSize = True
        Me.CheckBoxDAM.Location = New System.Drawing.Point(14, 83)
        Me.CheckBoxDAM.Name = "CheckBoxDAM"
        Me.CheckBoxDAM.Size = New System.Drawing.Size(154, 17)
        Me.CheckBoxDAM.TabIndex = 3
        Me.CheckBoxDAM.Text = "DAM Beschädigte Anlagen"
        Me.CheckBoxDAM.UseVisualStyleBackColor = True
        '
        'ButtonMark
        '
        Me.ButtonMark.Location = New System.Drawing.Point(14, 168)
        Me.ButtonMark.Name = "ButtonMark"
        Me.ButtonMark.Size = New System.Drawing.Size(244, 26)
        Me.ButtonMark.TabIndex = 4
        Me.ButtonMark.Text = "Mark for Upload SAP (SND)"
        Me.ButtonMark.UseVisualStyleBackColor = True
        '
        'CheckBoxMarked
        '
        Me.CheckBoxMarked.AutoSize = True
        Me.CheckBoxMarked.Checked = True
        Me.CheckBoxMarked.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxMarked.Location = New System.Drawing.Point(14, 13)
        Me.CheckBoxMarked.Name = "CheckBoxMarked"
        Me.CheckBoxMarked.Size = New System.Drawing.Size(112, 17)
        Me.CheckBoxMarked.TabIndex = 5
        Me.CheckBoxMarked.Text = "Markierte Anlagen"
        Me.CheckBoxMarked.UseVisualStyleBackColor = True
        '
        'ButtonCancelUpload
        '
        Me.ButtonCancelUpload.Location = New System.Drawing.Point(14, 136)
        Me.ButtonCancelUpload.Name = "ButtonCancelUpload"
        Me.ButtonCancelUpload.Size = New System.Drawing.Size(244, 26)
        Me.ButtonCancelUpload.TabIndex = 6
        Me.ButtonCancelUpload.Text = "Cancel Upload (Status STP)"
        Me.ButtonCancelUpload.UseVisualStyleBackColor = True
        '
        'ButtonOKquit
        '
        Me.ButtonOKquit.Location = New System.Drawing.Point(146, 233)
        Me.ButtonOKquit.Name = "ButtonOKquit"
        Me.ButtonOKquit.Size = New System.Drawing.Size(112, 26)
        Me.ButtonOKquit.TabIndex = 7
        Me.ButtonOKquit.Text = "OK - schließen"
        Me.ButtonOKquit.UseVisualStyleBackColor = True
        '
        'FormSelectforWriteSAP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(278, 265)
        Me.Controls.Add(Me.ButtonOKquit)
        Me.Controls.Add(Me.ButtonCancelUpload)
        Me.Controls.Add(Me.CheckBoxMarked)
        Me.Controls.Add(Me.ButtonMark)
        Me.Controls.Add(Me.CheckBoxDAM)
        Me.Controls.Add(Me.CheckBoxOK2)
        Me.Controls.Add(Me.CheckBoxOK)
        Me.Controls.Add(Me.ButtonWrite)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormSelectforWriteSAP"
        Me.Text = "Select Data SAP Upload"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonWrite As System.Windows.Forms.Button
    Friend WithEvents CheckBoxOK As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOK2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDAM As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonMark As System.Windows.Forms.Button
    Friend WithEvents CheckBoxMarked As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonCancelUpload As System.Windows.Forms.Button
    Friend WithEvents ButtonOKquit As System.Windows.Forms.Button

End Class
