Imports Series2000.GuiEnumerations
Imports SharedConstants
Imports Series2000.DatabaseConfiguration
Imports Series2000.GuiTools

Namespace Gui.FormsNative
    Partial Public Class TransceiverConfiguration
        Inherits System.Windows.Forms.Form

#Region "Phone Book"

        '/// <summary>
        '/// Adds a Phone book entry.
        '/// </summary>
        Private Function AddPhoneBook() As BLL.PhoneBookEntry.PhoneBookEntryInfo
            ' Count must be below the limit before the dialog opens, so the limit is the largest
            ' total allowed. Example: with a limit of 100 and 99 entries one more can be added; at
            ' 100 the user gets the "full" message.
            Dim MaxPhoneBookEntries As Integer = ConstPHONELIST_NUMBER()
            If m_Transceiver.PhoneBookEntries.Count < MaxPhoneBookEntries Then
                Dim dialog As New PhoneBookAdd(m_Transceiver.PhoneBookEntries, m_Transceiver.TransceiverID)
                dialog.ShowDialog(Me)
                If dialog.WindowCloseState = WindowCloseState.OkPressed Then
                    ' update modified date/time
                    m_Transceiver.DateModified = DateTime.Now
                    ' save
                    m_Transceiver.Parent.Update()
                    ' update listbox
                    lstPhoneBook.BeginUpdate()
                    ' Sorting before setting SelectedItem lets the list box find the new entry at
                    ' its sorted place. BeginUpdate and EndUpdate hold back redrawing until both
                    ' are done.
                    m_Transceiver.PhoneBookEntries.Sort()
                    lstPhoneBook.SelectedItem = dialog.PhoneBookEntry
                    lstPhoneBook.EndUpdate()
                    ' Listeners are told the selection may have changed so they can refresh
                    ' anything that depends on it.
                    RaiseEvent IsPhoneBookSelectedChanged(Me, New EventArgs())
                End If
                dialog.Dispose()
                Return dialog.PhoneBookEntry
            Else
                MessageBox.Show("You cannot add anymore Phone Book entries", "Phone Book is Full", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return Nothing
        End Function

        '/// <summary>
        '/// Edits a Phone book entry.
        '/// </summary>
        Private Function EditPhoneBook() As BLL.PhoneBookEntry.PhoneBookEntryInfo
            Dim info As BLL.PhoneBookEntry.PhoneBookEntryInfo = GetSelectedPhoneBook()
            If info Is Nothing = False Then
                Dim dialog As New PhoneBookEdit(info, m_Transceiver.PhoneBookEntries)
                dialog.ShowDialog(Me)
                If dialog.WindowCloseState = WindowCloseState.OkPressed Then
                    ' update modified date/time
                    m_Transceiver.DateModified = DateTime.Now
                    m_Transceiver.Parent.Update()
                    lstPhoneBook.BeginUpdate()
                    m_Transceiver.PhoneBookEntries.Sort()
                    ' The edited entry may move when it is resorted, so it is selected again by
                    ' reference after Sort.
                    lstPhoneBook.SelectedItem = info
                    lstPhoneBook.EndUpdate()
                End If
                dialog.Dispose()
                Return info
            End If
            Return Nothing
        End Function

        '/// <summary>
        '/// Deletes a Phone Book entry.
        '/// </summary>
        Private Sub DeletePhoneBook()
            Dim info As BLL.PhoneBookEntry.PhoneBookEntryInfo = GetSelectedPhoneBook()
            If info Is Nothing = False Then
                ' Delete alone does not save; Parent.Update writes the removal.
                info.Delete()
                info.Parent.Update()
                RaiseEvent IsPhoneBookSelectedChanged(Me, New EventArgs())
            End If
        End Sub

        '/// <summary>
        '/// Loads the Help System on this Tab
        '/// </summary>
        Private Sub HelpPhoneBook()
            Try
                ' Any error from opening the help file is swallowed so the form keeps working
                ' without help.
                System.Windows.Forms.Help.ShowHelp(Me, AppPath & "\help\TransceiverConfiguration.html")
            Catch ex As Exception
            End Try
        End Sub


        '/// <summary>
        '/// User wants to Edit a Phone Book Entry
        '/// </summary>
        Private Sub lstPhoneBook_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstPhoneBook.DoubleClick
            ' EditPhoneBook returns the edited entry, or Nothing when none was selected, and that
            ' value decides what PopulatePhoneBookGUI highlights.
            PopulatePhoneBookGUI(EditPhoneBook())
        End Sub

#End Region

#Region "ID Book"

        Private Sub SetupIDBookGUI()
            ' The label shows the current number of ID book entries. IDBookChanged calls this
            ' after each addition or deletion.
            Me.lblIdBookCount.Text = "Address Entries: " & m_Transceiver.IdBookEntries.Count
        End Sub

        Private Sub IDBookChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            ' The cast requires this handler to be attached only to an IdBookEntryInfoCollection;
            ' any other sender throws InvalidCastException.
            Dim list As BLL.IdBookEntry.IdBookEntryInfoCollection = CType(sender, BLL.IdBookEntry.IdBookEntryInfoCollection)
            ' Only additions and deletions change the count label. Item changes, moves and resets
            ' leave it as it is.
            Select Case e.ListChangedType
                Case ComponentModel.ListChangedType.ItemAdded
                    SetupIDBookGUI()
                Case ComponentModel.ListChangedType.ItemDeleted
                    SetupIDBookGUI()
            End Select
        End Sub

        '/// <summary>
        '/// Populates the GUI with the IDBook Entries
        '/// </summary>
        '/// <param name="list"></param>
        '/// <param name="IDBookToPositionCursorAt">Position the Cursor at this IDBook</param>
        '/// <param name="IDBookInfoCollection">Select the IDBooks that are in this List</param>
        '/// <remarks></remarks>
        Private Sub PopulateIDBookListGUI(ByVal list As BLL.IdBookEntry.IdBookEntryInfoCollection, ByRef IDBookToPositionCursorAt As BLL.IdBookEntry.IdBookEntryInfo, ByRef IDBookInfoCollection() As BLL.IdBookEntry.IdBookEntryInfo)
            Dim i As Integer

            ' UnSelect all Datagrid rows
            For i = 0 To list.Count - 1
                DatagridIDBook.UnSelect(i)
            Next
            ' Find IDBookEntry and highlight it
            If IDBookInfoCollection Is Nothing = False Then
                For i = 0 To list.Count - 1
                    ' The cursor is only moved when a collection of entries to select is passed. A
                    ' cursor target passed with a Nothing collection is ignored.
                    If IDBookToPositionCursorAt Is Nothing = False Then
                        ' Find cursor location
                        If list(i).ID.Equals(IDBookToPositionCursorAt.ID) Then
                            DatagridIDBook.CurrentRowIndex = i
                        End If
                    End If

                    ' Each row is compared by ID against every entry to select, so the work grows
                    ' as rows times selected entries.
                    For Each IDBookEntry As BLL.IdBookEntry.IdBookEntryInfo In IDBookInfoCollection
                        If list(i).ID.Equals(IDBookEntry.ID) Then
                            DatagridIDBook.Select(i)
                        End If
                    Next
                Next
            End If
        End Sub

        '/// <summary>
        '/// Adds an IDBookEntry.
        '/// </summary>
        Private Sub AddIDBook()
            Dim MaxIDBookEntries As Integer = ConstIDLIST_NUMBER()
            Dim IDBook As IDBookAdd
            ' The same rule as the Paint handler applies: adding is allowed only while the count
            ' is below ConstIDLIST_NUMBER().
            If m_Transceiver.IdBookEntries.Count < MaxIDBookEntries Then
                Try
                    IDBook = New IDBookAdd(m_Transceiver.IdBookEntries, m_Transceiver.SelfIDs)

                    IDBook.ShowDialog(Me)
                    If IDBook.WindowCloseState = WindowCloseState.OkPressed Then
                        ' Sorting happens before the grid is repainted so the new entry's
                        ' highlight lands on its final row.
                        m_Transceiver.IdBookEntries.Sort()
                        ' Position cursor on IDBook, Select IDBook
                        Dim selectIDBook As BLL.IdBookEntry.IdBookEntryInfo = IDBook.m_IdBookEntry
                        ' A one-element array makes the new entry the only highlighted row as well
                        ' as the cursor row.
                        Dim selectedIDBooks() As BLL.IdBookEntry.IdBookEntryInfo = {IDBook.m_IdBookEntry}
                        PopulateIDBookListGUI(m_Transceiver.IdBookEntries, IDBook.m_IdBookEntry, selectedIDBooks)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message)

                Finally
                    IDBook.Dispose()

                End Try
            Else
                MessageBox.Show("You cannot add any more ID entries", "ID Book is Full", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub


        '/// <summary>
        '/// Edits an IDBook entry.
        '/// </summary>
        Private Sub EditIDBook()
            ' Search for the id of the item the user double clicked on
            If DatagridIDBook.CurrentRowIndex < 0 Then
                ' With no current row there is nothing to anchor the edit, so nothing happens.
                Exit Sub
            End If

            Dim i As Integer
            Dim selectedIDBookList As New ArrayList
            Dim yUserSelectedIDBookEntry As BLL.IdBookEntry.IdBookEntryInfo
            Dim IDBookList() As BLL.IdBookEntry.IdBookEntryInfo
            Dim FirstIdBook As BLL.IdBookEntry.IdBookEntryInfo
            Dim Dialog As IDBookEdit

            ' Add all SELECTED IDBooks to a List
            For i = 0 To m_Transceiver.IdBookEntries.Count - 1
                If (DatagridIDBook.IsSelected(i)) Then
                    yUserSelectedIDBookEntry = m_Transceiver.IdBookEntries.Item(i)
                    selectedIDBookList.Add(yUserSelectedIDBookEntry)

                    ' The first entry is the one at the current row when that row is selected.
                    ' When the current row is not selected, every selected row overwrites it, so
                    ' the last selected row wins. Example: rows 2, 5 and 7 selected with current
                    ' row 5 gives row 5; the same rows with current row 3 give row 7.
                    If i = DatagridIDBook.CurrentRowIndex Or DatagridIDBook.IsSelected(DatagridIDBook.CurrentRowIndex) = False Then
                        FirstIdBook = yUserSelectedIDBookEntry
                    End If
                End If
            Next

            ' Nothing to edit
            If selectedIDBookList.Count = 0 Then
                ' When no row is selected the method exits before any dialog is created.
                Exit Sub
            End If

            ' Change arraylist to actual array
            Try
                ' ToArray with a type throws if any element is not an IdBookEntryInfo. In that
                ' case the user is told and nothing is edited.
                IDBookList = selectedIDBookList.ToArray(GetType(BLL.IdBookEntry.IdBookEntryInfo))
            Catch ex As Exception
                MsgBox("Invalid ID Book Entry Selected")
                Exit Sub
            End Try

            Dim FirstIdBookIndex As Integer = CInt(FirstIdBook.SelcallID)

            ' The dialog receives both the anchor entry and every selected entry, along with the
            ' full list and SelfIDs.
            Dialog = New IDBookEdit(m_Transceiver.IdBookEntries, m_Transceiver.SelfIDs, FirstIdBook, IDBookList)
            Dialog.ShowDialog(Me)

            ' close the dialog
            m_Transceiver.IdBookEntries.Sort()

            ' This runs whether the dialog was confirmed or cancelled. After Sort the row indexes
            ' can change, so rows are found again by ID, the cursor goes back onto FirstIdBook and
            ' every edited entry is highlighted.
            PopulateIDBookListGUI(m_Transceiver.IdBookEntries, FirstIdBook, IDBookList)

            Dialog.Dispose()
        End Sub


        '/// <summary>
        '/// Deletes an IDBook entry.
        '/// </summary>
        '/// <remarks></remarks>
        Private Sub DeleteIDBook()
            Dim i As Integer
            Dim selectedIDBook As BLL.IdBookEntry.IdBookEntryInfo
            Dim selectedIDBookList As New ArrayList

            ' get the selected IDBooks
            For i = 0 To m_Transceiver.IdBookEntries.Count - 1
                If (DatagridIDBook.IsSelected(i)) Then
                    selectedIDBookList.Add(m_Transceiver.IdBookEntries.Item(i))
                End If
            Next

            ' Delete the selected IDBooks
            For Each selectedIDBook In selectedIDBookList
                ' The entries are collected first and deleted in a second loop, because deleting
                ' inside the index loop would shift the later rows and skip or misread them.
                selectedIDBook.Delete()
            Next

            ' update the datagrid
            m_Transceiver.IdBookEntries.Update()
        End Sub

        Private Sub DatagridIDBook_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DatagridIDBook.DoubleClick
            ' Don't want to do anything if the user presses the Ctrl key
            If System.Windows.Forms.Control.ModifierKeys.Equals(Keys.Control) Then
                Exit Sub
            End If
            EditIDBook()

        End Sub

        '/// <summary>
        '/// User wants to Edit an IDBook Entry
        '/// </summary>
        Private Sub DatagridIDBook_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DatagridIDBook.KeyPress
            If DatagridIDBook.CurrentRowIndex < 0 Then
                Exit Sub
            End If

            ' User hit the ENTER key
            If Asc(e.KeyChar) = Keys.Enter Then
                Dim i As Integer
                Dim selectedList As New ArrayList

                ' Add all selected ID entries to an arraylist
                For i = 0 To m_Transceiver.IdBookEntries.Count - 1
                    If DatagridIDBook.IsSelected(i) Then
                        selectedList.Add(i)
                    End If
                Next

                ' Edit the ID entry if they selected only 1
                If selectedList.Count = 1 Then
                Else
                    Exit Sub
                End If

                ' EditIDBook works on the selected rows, so the current row is selected first to
                ' make sure the edit acts on it.
                DatagridIDBook.Select(DatagridIDBook.CurrentRowIndex)
                EditIDBook()
            End If
        End Sub

        '/// <summary>
        '/// This function determines which buttons to enable on the Datagrid.
        '/// </summary>
        '/// <remarks>Based on how many items are selected, this function will enable/disable all buttons.
        '/// </remarks>
        Private Sub DatagridIDBook_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DatagridIDBook.Paint
            ' Add is enabled only while the count is below ConstIDLIST_NUMBER(). This is checked
            ' on every repaint, so the button follows additions and deletions.
            If m_Transceiver.IdBookEntries.Count < ConstIDLIST_NUMBER() Then
                Me.btnAddIDEntry.Enabled = True
            Else
                Me.btnAddIDEntry.Enabled = False
            End If

            Dim i As Integer
            Dim selectedIndex As Integer
            Dim selectedCount As New ArrayList

            ' Get DatagridCount - Which is the number of selected items
            For i = 0 To m_Transceiver.IdBookEntries.Count - 1
                If DatagridIDBook.IsSelected(i) Then
                    selectedCount.Add(i)
                End If
            Next

            ' Get index of selected item
            If selectedCount.Count = 1 Then
                btnEditIDEntry.Enabled = True
                selectedIndex = CInt(selectedCount.Item(0))
                ' Paint runs on every repaint. With exactly one row selected, it moves the current
                ' row onto that row, so Enter and Edit act on the highlighted entry rather than a
                ' stale cursor position.
                DatagridIDBook.CurrentRowIndex = selectedIndex
            ElseIf selectedCount.Count > 0 Then
                ' Enable EDIT button if they select more than 1
                btnEditIDEntry.Enabled = True
            Else
                btnEditIDEntry.Enabled = False
            End If

            ' Delete works on any number of selected rows, so one or more enables it.
            If selectedCount.Count > 0 Then
                btnDeleteIDEntry.Enabled = True
            Else
                btnDeleteIDEntry.Enabled = False
            End If
        End Sub

#End Region

#Region "Exclusion Zones"

        Private Sub SetupExclusionZoneGUI()
            Dim tableStyle As New DataGridTableStyle
            Dim colStyle As DataGridColumnStyle
            Dim iniWidth As Integer

            colStyle = New Datagrid.Column.DatagridFrequencyColumn
            colStyle.Width = 100
            ' MappingName must match the entry property the column shows. "Low" and "High" are
            ' bound by name, so renaming those properties breaks the columns.
            colStyle.MappingName = "Low"
            colStyle.HeaderText = "Low (kHz)"
            colStyle.ReadOnly = True
            tableStyle.GridColumnStyles.Add(colStyle)

            colStyle = New Datagrid.Column.DatagridFrequencyColumn
            colStyle.Width = 100
            colStyle.MappingName = "High"
            colStyle.HeaderText = "High (kHz)"
            colStyle.ReadOnly = True
            tableStyle.GridColumnStyles.Add(colStyle)

            ' Set the proper TableStyle
            DatagridUtil.CopyDefaultTableStyle(tableStyle)
            ' The DataGrid only applies a table style whose MappingName equals the type name of
            ' the bound list. If the collection type changes, the grid falls back to default
            ' columns.
            tableStyle.MappingName = (m_Transceiver.ExclusionZoneEntries.GetType.Name)
            tableStyle.ReadOnly = True
            Me.DataGridExclusionZone.TableStyles.Add(tableStyle)

            ' restore the column widths from the applications ini file
            For Each colStyle In tableStyle.GridColumnStyles
                With colStyle
                    ' iniWidth starts at the width set above, so that width stays in use unless
                    ' GetValue supplies another one for this grid and column.
                    iniWidth = .Width
                    m_ApplicationIni.GetValue(Me.DataGridExclusionZone.Name, .MappingName, iniWidth)
                    .Width = iniWidth
                End With
            Next

            ' refresh the datagrid
            Me.DataGridExclusionZone.DataSource = m_Transceiver.ExclusionZoneEntries
            ' DataMember is empty because the DataSource is the list itself rather than a table
            ' inside a data set.
            Me.DataGridExclusionZone.DataMember = String.Empty
        End Sub

        Private Sub DataGridExclusionZone_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridExclusionZone.DoubleClick
            ' Don't want to do anything if the user presses the Ctrl key
            If System.Windows.Forms.Control.ModifierKeys.Equals(Keys.Control) Then
                Exit Sub
            End If
            EditExclusionZone()
        End Sub

        Private Sub DataGridExclusionZone_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridExclusionZone.KeyPress
            If DataGridExclusionZone.CurrentRowIndex < 0 Then
                Exit Sub
            End If

            ' User hit the ENTER key
            If Asc(e.KeyChar) = Keys.Enter Then
                Dim i As Integer
                Dim selectedList As New ArrayList

                ' Add all selected zone entries to an arraylist
                For i = 0 To m_Transceiver.ExclusionZoneEntries.Count - 1
                    If DataGridExclusionZone.IsSelected(i) Then
                        selectedList.Add(i)
                    End If
                Next

                ' Edit the zone entry if they selected only 1
                If selectedList.Count = 1 Then
                Else
                    Exit Sub
                End If

                DataGridExclusionZone.Select(DataGridExclusionZone.CurrentRowIndex)
                EditExclusionZone()
            End If
        End Sub

        '/// <summary>
        '/// This function determines which buttons to enable on the Datagrid.
        '/// </summary>
        '/// <remarks>Based on how many items are selected, this function will enable/disable all buttons.
        '/// </remarks>
        Private Sub DataGridExclusionZone_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DataGridExclusionZone.Paint
            ' The Add button follows ConstEXCLUSION_ZONE_NUMBER() on every repaint.
            If m_Transceiver.ExclusionZoneEntries.Count < ConstEXCLUSION_ZONE_NUMBER() Then
                Me.btnExclusionZoneAdd.Enabled = True
            Else
                Me.btnExclusionZoneAdd.Enabled = False
            End If

            Dim i As Integer
            Dim selectedIndex As Integer
            Dim selectedCount As New ArrayList

            ' Get DatagridCount - Which is the number of selected items
            For i = 0 To m_Transceiver.ExclusionZoneEntries.Count - 1
                If DataGridExclusionZone.IsSelected(i) Then
                    selectedCount.Add(i)
                End If
            Next

            ' Get index of selected item
            If selectedCount.Count = 1 Then
                ' Zone editing opens a single entry, so Edit is enabled only for exactly one
                ' selected row.
                btnExclusionZoneEdit.Enabled = True
                selectedIndex = CInt(selectedCount.Item(0))
                DataGridExclusionZone.CurrentRowIndex = selectedIndex
            Else
                btnExclusionZoneEdit.Enabled = False
            End If

            If selectedCount.Count > 0 Then
                btnExclusionZoneDelete.Enabled = True
            Else
                btnExclusionZoneDelete.Enabled = False
            End If
        End Sub

        '/// <summary>
        '/// Adds a Exclusion Zone entry.
        '/// </summary>
        Private Sub AddExclusionZone()
            If m_Transceiver.ExclusionZoneEntries.Count < ConstMAX_EXCLUSION_ZONE_ENTRIES() Then
                Dim dialog As New ExclusionZoneAdd(m_Transceiver.ExclusionZoneEntries, m_Transceiver.TransceiverID)
                dialog.ShowDialog(Me)
                If dialog.WindowCloseState = WindowCloseState.OkPressed Then
                    ' update modified date/time
                    m_Transceiver.DateModified = DateTime.Now
                    ' save
                    m_Transceiver.Parent.Update()
                    m_Transceiver.ExclusionZoneEntries.Sort()

                    ' Select the new Exclusion Zone
                    For i As Integer = 0 To m_Transceiver.ExclusionZoneEntries.Count - 1
                        ' The new zone is found by ID after Sort, because its index depends on
                        ' where it sorted. Only the first match is selected.
                        Dim ID As Integer = dialog.zone.ID
                        If ID.Equals(m_Transceiver.ExclusionZoneEntries(i).ID) Then
                            DataGridExclusionZone.Select(i)
                            Exit For
                        End If
                    Next
                    RaiseEvent IsExclusionZoneSelectedChanged(Me, New EventArgs())
                End If
                dialog.Dispose()
            Else
                MessageBox.Show("You cannot add anymore Exclusion Zone entries", "Exclusion Zone collection is Full", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub

        '/// <summary>
        '/// Edits an Exclusion Zone entry.
        '/// </summary>
        Private Sub EditExclusionZone()
            Dim info As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfo = GetSelectedExclusionZone()
            If info Is Nothing = False Then
                Dim dialog As New ExclusionZoneEdit(info)
                dialog.ShowDialog(Me)
                If dialog.WindowCloseState = WindowCloseState.OkPressed Then
                    ' update modified date/time
                    m_Transceiver.DateModified = DateTime.Now
                    m_Transceiver.Parent.Update()
                    m_Transceiver.ExclusionZoneEntries.Sort()
                End If

                ' Get the edited Exclusion Zone and Select it
                DataGridExclusionZone.UnSelect(DataGridExclusionZone.CurrentRowIndex)
                For i As Integer = 0 To m_Transceiver.ExclusionZoneEntries.Count - 1
                    If dialog.m_ZoneEntry.ID.Equals(m_Transceiver.ExclusionZoneEntries(i).ID) Then
                        DataGridExclusionZone.Select(i)
                        Exit For
                    End If
                Next
                dialog.Dispose()
            End If
        End Sub

        '/// <summary>
        '/// Deletes a Exclusion Zone entry.
        '/// </summary>
        Private Sub DeleteExclusionZone()
            Dim i As Integer
            Dim yZoneEntry As BLL.ExclusionZoneEntry.ExclusionZoneEntryInfo
            Dim selectedZones As New ArrayList

            ' get the selected Zones
            For i = 0 To m_Transceiver.ExclusionZoneEntries.Count - 1
                If (DataGridExclusionZone.IsSelected(i)) Then
                    selectedZones.Add(m_Transceiver.ExclusionZoneEntries.Item(i))
                End If
            Next

            ' Delete the selected Zones
            For Each yZoneEntry In selectedZones
                ' Deleting happens after collecting, for the same index-shift reason as the ID
                ' book. ExclusionZoneEntries.Update then saves the removals.
                yZoneEntry.Delete()
            Next

            ' update the datagrid
            m_Transceiver.ExclusionZoneEntries.Update()
        End Sub

        '/// <summary>
        '/// Loads the Help System on this Tab
        '/// </summary>
        Private Sub HelpExlusionZone()
            Try
                System.Windows.Forms.Help.ShowHelp(Me, AppPath & "\help\TransceiverConfiguration.html")
            Catch ex As Exception
            End Try
        End Sub

#End Region

#Region "Scan Table Label"

        '/// <summary>
        '/// Populates all ScanTableLabel Entries on the GUI.
        '/// </summary>
        Private Sub SetupScanTableLabelGUI()
            ' Nothing means the list is filled with no entry highlighted.
            PopulateScanTableLabelGUI(Nothing)
        End Sub

        '/// <summary>
        '/// Populates the GUI with the ScanTableLabel Entries
        '/// </summary>
        '/// <param name="ScanTableLabel">The ScanTableLabel to Highlight</param>
        '/// <remarks>Always make sure to highlight the new entry or the edited entry.
        '/// This makes it easy for the user to tell what item they clicked on.
        '/// </remarks>
        Private Sub PopulateScanTableLabelGUI(ByRef ScanTableLabel As BLL.ScanTableLabel.ScanTableLabelInfo)
            Dim list As BLL.ScanTableLabel.ScanTableLabelInfoCollection = m_Transceiver.ScanTableLabels
            Dim i As Integer

            Me.lstScanTableLabel.BeginUpdate()
            Me.lstScanTableLabel.Items.Clear()

            For i = 0 To list.Count - 1
                Me.lstScanTableLabel.Items.Add(list.Item(i))
            Next

            ' DisplayMember makes each item show its ScanTableLabel property instead of its
            ' ToString text.
            Me.lstScanTableLabel.DisplayMember = "ScanTableLabel"
            Me.lstScanTableLabel.EndUpdate()

            ' Selection is made after EndUpdate and by ID, so the chosen label is found even if
            ' the list was rebuilt with new objects. Nothing leaves no selection.
            If ScanTableLabel Is Nothing = False Then
                For i = 0 To list.Count - 1
                    If list.Item(i).ID.Equals(ScanTableLabel.ID) Then
                        Me.lstScanTableLabel.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

            ' Buttons are refreshed last, because clearing and refilling the list changes the
            ' selection.
            UpdateScanTableLabelListBox()
        End Sub

        '/// <summary>
        '/// This function determines which buttons to enable on the ScanTableLabel listbox.
        '/// </summary>
        '/// <remarks>Based on how many items are selected, this function will enable/disable all buttons.
        '/// </remarks>
        Private Sub UpdateScanTableLabelListBox()
            Dim selectedObjects As Windows.Forms.ListBox.SelectedObjectCollection = Me.lstScanTableLabel.SelectedItems
            ' Editing handles one label at a time, so Edit needs exactly one selected item.
            If selectedObjects.Count = 1 Then
                btnEditScanTableLabel.Enabled = True
            Else
                btnEditScanTableLabel.Enabled = False
            End If
        End Sub

        Private Sub lstScanTableLabel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstScanTableLabel.SelectedIndexChanged
            UpdateScanTableLabelListBox()
        End Sub

        Private Sub lstScanTableLabel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstScanTableLabel.KeyPress
            If Asc(e.KeyChar) = Keys.Enter Then
                ' The list is rebuilt with the edited label highlighted. If nothing was selected,
                ' EditScanTableLabel returns Nothing and the list is rebuilt with no highlight.
                PopulateScanTableLabelGUI(EditScanTableLabel())
            End If
        End Sub

#End Region

#Region "Channel Label"

        '/// <summary>
        '/// Populates all ChannelLabel entries on the GUI.
        '/// </summary>
        Private Sub SetupChannelLabelGUI()
            ' Nothing means the list is filled with no entry highlighted.
            PopulateChannelLabelGUI(Nothing)
        End Sub

        '/// <summary>
        '/// Populates the GUI with the ChannelLabel Entries
        '/// </summary>
        '/// <param name="ChannelLabel">The ChannelLabel to Highlight</param>
        '/// <remarks>Always make sure to highlight the new entry or the edited entry.
        '/// This makes it easy for the user to tell what item they clicked on.
        '/// </remarks>
        Private Sub PopulateChannelLabelGUI(ByRef ChannelLabel As BLL.ChannelLabel.ChannelLabelInfo)
            Dim list As BLL.ChannelLabel.ChannelLabelInfoCollection = m_Transceiver.ChannelLabels
            Dim i As Integer

            Me.lstChannelLabel.BeginUpdate()
            Me.lstChannelLabel.Items.Clear()

            For i = 0 To list.Count - 1
                Me.lstChannelLabel.Items.Add(list.Item(i))
            Next

            Me.lstChannelLabel.DisplayMember = "ChannelLabel"
            ' ValueMember lets the list box expose each item's ID as its SelectedValue.
            Me.lstChannelLabel.ValueMember = "ID"
            Me.lstChannelLabel.EndUpdate()

            If ChannelLabel Is Nothing = False Then
                For i = 0 To list.Count - 1
                    If list.Item(i).ID.Equals(ChannelLabel.ID) Then
                        Me.lstChannelLabel.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

            UpdateChannelLabelListBox()
        End Sub

        '/// <summary>
        '/// This function determines which buttons to enable on the ChannelLabel listbox.
        '/// </summary>
        '/// <remarks>Based on how many items are selected, this function will enable/disable all buttons.
        '/// </remarks>
        Private Sub UpdateChannelLabelListBox()
            ' Add is enabled only while the label count is below ConstLABEL_NUMBER().
            If m_Transceiver.ChannelLabels.Count < ConstLABEL_NUMBER() Then
                Me.btnAddChannelLabel.Enabled = True
            Else
                Me.btnAddChannelLabel.Enabled = False
            End If

            Dim selectedObjects As Windows.Forms.ListBox.SelectedObjectCollection = Me.lstChannelLabel.SelectedItems
            ' Edit needs exactly one label; Delete below accepts one or more.
            If selectedObjects.Count = 1 Then
                btnEditChannelLabel.Enabled = True
            Else
                btnEditChannelLabel.Enabled = False
            End If

            If selectedObjects.Count > 0 Then
                btnDeleteChannelLabel.Enabled = True
            Else
                btnDeleteChannelLabel.Enabled = False
            End If
        End Sub

        '/// <summary>
        '/// Returns True if the user selected a Channel Label entry.
        '/// </summary>
        Public ReadOnly Property IsChannelLabelSelected() As Boolean
            Get
                ' True whenever GetSelectedChannelLabel returns an entry.
                If Me.GetSelectedChannelLabel Is Nothing = False Then
                    Return True
                End If
                Return False
            End Get
        End Property

        '/// <summary>
        '/// Returns True if the user can add another Channel Label
        '/// </summary>
        Public ReadOnly Property IsMaxChannelLabelEntries() As Boolean
            Get
                ' Returns True while the count is below ConstLABEL_NUMBER(), meaning another label
                ' can still be added.
                If m_Transceiver.ChannelLabels.Count < ConstLABEL_NUMBER() Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        '/// <summary>
        '/// Adds a Channel Label entry.
        '/// </summary>
        '/// <remarks>This function trys to notify the caller of new entries</remarks>
        Private Function AddChannelLabel() As BLL.ChannelLabel.ChannelLabelInfo
            Dim MaxChannelLabelEntries As Integer = ConstLABEL_NUMBER()
            ' Adding is refused once the count reaches ConstLABEL_NUMBER(); the user sees a
            ' message and Nothing is returned.
            If m_Transceiver.ChannelLabels.Count < MaxChannelLabelEntries Then
                Dim dialog As New ChannelLabelAdd(m_Transceiver.ChannelLabels, m_Transceiver.TransceiverID)
                dialog.ShowDialog(Me)
                If dialog.WindowCloseState = WindowCloseState.OkPressed Then
                    ' update modified date/time
                    m_Transceiver.DateModified = DateTime.Now
                    ' save
                    m_Transceiver.Parent.Update()
                    ' The collection is sorted after saving so the list rebuilt by the caller
                    ' shows the new label at its sorted position.
                    m_Transceiver.ChannelLabels.Sort()
                    RaiseEvent IsChannelLabelSelectedChanged(Me, New EventArgs())
                End If
                dialog.Dispose()
                Return dialog.ChannelLabelEntry
            Else
                MessageBox.Show("You cannot add anymore Channel Label entries", "Channel Labels are Full", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Return Nothing
        End Function

        '/// <summary>
        '/// Edits a Channel Label entry.
        '/// </summary>
        Private Function EditChannelLabel() As BLL.ChannelLabel.ChannelLabelInfo
            Dim info As BLL.ChannelLabel.ChannelLabelInfo = GetSelectedChannelLabel()
            If info Is Nothing = False Then
                Dim dialog As New ChannelLabelEdit(m_Transceiver.ChannelLabels, info)
                dialog.ShowDialog(Me)
                If dialog.WindowCloseState = WindowCloseState.OkPressed Then
                    ' update modified date/time
                    m_Transceiver.DateModified = DateTime.Now
                    m_Transceiver.Parent.Update()
                    m_Transceiver.ChannelLabels.Sort()
                End If
                dialog.Dispose()
            End If
            ' The selected label is returned whether the dialog was confirmed or cancelled, so the
            ' caller can highlight it again. Nothing is returned when no label was selected.
            Return info
        End Function

        '/// <summary>
        '/// Deletes a Channel Label entry.
        '/// </summary>
        Private Sub DeleteChannelLabel()
            Dim info As BLL.ChannelLabel.ChannelLabelInfo = GetSelectedChannelLabel()
        End Sub

        '/// <summary>
        '/// Loads the Help System on this Tab
        '/// </summary>
        Private Sub HelpChannelLabel()
            Try
                System.Windows.Forms.Help.ShowHelp(Me, AppPath & "\help\TransceiverConfiguration.html")
            Catch ex As Exception
            End Try
        End Sub

        Private Sub lstChannelLabel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstChannelLabel.KeyPress
            If Asc(e.KeyChar) = Keys.Enter Then
                ' The list is rebuilt so a renamed label appears at its sorted position and stays
                ' highlighted.
                PopulateChannelLabelGUI(EditChannelLabel())
            End If
        End Sub

        Private Sub lstChannelLabel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstChannelLabel.SelectedIndexChanged
            UpdateChannelLabelListBox()
        End Sub

        Private Sub lstChannelLabel_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstChannelLabel.DoubleClick
            PopulateChannelLabelGUI(EditChannelLabel())
        End Sub

        '/// <summary>
        '/// Edits a Scan Table Label entry.
        '/// </summary>
        Private Function EditScanTableLabel() As BLL.ScanTableLabel.ScanTableLabelInfo
            Dim info As BLL.ScanTableLabel.ScanTableLabelInfo = GetSelectedScanTableLabel()
            If info Is Nothing = False Then
                Dim dialog As New ScanTableLabelEdit(info)
                dialog.ShowDialog(Me)
                If dialog.WindowCloseState = WindowCloseState.OkPressed Then
                    ' update modified date/time
                    m_Transceiver.DateModified = DateTime.Now
                    ' save
                    m_Transceiver.Parent.Update()

                    ' Update GUI data
                    UpdateNumberOfScanTableEntries()
                    UpdateScanTableLabelsOnLocksPage()

                End If
                dialog.Dispose()
                ' The entry is returned even when the dialog was cancelled, so the caller keeps it
                ' highlighted.
                Return info
            End If
            Return Nothing
        End Function

        '/// <summary>
        '/// Loads the Help System on this Tab
        '/// </summary>
        '/// <remarks></remarks>
        Private Sub HelpScanTableLabel()
            Try
                System.Windows.Forms.Help.ShowHelp(Me, AppPath & "\help\TransceiverConfiguration.html")
            Catch ex As Exception
            End Try
        End Sub

#End Region

    End Class
End Namespace
