''' <summary>
''' Dialog that shows the stored company code, the INVKZ flag and the USENCO choice, then writes
''' them back on OK. The company code and flag go to My.Settings. The combo text is mapped to a
''' LocalSettings enum, which is applied through SetUseNco and then saved with LocalSettings.Save.
''' Cancel closes without writing anything.
''' </summary>
Public Class form_SAP_read_setting

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        My.Settings.COMPANYCODE = txtCOMPANYCODE.Text
        My.Settings.INVKZ = CheckBoxInvKz.Checked
        My.Settings.Save()

        ' These texts must match the items added in Load. Any other text, including "Parameter
        ' USENCO", maps to Parameter.
        If ComboBoxUseNco.Text = "Ja" Then
            LocalSettings.UseNcoEnum = LocalSettings.UseNcoEnumType.AlwayseUse
        ElseIf ComboBoxUseNco.Text = "Nein" Then
            LocalSettings.UseNcoEnum = LocalSettings.UseNcoEnumType.Nein
        Else
            LocalSettings.UseNcoEnum = LocalSettings.UseNcoEnumType.PerFunction
        End If
        ' SetUseNco runs after the new enum value is set but before LocalSettings.Save persists
        ' it.
        SetUseNco()
        LocalSettings.Save()
        Me.Close()
    End Sub

    Private Sub form_SAP_read_setting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCOMPANYCODE.Text = My.Settings.COMPANYCODE
        CheckBoxInvKz.Checked = My.Settings.INVKZ

        ComboBoxUseNco.Items.Clear()
        ' Items are rebuilt on every load. A disabled combo still shows the stored choice.
        ComboBoxUseNco.Items.AddRange(New Object() {"Parameter USENCO", "Ja", "Nein"})
        ComboBoxUseNco.Enabled = LocalSettings.ShowNcoOption
        If LocalSettings.UseNcoEnum = LocalSettings.UseNcoEnumType.PerFunction Then
            ComboBoxUseNco.Text = "Parameter USENCO"
        ElseIf LocalSettings.UseNcoEnum = LocalSettings.UseNcoEnumType.AlwayseUse Then
            ComboBoxUseNco.Text = "Ja"
        Else
            ComboBoxUseNco.Text = "Nein"
        End If

    End Sub
End Class
