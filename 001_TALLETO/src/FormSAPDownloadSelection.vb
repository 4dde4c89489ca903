''' <summary>
''' Dialog that gathers download criteria (company code, the inventory checkbox, asset classes and
''' cost centers) and hands them to form_main.ReadfromSAPintoTab when Done is clicked. Load fills
''' the company code and checkbox from saved settings and sets the two labels' visibility. The add
''' buttons left-pad entries with zeros before adding them, so the lists hold fixed-width values
''' without duplicates. Each list change calls the matching visibility helper, which keeps its label
''' in step with whether that list is empty.
''' </summary>
Public Class FormSAPDownloadSelection

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click

        Me.Close()

    End Sub

    Private Sub ButtonDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDone.Click

        Dim DepAreaValSelectionValue As String = Nothing

        ' Only when this parameter is YES does the code set the shared DepreciationAreaFields and
        ' look up a depreciation area. Otherwise the area stays Nothing.
        If ReadParameter("READDEPRECIATIONAREAVALS") = "YES" Then

            If ReadParameter("SHOWCURRENCY") = "YES" Then
                DepreciationAreaFields = New String() {"FISC_YEAR", "CURRENT_APC", "CURRENT_NBV", "CURRENCY"}
            Else
                DepreciationAreaFields = New String() {"FISC_YEAR", "CURRENT_APC", "CURRENT_NBV"}
            End If

            DepAreaValSelectionValue = ReadParameter("DEPRECIATIONAREA")
            ' A missing or empty DEPRECIATIONAREA falls back to DEPRECIATIONAREAVALSAREA.
            If IsNothing(DepAreaValSelectionValue) OrElse String.Empty.Equals(DepAreaValSelectionValue) Then
                DepAreaValSelectionValue = ReadParameter("DEPRECIATIONAREAVALSAREA")
            End If

            ' Accepts only one- or two-character values other than "0" and "00". For example, "1"
            ' passes, while "001" and "00" are rejected.
            If IsNothing(DepAreaValSelectionValue) OrElse New String() {"", "0", "00"}.Contains(DepAreaValSelectionValue) OrElse DepAreaValSelectionValue.Length > 2 Then
                ' No closes the dialog without reading anything. Yes clears the area so the read
                ' continues without it.
                If MsgBox("Ungültiger Abschreibungsbereich, Abschreibungswerte können nicht gelesen werden. Wollen Sie fortfahren?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Me.Close()
                    Exit Sub
                Else
                    DepAreaValSelectionValue = Nothing
                End If
            End If
        End If

        ' Empty lists go through as empty arrays. The area argument is Nothing when depreciation
        ' values are switched off or were rejected.
        form_main.ReadfromSAPintoTab(TextBoxCompanyCode.Text _
                                     , CheckBoxInventory.Checked _
                                     , DepAreaValSelectionValue _
                                     , ListBoxAssetClass.Items.Cast(Of String).ToArray _
                                     , ListBoxCostCenter.Items.Cast(Of String).ToArray)
        Me.Close()

    End Sub

    Private Sub FormSAPDownloadSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TextBoxCompanyCode.Text = My.Settings.COMPANYCODE
        CheckBoxInventory.Checked = My.Settings.INVKZ

        CheckAssetClassVisibility()
        CheckCostCenterVisibility()

    End Sub

    Private Sub ButtonAssetClassAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssetClassAdd.Click

        ' Trimming first means an input of only spaces is ignored.
        Dim assetclasstext As String = TextBoxAssetClass.Text.Trim
        If Not String.Empty.Equals(assetclasstext) Then
            ' 8-Digit Fill
            Do While assetclasstext.Length < 8
                ' Pads to eight characters, e.g. "1234" becomes "00001234". Longer input is kept
                ' unchanged.
                assetclasstext = "0" & assetclasstext
            Loop

            ' The duplicate check runs after padding, so "12" and "012" count as the same class.
            If Not ListBoxAssetClass.Items.Contains(assetclasstext) Then ListBoxAssetClass.Items.Add(assetclasstext)
        End If
        CheckAssetClassVisibility()
        TextBoxAssetClass.Clear()
        TextBoxAssetClass.Focus()

    End Sub

    Private Sub ButtonAssetClassRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssetClassRemoveAll.Click

        ListBoxAssetClass.Items.Clear()
        CheckAssetClassVisibility()

    End Sub

    Private Sub ButtonAssetClassRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssetClassRemove.Click

        Try
            ' Any exception from the removal is swallowed, and the label visibility is refreshed
            ' afterwards.
            ListBoxAssetClass.Items.Remove(ListBoxAssetClass.SelectedItem)
        Catch ex As Exception
        End Try

        CheckAssetClassVisibility()

    End Sub

    Private Sub CheckAssetClassVisibility()
        ' The label is visible only while the list has no entries.
        LabelAssetClassAll.Visible = ListBoxAssetClass.Items.Count.Equals(0)
    End Sub

    Private Sub ButtonCostCenterAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCostCenterAdd.Click

        Dim costcentertext As String = TextBoxCostCenter.Text.Trim
        If Not String.Empty.Equals(costcentertext) Then
            ' 10-Digit Fill
            Do While costcentertext.Length < 10
                ' Pads to ten characters, e.g. "4711" becomes "0000004711". Longer input is kept
                ' unchanged.
                costcentertext = "0" & costcentertext
            Loop

            If Not ListBoxCostCenter.Items.Contains(costcentertext) Then ListBoxCostCenter.Items.Add(costcentertext)
        End If
        TextBoxCostCenter.Clear()
        TextBoxCostCenter.Focus()
        CheckCostCenterVisibility()

    End Sub

    Private Sub ButtonCostCenterRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCostCenterRemoveAll.Click

        ListBoxCostCenter.Items.Clear()
        CheckCostCenterVisibility()

    End Sub

    Private Sub ButtonCostCenterRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCostCenterRemove.Click

        Try
            ' Any exception is ignored here as well, so the visibility refresh below always runs.
            ListBoxCostCenter.Items.Remove(ListBoxCostCenter.SelectedItem)
        Catch ex As Exception
        End Try
        CheckCostCenterVisibility()

    End Sub

    Private Sub CheckCostCenterVisibility()
        LabelCostCenterAll.Visible = ListBoxCostCenter.Items.Count.Equals(0)
    End Sub

End Class
