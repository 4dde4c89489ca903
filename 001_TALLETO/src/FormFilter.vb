''' <summary>
''' A modal dialog that edits a filter over status, class, room, cost center and inventory number
''' values and two dates. The caller passes the current FilterOptions and the available values per
''' category to the ShowDialog overload, which stores those lists, fills one combo box per category
''' and moves the already chosen values into the matching list box. Add and Remove buttons move
''' entries between each combo box and its list box, and each checkbox enables or disables its
''' group. DoneButton_Click builds a new FilterOptions from the list boxes and checkboxes. Cancel or
''' closing the window leaves the starting filter, which ShowDialog then returns.
''' </summary>
Friend Class FormFilter
    ''' <summary>
    ''' Set to the starting filter before the dialog opens and replaced only in DoneButton_Click, so
    ''' any other way of closing returns the caller's filter object.
    ''' </summary>
    Private filterReturn As FilterOptions 'filters to apply
    ''' <summary>
    ''' The five option lists are the same List objects the caller passed in, after the empty entry
    ''' is swapped for the placeholder. The Remove handlers use them to decide whether an entry goes
    ''' back into its combo box, and ButtonReset_Click refills the combo boxes from them.
    ''' </summary>
    Private statusOptions As List(Of String) 'Liste mit vorhanden Status
    Private classOptions As List(Of String) 'Liste mit vorhandenen Klassen
    Private roomOptions As List(Of String) 'Liste mit vorhandenen Räumen
    Private costcenterOptions As List(Of String) 'Liste mit vorhandenen Kostenstellen erstellen
    Private InventoryIdOptions As List(Of String) 'Inventurnummer
    ''' <summary>
    ''' Label shown in the boxes instead of an empty value. ShowDialog and the addX methods turn
    ''' String.Empty into it, and DoneButton_Click turns it back into String.Empty.
    ''' </summary>
    Private NoDataString As String = "<keine Angabe>"

    Private Sub FormFilter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Joins the two counts read from form_main with a slash. For example, 40 and 120 display
        ' as "40/120".
        lblInfo.Text = form_main.NbrListVisible & "/" & form_main.NbrListTotal
    End Sub

    ''' <summary>
    ''' Shadows the base ShowDialog and blocks until the form closes. The incoming lists are changed
    ''' in place by the placeholder swap, so the caller sees that change in its own lists too.
    ''' </summary>
    Public Overloads Function ShowDialog(ByVal startFilter As FilterOptions, ByVal statusList As List(Of String), ByVal classList As List(Of String),
      ByVal roomList As List(Of String), ByVal costcenterList As List(Of String), ByVal InventoryIdList As List(Of String)) As FilterOptions

        'convert empty strings to actual names
        If statusList.Contains(String.Empty) Then
            ' Add runs before Remove, so the placeholder ends up at the end of the list. Remove
            ' drops only the first empty string, so {"", "A"} becomes {"A", "<keine Angabe>"}.
            statusList.Add(NoDataString)
            statusList.Remove(String.Empty)
        End If
        If roomList.Contains(String.Empty) Then
            roomList.Add(NoDataString)
            roomList.Remove(String.Empty)
        End If
        If classList.Contains(String.Empty) Then
            classList.Add(NoDataString)
            classList.Remove(String.Empty)
        End If
        If costcenterList.Contains(String.Empty) Then
            costcenterList.Add(NoDataString)
            costcenterList.Remove(String.Empty)
        End If
        If InventoryIdList.Contains(String.Empty) Then
            InventoryIdList.Add(NoDataString)
            InventoryIdList.Remove(String.Empty)
        End If

        'save options for the different filters
        statusOptions = statusList
        costcenterOptions = costcenterList
        roomOptions = roomList
        classOptions = classList
        InventoryIdOptions = InventoryIdList

        ' Cancelling or closing the window later returns this same object, because only
        ' DoneButton_Click replaces filterReturn.
        filterReturn = startFilter

        'add items to the combo boxes
        ComboBoxStatus.Items.AddRange(statusList.ToArray)
        ComboBoxRoom.Items.AddRange(roomList.ToArray)
        ComboBoxClass.Items.AddRange(classList.ToArray)
        ComboBoxCostcenter.Items.AddRange(costcenterList.ToArray)
        ComboBoxInventoryId.Items.AddRange(InventoryIdList.ToArray)

        Dim i, j, k, l, m As Integer

        'apply options
        If Not IsNothing(startFilter.class_) Then
            ' Each value already in the start filter goes through addClass, which puts it in the
            ' list box and takes it out of the combo box. An empty value becomes the placeholder
            ' so it matches the combo item created above.
            For i = 0 To startFilter.class_.Count - 1
                addClass(startFilter.class_(i))
            Next
        End If
        If Not IsNothing(startFilter.room) Then
            For j = 0 To startFilter.room.Count - 1
                addRoom(startFilter.room(j))
            Next
        End If
        If Not IsNothing(startFilter.status) Then
            For k = 0 To startFilter.status.Count - 1
                addStatus(startFilter.status(k))
            Next
        End If
        If Not IsNothing(startFilter.costcenter) Then
            For l = 0 To startFilter.costcenter.Count - 1
                addCostcenter(startFilter.costcenter(l))
            Next
        End If
        If Not IsNothing(startFilter.inventoryId) Then
            For m = 0 To startFilter.inventoryId.Count - 1
                addInventoryId(startFilter.inventoryId(m))
            Next
        End If

        ' A date outside the range the DateTimePicker accepts is skipped, because assigning it to
        ' Value would throw. The picker then keeps its current value.
        If Not (IsNothing(startFilter.dateBefore) Or startFilter.dateBefore < DateTimePicker.MinimumDateTime Or startFilter.dateBefore > DateTimePicker.MaximumDateTime) Then
            DateTimePickerDateBefore.Value = startFilter.dateBefore
        End If
        If Not (IsNothing(startFilter.dateAfter) Or startFilter.dateAfter < DateTimePicker.MinimumDateTime Or startFilter.dateAfter > DateTimePicker.MaximumDateTime) Then
            DateTimePickerDateAfter.Value = startFilter.dateAfter
        End If

        ' Assigning Checked raises CheckedChanged only when the value actually changes. That
        ' handler enables or disables the group's controls.
        CheckBoxClass.Checked = startFilter.filterClass
        CheckBoxCostcenter.Checked = startFilter.filterCostcenter
        CheckBoxRoom.Checked = startFilter.filterRoom
        CheckBoxStatus.Checked = startFilter.filterStatus
        CheckBoxDateBefore.Checked = startFilter.filterDateBefore
        CheckBoxDateAfter.Checked = startFilter.filterDateAfter
        CheckBoxInventoryId.Checked = startFilter.filterInventoryId

        ' Read from form_main here and written back only in DoneButton_Click.
        CheckBoxShowEquipment.Checked = form_main.ShowEquipment

        ' Set explicitly because the CheckedChanged handlers do not run when a checkbox keeps its
        ' value. Remove stays off for an empty list, since there is nothing to select.
        ButtonClassRemove.Enabled = (CheckBoxClass.Checked) And Not ListBoxClass.Items.Count.Equals(0)
        ButtonRoomRemove.Enabled = (CheckBoxRoom.Checked) And Not ListBoxRoom.Items.Count.Equals(0)
        ButtonStatusRemove.Enabled = (CheckBoxStatus.Checked) And Not ListBoxStatus.Items.Count.Equals(0)
        ButtonCostcenterRemove.Enabled = (CheckBoxCostcenter.Checked) And Not ListBoxCostcenter.Items.Count.Equals(0)
        ButtonInventoryIdRemove.Enabled = (CheckBoxInventoryId.Checked) And Not ListBoxInventoryId.Items.Count.Equals(0)

        ' Returns once Me.Close runs in DoneButton_Click or ButtonCancel_Click, or when the user
        ' closes the window.
        MyBase.ShowDialog()

        Return filterReturn

    End Function

    ''' <summary>
    ''' Turns the status group on or off as a unit. Remove is enabled only if the list box already
    ''' holds something.
    ''' </summary>
    Private Sub CheckBoxStatus_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxStatus.CheckedChanged
        If CheckBoxStatus.Checked Then
            ButtonStatusAdd.Enabled = True
            ButtonStatusRemove.Enabled = Not (ListBoxStatus.Items.Count = 0)
            ListBoxStatus.Enabled = True
            ComboBoxStatus.Enabled = True
        Else
            ComboBoxStatus.Enabled = False
            ButtonStatusAdd.Enabled = False
            ButtonStatusRemove.Enabled = False
            ListBoxStatus.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxInventoryId_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInventoryId.CheckedChanged
        If CheckBoxInventoryId.Checked Then
            ButtonInventoryIdAdd.Enabled = True
            ButtonInventoryIdRemove.Enabled = Not (ListBoxInventoryId.Items.Count = 0)
            ListBoxInventoryId.Enabled = True
            ComboBoxInventoryId.Enabled = True
        Else
            ComboBoxInventoryId.Enabled = False
            ButtonInventoryIdAdd.Enabled = False
            ButtonInventoryIdRemove.Enabled = False
            ListBoxInventoryId.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Maps an empty value to the placeholder, then moves the entry out of the combo box. Removing
    ''' an item the combo box does not contain changes nothing, so a typed value that is not an
    ''' option only lands in the list box.
    ''' </summary>
    Private Sub addStatus(ByVal text As String)
        If text = String.Empty Then
            text = NoDataString
        End If
        ComboBoxStatus.Items.Remove(text)
        ListBoxStatus.Items.Add(text)
    End Sub

    Private Sub ButtonStatusAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStatusAdd.Click

        Dim tmp As String

        ' Typed text is trimmed and upper-cased, so " aktiv " becomes "AKTIV" before it is
        ' compared with the options.
        tmp = ComboBoxStatus.Text.Trim.ToUpper

        'status ist älteres Element
        If Not statusOptions.Contains(tmp) And statusOptions.Contains(tmp.ToUpper, StringComparer.OrdinalIgnoreCase) Then
            ' When the upper-cased text is not an exact option but matches one ignoring case, this
            ' loop finds the first such option and uses its stored spelling. For example, "<keine
            ' angabe>" becomes "<KEINE ANGABE>" and is mapped back to the placeholder. The loop
            ' relies on the case-insensitive Contains above having found a match.
            Dim i As Integer = 0
            Do Until statusOptions.Item(i).ToUpper.Equals(tmp.ToUpper)
                i += 1
            Loop
            tmp = statusOptions.Item(i)
        End If

        ' Duplicates and empty input are ignored. Text that matches no option is still added, in
        ' upper case.
        If Not ListBoxStatus.Items.Contains(tmp) And Not String.Empty.Equals(tmp) Then
            addStatus(tmp)
            ButtonStatusRemove.Enabled = True
        End If

        ' Focus returns to the combo box and its text is cleared, ready for the next entry.
        ComboBoxStatus.Focus()
        ComboBoxStatus.Text = String.Empty
    End Sub

    Private Sub ButtonStatusRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStatusRemove.Click
        ' A removed entry returns to the combo box only if it is one of the stored options, so
        ' free-typed values simply disappear. A returned entry is appended at the end of the combo
        ' box, not at its old position.
        If Not IsNothing(ListBoxStatus.SelectedItem) Then
            If statusOptions.Contains(ListBoxStatus.SelectedItem.ToString) Then
                ComboBoxStatus.Items.Add(ListBoxStatus.SelectedItem)
            End If
            ListBoxStatus.Items.Remove(ListBoxStatus.SelectedItem)
            ButtonStatusRemove.Enabled = Not (ListBoxStatus.Items.Count = 0)
        Else
            ' Runs when Remove is clicked with no list box selection.
            MsgBox("Wählen Sie ein zu entfernendes Element aus der Liste aus")
        End If
    End Sub

    Private Sub DoneButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoneButton.Click

        ' Builds a fresh FilterOptions whose lists are new copies of the list box contents. Later
        ' edits to the boxes therefore do not change the returned filter.
        Dim tmp As New FilterOptions

        ' Both dates are always copied, even when their checkboxes are off. The filterDateAfter
        ' and filterDateBefore flags below decide whether they apply.
        tmp.dateAfter = DateTimePickerDateAfter.Value
        tmp.dateBefore = DateTimePickerDateBefore.Value
        tmp.class_ = ListBoxClass.Items.Cast(Of String).ToList
        tmp.room = ListBoxRoom.Items.Cast(Of String).ToList
        tmp.status = ListBoxStatus.Items.Cast(Of String).ToList
        tmp.costcenter = ListBoxCostcenter.Items.Cast(Of String).ToList
        tmp.inventoryId = ListBoxInventoryId.Items.Cast(Of String).ToList

        'convert back to empty strings
        If tmp.class_.Contains(NoDataString) Then
            ' Placeholder entries go back to String.Empty and are appended at the end. This
            ' mirrors the swap made in ShowDialog.
            tmp.class_.Remove(NoDataString)
            tmp.class_.Add(String.Empty)
        End If
        If tmp.room.Contains(NoDataString) Then
            tmp.room.Remove(NoDataString)
            tmp.room.Add(String.Empty)
        End If
        If tmp.status.Contains(NoDataString) Then
            tmp.status.Remove(NoDataString)
            tmp.status.Add(String.Empty)
        End If
        If tmp.costcenter.Contains(NoDataString) Then
            tmp.costcenter.Remove(NoDataString)
            tmp.costcenter.Add(String.Empty)
        End If
        If tmp.inventoryId.Contains(NoDataString) Then
            tmp.inventoryId.Remove(NoDataString)
            tmp.inventoryId.Add(String.Empty)
        End If

        tmp.filterStatus = CheckBoxStatus.Checked
        tmp.filterClass = CheckBoxClass.Checked
        tmp.filterRoom = CheckBoxRoom.Checked
        tmp.filterDateAfter = CheckBoxDateAfter.Checked
        tmp.filterDateBefore = CheckBoxDateBefore.Checked
        tmp.filterCostcenter = CheckBoxCostcenter.Checked
        tmp.filterInventoryId = CheckBoxInventoryId.Checked

        ' The caller receives this object once ShowDialog returns.
        filterReturn = tmp

        'apply "show equipment" setting immediately
        form_main.ShowEquipment = CheckBoxShowEquipment.Checked

        ' Closing ends MyBase.ShowDialog, so the overload returns the filterReturn set just above.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Same mapping as addStatus for classes: an empty value becomes the placeholder, then the
    ''' entry is moved from the combo box to the list box.
    ''' </summary>
    Private Sub addClass(ByVal text As String)
        If text = String.Empty Then
            text = NoDataString
        End If
        ListBoxClass.Items.Add(text)
        ComboBoxClass.Items.Remove(text)
    End Sub

    Private Sub ButtonClassAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClassAdd.Click

        Dim tmp As String

        ' As with status, input is trimmed and upper-cased. The block below restores an option's
        ' stored spelling when it differs only in case.
        tmp = ComboBoxClass.Text.Trim.ToUpper
        'class ist älteres Element
        If Not classOptions.Contains(tmp) And classOptions.Contains(tmp.ToUpper, StringComparer.OrdinalIgnoreCase) Then
            Dim i As Integer = 0
            Do Until classOptions.Item(i).ToUpper.Equals(tmp.ToUpper)
                i += 1
            Loop
            tmp = classOptions.Item(i)
        End If

        'save filter option
        If Not ListBoxClass.Items.Contains(tmp) And Not String.Empty.Equals(tmp) Then
            addClass(tmp)
            ButtonClassRemove.Enabled = True
        End If

        ComboBoxClass.Focus()
        ComboBoxClass.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Turns the class group on or off as a unit. Remove is enabled only when the list box has
    ''' entries.
    ''' </summary>
    Private Sub CheckBoxKlasse_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxClass.CheckedChanged
        If CheckBoxClass.Checked Then
            ButtonClassAdd.Enabled = True
            ButtonClassRemove.Enabled = Not ListBoxClass.Items.Count = 0
            ComboBoxClass.Enabled = True
            ListBoxClass.Enabled = True
        Else
            ButtonClassAdd.Enabled = False
            ButtonClassRemove.Enabled = False
            ComboBoxClass.Enabled = False
            ListBoxClass.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the selected class to the combo box only if it is a stored option, then disables
    ''' Remove once the list is empty.
    ''' </summary>
    Private Sub ButtonKlasseRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClassRemove.Click
        If Not IsNothing(ListBoxClass.SelectedItem) Then
            If classOptions.Contains(ListBoxClass.SelectedItem.ToString) Then
                ComboBoxClass.Items.Add(ListBoxClass.SelectedItem)
            End If
            ListBoxClass.Items.Remove(ListBoxClass.SelectedItem)
            ButtonClassRemove.Enabled = Not (ListBoxClass.Items.Count = 0)
        Else
            MsgBox("Wählen Sie ein zu entfernendes Element aus der Liste aus")
        End If
    End Sub

    ''' <summary>
    ''' Turns the room group on or off as a unit, with the same Remove rule as the other groups.
    ''' </summary>
    Private Sub CheckBoxRaum_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRoom.CheckedChanged
        If CheckBoxRoom.Checked Then
            ButtonRoomAdd.Enabled = True
            ButtonRoomRemove.Enabled = Not ListBoxRoom.Items.Count = 0
            ComboBoxRoom.Enabled = True
            ListBoxRoom.Enabled = True
        Else
            ButtonRoomAdd.Enabled = False
            ButtonRoomRemove.Enabled = False
            ComboBoxRoom.Enabled = False
            ListBoxRoom.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Maps an empty room to the placeholder before moving it from the combo box to the list box.
    ''' </summary>
    Private Sub addRoom(ByVal text As String)
        If text = String.Empty Then text = NoDataString
        ListBoxRoom.Items.Add(text)
        ComboBoxRoom.Items.Remove(text)
    End Sub

    Private Sub ButtonRaumAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRoomAdd.Click

        Dim tmp As String

        ' Same normalisation and case-insensitive option lookup as for status and class.
        tmp = ComboBoxRoom.Text.Trim.ToUpper

        'room ist älteres Element
        If Not roomOptions.Contains(tmp) And roomOptions.Contains(tmp.ToUpper, StringComparer.OrdinalIgnoreCase) Then
            Dim i As Integer = 0
            Do Until roomOptions.Item(i).ToUpper.Equals(tmp.ToUpper)
                i += 1
            Loop
            tmp = roomOptions.Item(i)
        End If

        If Not ListBoxRoom.Items.Contains(tmp) And Not String.Empty.Equals(tmp) Then
            addRoom(tmp)
            ButtonRoomRemove.Enabled = True
        End If

        ComboBoxRoom.Focus()
        ComboBoxRoom.Text = String.Empty

    End Sub

    ''' <summary>
    ''' Puts the removed room back into the combo box only if it is a stored option.
    ''' </summary>
    Private Sub ButtonRaumRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRoomRemove.Click
        If Not IsNothing(ListBoxRoom.SelectedItem) Then
            If roomOptions.Contains(ListBoxRoom.SelectedItem.ToString) Then
                ComboBoxRoom.Items.Add(ListBoxRoom.SelectedItem)
            End If
            ListBoxRoom.Items.Remove(ListBoxRoom.SelectedItem)
            ButtonRoomRemove.Enabled = Not (ListBoxRoom.Items.Count = 0)
        Else
            MsgBox("Wählen Sie ein zu entfernendes Element aus der Liste aus")
        End If
    End Sub


    ''' <summary>
    ''' The picker is usable only while its checkbox is ticked. Its value is still read in
    ''' DoneButton_Click either way.
    ''' </summary>
    Private Sub CheckBoxDatumVor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDateBefore.CheckedChanged
        If CheckBoxDateBefore.Checked Then
            DateTimePickerDateBefore.Enabled = True
        Else
            DateTimePickerDateBefore.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxDatumNach_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDateAfter.CheckedChanged
        If CheckBoxDateAfter.Checked Then
            DateTimePickerDateAfter.Enabled = True
        Else
            DateTimePickerDateAfter.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Turns the cost center group on or off as a unit. Remove is enabled only when the list box
    ''' has entries.
    ''' </summary>
    Private Sub CheckBoxKostenstelle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCostcenter.CheckedChanged
        If CheckBoxCostcenter.Checked Then
            ButtonCostcenterAdd.Enabled = True
            ButtonCostcenterRemove.Enabled = Not ListBoxCostcenter.Items.Count = 0
            ListBoxCostcenter.Enabled = True
            ComboBoxCostcenter.Enabled = True
        Else
            ComboBoxCostcenter.Enabled = False
            ButtonCostcenterAdd.Enabled = False
            ButtonCostcenterRemove.Enabled = False
            ListBoxCostcenter.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Maps an empty cost center to the placeholder before moving it from the combo box to the list
    ''' box.
    ''' </summary>
    Private Sub addCostcenter(ByVal text As String)
        If text = String.Empty Then text = NoDataString
        ListBoxCostcenter.Items.Add(text)
        ComboBoxCostcenter.Items.Remove(text)
    End Sub

    Private Sub ButtonKostenstelleAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCostcenterAdd.Click

        Dim tmp As String

        ' Trimmed and upper-cased like the other categories. An option that differs only in case
        ' replaces the input below.
        tmp = ComboBoxCostcenter.Text.Trim.ToUpper

        'costcenter ist älteres Element
        If Not costcenterOptions.Contains(tmp) And costcenterOptions.Contains(tmp.ToUpper, StringComparer.OrdinalIgnoreCase) Then
            Dim i As Integer = 0
            Do Until costcenterOptions.Item(i).ToUpper.Equals(tmp.ToUpper)
                i += 1
            Loop
            tmp = costcenterOptions.Item(i)
        End If

        If Not ListBoxCostcenter.Items.Contains(tmp) And Not String.Empty.Equals(tmp) Then
            addCostcenter(tmp)
            ButtonCostcenterRemove.Enabled = True
        End If

        ComboBoxCostcenter.Focus()
        ComboBoxCostcenter.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Puts the removed cost center back into the combo box only if it is a stored option, then
    ''' disables Remove once the list is empty.
    ''' </summary>
    Private Sub ButtonKostenstelleRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCostcenterRemove.Click
        If Not IsNothing(ListBoxCostcenter.SelectedItem) Then
            If costcenterOptions.Contains(ListBoxCostcenter.SelectedItem.ToString) Then
                ComboBoxCostcenter.Items.Add(ListBoxCostcenter.SelectedItem)
            End If
            ListBoxCostcenter.Items.Remove(ListBoxCostcenter.SelectedItem)
            ButtonCostcenterRemove.Enabled = Not (ListBoxCostcenter.Items.Count = 0)
        Else
            MsgBox("Wählen Sie ein zu entfernendes Element aus der Liste aus")
        End If
    End Sub

    ''' <summary>
    ''' Maps an empty inventory number to the placeholder before moving it from the combo box to the
    ''' list box.
    ''' </summary>
    Private Sub addInventoryId(ByVal text As String)
        If text = String.Empty Then
            text = NoDataString
        End If
        ListBoxInventoryId.Items.Add(text)
        ComboBoxInventoryId.Items.Remove(text)
    End Sub

    Private Sub ButtonInventoryIdAdd_Click(sender As Object, e As EventArgs) Handles ButtonInventoryIdAdd.Click

        Dim tmp As String

        ' Inventory numbers are upper-cased too, so a value not found among the options is added
        ' in upper case.
        tmp = ComboBoxInventoryId.Text.Trim.ToUpper

        'Element ist älteres Element
        If Not InventoryIdOptions.Contains(tmp) And InventoryIdOptions.Contains(tmp.ToUpper, StringComparer.OrdinalIgnoreCase) Then
            Dim i As Integer = 0
            Do Until InventoryIdOptions.Item(i).ToUpper.Equals(tmp.ToUpper)
                i += 1
            Loop
            tmp = InventoryIdOptions.Item(i)
        End If

        If Not ListBoxInventoryId.Items.Contains(tmp) And Not String.Empty.Equals(tmp) Then
            addInventoryId(tmp)
            ButtonInventoryIdRemove.Enabled = True
        End If

        ComboBoxInventoryId.Focus()
        ComboBoxInventoryId.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Puts the removed inventory number back into the combo box only if it is a stored option.
    ''' </summary>
    Private Sub ButtonInventoryIdRemove_Click(sender As Object, e As EventArgs) Handles ButtonInventoryIdRemove.Click
        If Not IsNothing(ListBoxInventoryId.SelectedItem) Then
            If InventoryIdOptions.Contains(ListBoxInventoryId.SelectedItem.ToString) Then
                ComboBoxInventoryId.Items.Add(ListBoxInventoryId.SelectedItem)
            End If
            ListBoxInventoryId.Items.Remove(ListBoxInventoryId.SelectedItem)
            ButtonInventoryIdRemove.Enabled = Not (ListBoxInventoryId.Items.Count = 0)
        Else
            MsgBox("Wählen Sie ein zu entfernendes Element aus der Liste aus")
        End If
    End Sub

    ''' <summary>
    ''' Unticking the checkboxes fires their CheckedChanged handlers, which disable every group.
    ''' filterReturn is not touched, so the reset applies only if Done is clicked afterwards.
    ''' </summary>
    Private Sub ButtonReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReset.Click
        CheckBoxClass.Checked = False
        CheckBoxCostcenter.Checked = False
        CheckBoxStatus.Checked = False
        CheckBoxRoom.Checked = False
        CheckBoxDateAfter.Checked = False
        CheckBoxDateBefore.Checked = False
        CheckBoxInventoryId.Checked = False

        ' Reset turns "show equipment" on rather than off. Like the rest, it reaches form_main
        ' only through DoneButton_Click.
        CheckBoxShowEquipment.Checked = True

        ' Each combo box is cleared and refilled from its stored options, so every value becomes
        ' selectable again. This includes values that were moved into a list box.
        ComboBoxStatus.Items.Clear()
        ComboBoxStatus.Items.AddRange(statusOptions.ToArray)
        ComboBoxCostcenter.Items.Clear()
        ComboBoxCostcenter.Items.AddRange(costcenterOptions.ToArray)
        ComboBoxRoom.Items.Clear()
        ComboBoxRoom.Items.AddRange(roomOptions.ToArray)
        ComboBoxClass.Items.Clear()
        ComboBoxClass.Items.AddRange(classOptions.ToArray)
        ComboBoxInventoryId.Items.Clear()
        ComboBoxInventoryId.Items.AddRange(InventoryIdOptions.ToArray)

        ListBoxStatus.Items.Clear()
        ListBoxClass.Items.Clear()
        ListBoxCostcenter.Items.Clear()
        ListBoxRoom.Items.Clear()
        ListBoxInventoryId.Items.Clear()

        ' Both pickers go back to today's date. Their checkboxes are already off, so these dates
        ' are saved but not applied.
        DateTimePickerDateAfter.Value = Date.Today
        DateTimePickerDateBefore.Value = Date.Today
    End Sub

    ''' <summary>
    ''' Closes without assigning filterReturn, so ShowDialog returns the starting filter.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub
End Class
