' Shows one shopping-list data file in a list view, holding the data in an ApplicationData object
' and mirroring each record as a ListViewItem whose sub-items carry quantity, unit, notes, active
' flag, priority and, at index 6, the record id used to find the record again. Load checks the
' license, reads registry settings, opens the last data file through PopulateListView and
' reattaches an SMS interceptor whose messages ProcessMessage turns into new items. Changes go to
' appData first; the list row is then patched in place or the whole list is rebuilt, and
' EnableMenus and DisplayLabel refresh menu states and counts afterwards. While mbInitializing is
' set, the sort and show setters only store values, so Load rebuilds once. A separate favorites
' file (gsMasterDataFile) can be opened, appended to, or used as a source of new items, and
' Closing writes the data file path and column widths back to the registry.
Imports System.IO
Imports ShoppingList.Common

Imports Microsoft.WindowsMobile.PocketOutlook.MessageInterception
Imports Microsoft.WindowsMobile.PocketOutlook

Public Class MainForm

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Const TRIAL_VERSION As Boolean = False
    ''' <summary>
    ''' Number of icon files Load puts into ImageList1. Their order fixes the image indexes: 0 to 2
    ''' are the low, normal and high priority icons, so a priority value doubles as its icon index,
    ''' then 3 is completed and 4 is mail, which is why miCompletedIcon and miEmailIcon are 3 and 4.
    ''' </summary>
    Private Const IMAGE_COUNT As Int32 = 5
    ''' <summary>
    ''' Default list file. Load replaces it with the registry path when that path's folder exists,
    ''' and Open, New, Save As and loading favorites replace it later; PopulateListView(True) always
    ''' opens whatever this holds.
    ''' </summary>
    Private msCurrentDataFile As String = "\Application Data\New List.spl"
    ''' <summary>
    ''' Defaults used by Load whenever the matching registry value is missing or out of range, and
    ''' by Options as the values it starts from.
    ''' </summary>
    Private miFontSize As FontSize = FontSize.Medium
    Private miSortType As SortType = SortType.Desc
    Private msSortField As String = "Priority"
    Private miShowType As ShowType = ShowType.Active
    ''' <summary>
    ''' Index SelectListItem focuses: 0 for a descending sort, because new rows are inserted at the
    ''' top, the last index for an ascending sort, and -1 when the list is empty.
    ''' </summary>
    Private miLastSelected As Int32
    Private msLicenseInfo As String = String.Empty
    ''' <summary>
    ''' True only when Load managed to put all IMAGE_COUNT images into ImageList1; every place that
    ''' sets an ImageIndex checks it first, so a missing icon file leaves the list without icons.
    ''' </summary>
    Private mbUseIcons As Boolean
    Private miCompletedIcon As Int32 = 3
    Private miEmailIcon As Int32 = 4
    ''' <summary>
    ''' Set while Load applies saved settings so SetSorting and SetShowType only store their value;
    ''' PopulateListView(True) then runs once after all settings are in place.
    ''' </summary>
    Private mbInitializing As Boolean
    ''' <summary>
    ''' Name under which the SMS rule is registered with the application launcher; Load uses it to
    ''' find out whether a rule from an earlier run is still enabled.
    ''' </summary>
    Private Const mRuleName As String = "WeltaDor.ShoppingList"
    Private mInterceptor As MessageInterceptor      'used for SMS enabling
    ''' <summary>
    ''' An empty keyword means SMS capture is off; Options shows the feature as enabled only when
    ''' this is set, and ProcessMessage reads the item list from the text that follows it.
    ''' </summary>
    Private msKeyWord As String = String.Empty      'default key word
    Private miMsgAction As InterceptionAction
    ''' <summary>
    ''' Replaced by a new instance whenever a file is opened or created, so any code that keeps a
    ''' reference to the old instance works on the previous file.
    ''' </summary>
    Private appData As New ApplicationData 'holds in-memory data
    ''' <summary>
    ''' Set just before the favorites file is opened, so Closing can store the list that was open
    ''' before it instead of the favorites path.
    ''' </summary>
    Private msLastOpenedDataFile As String


#Region "Menu Events"

    ''' <summary>
    ''' Close raises Closing, which saves the data file path and column widths to the registry,
    ''' before Application.Exit ends the message loop.
    ''' </summary>
    Private Sub mnuMenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMenuExit.Click

        Me.Close()
        Application.Exit()

    End Sub

    Private Sub mnuAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAdd.Click

        'Not used
    End Sub

    ''' <summary>
    ''' Opens EditForm in Add mode. With "Duplicate" and a focused row the form is prefilled from
    ''' that row; any other message opens it empty. Only a Yes result from the dialog creates a
    ''' record.
    ''' </summary>
    Private Sub AddItem(ByVal sMessage As String)

        Dim myForm As New EditForm(Me)
        Dim iKeyValue As Int32 = 0
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        myForm.Text = "Add"
        Try

            ' Prefilling is skipped when no row has focus, so a duplicate request without a
            ' selection behaves like a plain add.
            If sMessage = "Duplicate" Then
                If Not IsNothing(lvwItems.FocusedItem) Then
                    'assign existing values
                    AssignValues(myForm)
                End If
            End If

            If myForm.ShowDialog() = DialogResult.Yes Then

                ' The quantity text goes through CType to Decimal, so non-numeric text throws and
                ' the catch below shows the message without adding anything. The combo index
                ' becomes the priority, and the returned key is stored in sub-item 6. The final
                ' True, where the bulk paths pass False and call SaveFile once afterwards, writes
                ' the file for this single add.
                iKeyValue = appData.Add(myForm.TxtDesc.Text, CType(myForm.TxtQty.Text, Decimal), myForm.TxtUnit.Text, myForm.ChkActive.Checked, CType(myForm.CboPriority.SelectedIndex, System.Int16), myForm.TxtNotes.Text, True)

                'add item to list
                AddListItem(myForm, iKeyValue)
                ' A count of -1 makes DisplayLabel fetch both totals from appData instead of
                ' trusting a caller's number.
                DisplayLabel(-1)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

        ' Runs after both outcomes; EnableMenus is needed because the first added row turns on the
        ' edit and delete menus.
        myForm.Close()
        EnableMenus()
        System.Windows.Forms.Cursor.Current = Cursors.Default
        lvwItems.Focus()

    End Sub

    ''' <summary>
    ''' Asks before deleting; the No button is the default, so a stray Enter cancels.
    ''' </summary>
    Private Sub mnuMenuDeleteAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMenuDeleteAll.Click
        If lvwItems.Items.Count > 0 Then
            Dim objResult As Microsoft.VisualBasic.MsgBoxResult

            objResult = MsgBox("ALL entries shown here will be deleted! Are you sure?", _
            Microsoft.VisualBasic.MsgBoxStyle.YesNo + _
            Microsoft.VisualBasic.MsgBoxStyle.Question + _
            Microsoft.VisualBasic.MsgBoxStyle.DefaultButton2, "Confirm")

            If objResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                Try
                    ' Only the rows currently shown are deleted. Each one is removed without
                    ' saving, the file is written once after the loop, and a failure on one row is
                    ' reported without stopping the rest. The list, its counts and its selection are
                    ' then rebuilt from the data, so a row that failed stays in it.
                    For Each myItem As ListViewItem In lvwItems.Items

                        ' Sub-item 6 holds the record id written by PopulateListView and both
                        ' AddListItem overloads.
                        If Not appData.Delete(CInt(myItem.SubItems(6).Text), False) Then
                            MessageBox.Show("Error in deleting item '" & myItem.Text & "'! ", AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        End If
                    Next

                    appData.SaveFile()
                    PopulateListView(False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End If

        EnableMenus()
    End Sub

    ''' <summary>
    ''' Removes the focused row only after appData.Delete reports success, so the list never drops a
    ''' row that is still in the file. Passing True saves at once, unlike the delete-all loop.
    ''' </summary>
    Private Sub mnuMenuDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteSelected.Click
        If lvwItems.Items.Count > 0 Then
            If Not IsNothing(lvwItems.FocusedItem) Then
                Dim objResult As Microsoft.VisualBasic.MsgBoxResult

                objResult = MsgBox("The selected entry will be deleted! Are you sure?", _
                                Microsoft.VisualBasic.MsgBoxStyle.YesNo + _
                                Microsoft.VisualBasic.MsgBoxStyle.Question + _
                                Microsoft.VisualBasic.MsgBoxStyle.DefaultButton2, "Confirm")
                If objResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                    Try
                        ' The id in sub-item 6 is the key appData uses; the row text itself is
                        ' never used to find the record.
                        If appData.Delete(CInt(lvwItems.FocusedItem.SubItems(6).Text), True) Then
                            lvwItems.Items.Remove(lvwItems.FocusedItem)
                            DisplayLabel(-1)
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try

                    System.Windows.Forms.Cursor.Current = Cursors.Default
                End If
            Else
                MsgBox("Select an item to delete!", MsgBoxStyle.Exclamation)
            End If
        End If

        EnableMenus()

    End Sub

    Private Sub mnuMenuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMenuEdit.Click
        EditItem()
    End Sub
#End Region

#Region "ListView Related"

    ''' <summary>
    ''' Rebuilds the list from appData. With bOpenDataFile True a new ApplicationData is first
    ''' loaded from msCurrentDataFile; with False the in-memory data is reused. Rows are filtered by
    ''' miShowType and sorted by the active flag, then by msSortField, and each becomes a
    ''' ListViewItem with the fixed sub-item layout that every other method reads.
    ''' </summary>
    Private Sub PopulateListView(ByVal bOpenDataFile As Boolean)

        Dim dr As DataRow
        Dim drArray() As DataRow
        Dim ds As DataSet
        Dim sFilter As String
        Dim sSort As String

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ProgressBar1.Visible = True

        If bOpenDataFile Then
            appData = New ApplicationData(msCurrentDataFile)
        End If
        ds = appData.DataSet

        ' A data set without tables has nothing to show, so the method returns and the current
        ' rows stay in the list.
        If ds.Tables.Count = 0 Then
            Exit Sub
        End If

        lvwItems.Items.Clear()

        Dim lvwitemTemp As ListViewItem
        ' The always-true "id >= 0" lets each show type simply append an " and ..." clause;
        ' ShowType.All appends nothing, so every row passes.
        sFilter = "id >= 0"

        If miShowType = ShowType.Active Then
            sFilter = sFilter & " and active = true"
        ElseIf miShowType = ShowType.Completed Then
            sFilter = sFilter & " and active = false"
        End If

        ' Both sort keys use the same direction, and rows are grouped by the active flag before
        ' msSortField orders them inside each group. msSortField is limited by Load to description
        ' or priority because it goes straight into the Select sort string.
        sSort = "active " & GetSortType(miSortType)
        sSort &= ", " & msSortField & " " & GetSortType(miSortType)

        drArray = ds.Tables(TableName).Select(sFilter, sSort)

        Dim iCounter As Int32 = 0
        For Each dr In drArray
            ' The order of these adds fixes the sub-item indexes used everywhere: 1 quantity, 2
            ' unit, 3 notes, 4 active, 5 priority, 6 id. Both AddListItem overloads and
            ' EditListItem must keep the same order.
            lvwitemTemp = New ListViewItem(dr.Item("description").ToString)
            lvwitemTemp.SubItems.Add(dr.Item("quantity").ToString)
            lvwitemTemp.SubItems.Add(dr.Item("unit").ToString)
            lvwitemTemp.SubItems.Add(dr.Item("notes").ToString)
            lvwitemTemp.SubItems.Add(dr.Item("active").ToString)
            lvwitemTemp.SubItems.Add(dr.Item("priority").ToString)
            lvwitemTemp.SubItems.Add(dr.Item("id").ToString)

            If mbUseIcons Then
                ' Completed rows get the completed icon; active rows use their priority (0 to 2)
                ' directly as the image index.
                If Not CType(dr.Item("active"), Boolean) Then
                    lvwitemTemp.ImageIndex = miCompletedIcon
                Else
                    lvwitemTemp.ImageIndex = CInt(dr.Item("priority"))
                End If
            End If

            lvwItems.Items.Add(lvwitemTemp)

            iCounter += 1
            ' Integer division gives whole percentages; with 3 rows the bar shows 33, 66 and then
            ' 100 (300 \ 3).
            ProgressBar1.Value = iCounter * 100 \ drArray.Length
            ProgressBar1.Refresh()
            ' DoEvents lets the progress bar repaint during a long load and also lets other
            ' pending events run before the loop goes on.
            Application.DoEvents()
        Next


        ' The total passed here is every row in the table, not just the rows the filter shows, so
        ' the label counts the whole file.
        DisplayLabel(ds.Tables(TableName).Rows.Count)
        EnableMenus()

        ' Focuses the first row for a descending sort or the last for an ascending one and updates
        ' the Complete/Activate menu text.
        SelectListItem()
        ProgressBar1.Value = ProgressBar1.Maximum
        ProgressBar1.Visible = False
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Saves settings on close. When the favorites file is open, the path stored is the list that
    ''' was open before it, so the next start reopens that list. Any registry error is ignored so
    ''' closing is never blocked.
    ''' </summary>
    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            Dim iSubKey As Int32 = RegEdit.RegistryOpenKey(RegSettingsPath)

            If msCurrentDataFile = gsMasterDataFile Then
                RegEdit.RegistrySetValue(iSubKey, "DataFilePath", msLastOpenedDataFile)
            Else
                RegEdit.RegistrySetValue(iSubKey, "DataFilePath", msCurrentDataFile)
            End If

            ' Writes the first three column widths as zero-padded three-digit numbers joined by
            ' colons; widths 104, 55 and 69 become "104:055:069", which Load splits on ':' back
            ' into three numbers.
            RegEdit.RegistrySetValue(iSubKey, "ColWidth", String.Format("{0:000}:{1:000}:{2:000}", lvwItems.Columns(0).Width, lvwItems.Columns(1).Width, lvwItems.Columns(2).Width))

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Startup runs in this order: license check, layout, icon loading, registry settings, loading
    ''' the data file, then SMS setup. The progress bar steps from 10 to 50 along the way.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim colDiff As Int32
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        ' ValidateKey gives "Valid" or some other text. Numeric text is read as a day count;
        ' anything else counts as 0 days.
        msLicenseInfo = ValidateKey()

        Dim dWorkingHeight, dWorkingWidth As Object, i As Int32
        If msLicenseInfo <> "Valid" Then
            Dim iDays As Int32
            If IsNumeric(msLicenseInfo) Then
                iDays = Val(msLicenseInfo)
            Else
                iDays = 0
            End If

            ' With fewer than 30 days the About dialog is shown. Cancel with 0 or fewer days ends
            ' the app; OK marks the license valid; Cancel with days left just continues. With 30
            ' or more days no dialog appears.
            If iDays < 30 Then
                Dim myAbout As New About(Me)
                myAbout.LicenseInfo = msLicenseInfo

                Dim result As DialogResult

                result = myAbout.ShowDialog()

                If (result = Windows.Forms.DialogResult.Cancel) And (iDays <= 0) Then
                    Application.ExitThread()
                    Exit Sub
                ElseIf result = Windows.Forms.DialogResult.OK Then
                    msLicenseInfo = "Valid"
                End If
                myAbout.Close()
                myAbout.Dispose()
            End If

        End If

        ' The list fills the screen's working area except for the height of the count labels,
        ' which sit just below it, and the progress bar overlays the bottom edge.
        dWorkingHeight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        dWorkingWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

        mbInitializing = True
        lvwItems.Width = dWorkingWidth
        lvwItems.Height = dWorkingHeight - LblTotal.Height
        LblTotal.Top = lvwItems.Height
        LblActive.Top = LblTotal.Top
        ProgressBar1.Width = dWorkingWidth
        ProgressBar1.Top = dWorkingHeight - ProgressBar1.Height
        ProgressBar1.BringToFront()
        ProgressBar1.Value = 10
        ' Columns get 45, 24 and 30 percent of the width less 10. For a 240-pixel list colDiff is
        ' 230, and the widths 103.5, 55.2 and 69 become 104, 55 and 69 through the implicit
        ' Double-to-integer conversion, which rounds halves to even. Saved registry widths replace
        ' these below.
        colDiff = lvwItems.Width - 10
        LblActive.Width = colDiff / 2
        LblTotal.Width = colDiff / 2
        LblTotal.Left = colDiff - LblTotal.Width
        lvwItems.Columns(0).Width = colDiff * 45 / 100
        lvwItems.Columns(1).Width = colDiff * 24 / 100
        lvwItems.Columns(2).Width = colDiff * 30 / 100

        ProgressBar1.Value = 20
        Application.DoEvents()
        Try
            ImageList1.Images.Clear()
            Dim iCounter As Int32
            ' Choose is 1-based, so file n becomes image n-1 in the list, which gives the index
            ' layout described at IMAGE_COUNT.
            For iCounter = 1 To IMAGE_COUNT
                Dim sImageFile As String
                sImageFile = Choose(iCounter, "priority_low.png", "priority_normal.png", "priority_high.png", "completed.png", "mail.png")

                Dim myImage As System.Drawing.Image = New System.Drawing.Bitmap(Path.Combine(AppPath, sImageFile))
                ImageList1.Images.Add(myImage)
            Next
        Catch ex As Exception
            ' A failed image file stops the loop, so fewer than IMAGE_COUNT images are loaded and
            ' the Finally check below leaves icons off.
            mbUseIcons = False
        Finally
            ' Icons are turned on only when every image file loaded, whether or not an exception
            ' happened earlier.
            If ImageList1.Images.Count >= IMAGE_COUNT Then
                mbUseIcons = True
            End If
        End Try
        Dim sTemp As String = String.Empty
        Dim sFontSize As String = String.Empty
        Dim sWidth As String = String.Empty
        Dim sSortType As String = String.Empty
        Dim sSortField As String = String.Empty
        Dim sShowType As String = String.Empty
        Dim arrWidth() As String = Nothing

        ' Reads every saved setting first. If the registry access throws, the Finally block still
        ' runs with whatever strings were read so far, and empty values fall back to the defaults
        ' below.
        Try
            Dim iSubKey As Int32 = RegEdit.RegistryOpenKey(RegSettingsPath)
            sTemp = RegEdit.RegistryGetValue(iSubKey, "DataFilePath")
            sFontSize = RegEdit.RegistryGetValue(iSubKey, "FontSize")
            sSortType = RegEdit.RegistryGetValue(iSubKey, "SortType")
            sSortField = RegEdit.RegistryGetValue(iSubKey, "SortField")
            sShowType = RegEdit.RegistryGetValue(iSubKey, "ShowType")
            sWidth = RegEdit.RegistryGetValue(iSubKey, "ColWidth")
            '### File should be opened before other settings as it resets some settings
            arrWidth = sWidth.Split(":"c)

        Catch ex As Exception
        Finally
            ' Saved widths are applied only when the string splits into at least three parts, so a
            ' missing value keeps the computed widths.
            If Not IsNothing(arrWidth) AndAlso arrWidth.Length >= 3 Then
                For i = 0 To 2
                    lvwItems.Columns(i).Width = CType(arrWidth(i), Int32)
                Next
            End If

            ' A saved path is used only if its folder still exists; otherwise a message is shown
            ' and the default path in msCurrentDataFile is kept.
            If sTemp.Trim <> String.Empty Then
                'Modified for change in pathing structure
                If Not System.IO.Directory.Exists(sTemp.Substring(0, sTemp.LastIndexOf("\"c))) Then
                    MessageBox.Show("The file path '" & sTemp & "' can't be found! If the file was moved to a different folder, use 'Export/Open' menu to open the file!", "File not found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Else
                    msCurrentDataFile = sTemp
                End If
            End If

            ' Val turns a missing or non-numeric value into 0. A value outside Small to Large
            ' keeps the default size, and SetFont is called in both cases so the list font always
            ' matches miFontSize.
            If (Val(sFontSize) > FontSize.Large) Or (Val(sFontSize) < FontSize.Small) Then
                SetFont(miFontSize)
            Else
                SetFont(CType(sFontSize, Int32)) ' value saved in reg
            End If

            ' The comparison ignores case, and any other stored field name falls back to Priority.
            If LCase(sSortField) <> "description" And LCase(sSortField) <> "priority" Then
                msSortField = "Priority"
            Else
                msSortField = sSortField
            End If

            ' SetSorting and SetShowType only store the value here because mbInitializing is still
            ' True; the list is built once by PopulateListView(True) below.
            If Val(sSortType) > SortType.Desc Or Val(sSortType) < SortType.Asc Then
                SetSorting(miSortType)
            Else
                SetSorting(CInt(Val(sSortType)))
            End If
            If Val(sShowType) > ShowType.Completed Or Val(sShowType) < ShowType.All Then
                SetShowType(miShowType)
            Else
                SetShowType(CInt(Val(sShowType)))
            End If

        End Try

        ' Opens msCurrentDataFile, which is now either the saved path or the default.
        PopulateListView(True)

        SetFormCaption()

        lvwItems.Visible = True
        mbInitializing = False
        ProgressBar1.Value = 30
        ' If a rule under mRuleName is still registered from an earlier run, a new interceptor is
        ' attached to it and its keyword and action are read back, so Options shows the current
        ' SMS settings.
        If MessageInterceptor.IsApplicationLauncherEnabled(mRuleName) Then
            mInterceptor = New MessageInterceptor(mRuleName)
            AddHandler mInterceptor.MessageReceived, AddressOf Me.mInterceptor_MessageReceived
            msKeyWord = mInterceptor.MessageCondition.ComparisonValue
            miMsgAction = mInterceptor.InterceptionAction
        Else
            msKeyWord = String.Empty
        End If
        ProgressBar1.Value = 50

        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts on the list: Enter views the focused row or adds a new item when none has
    ''' focus, 6 adds an item and 2 adds from favorites. The arrow keys then wrap around: Up on the
    ''' first row jumps to the last, Down on the last row only takes the focus off it, and Left and
    ''' Right jump to the first and last rows.
    ''' </summary>
    Private Sub lvwItems_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwItems.KeyDown
        Dim iCount As Int32 = lvwItems.Items.Count - 1

        If (e.KeyCode = Keys.Enter) Then
            If IsNothing(lvwItems.FocusedItem) Then
                AddItem("Add")
            Else
                ViewItem()
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.D6 Then
            AddItem("Add")
            e.Handled = True
        ElseIf e.KeyCode = Keys.D2 Then
            mnuAddFromFavorites_Click(sender, e)
            e.Handled = True
        End If

        ' iCount is the last index, so it is -1 for an empty list and the navigation part is
        ' skipped to avoid indexing into nothing.
        If iCount < 0 Then Exit Sub

        If (e.KeyCode = Keys.Up) Then
            If lvwItems.Items(0).Focused Then
                lvwItems.Items(iCount).Focused = True
                e.Handled = True
            End If
        ElseIf (e.KeyCode = Keys.Down) Then
            If lvwItems.Items(iCount).Focused Then
                lvwItems.Items(iCount).Focused = False
            End If
        ElseIf (e.KeyCode = Keys.Left) Then
            lvwItems.Items(0).Focused = True
        ElseIf (e.KeyCode = Keys.Right) Then
            lvwItems.Items(iCount).Focused = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the focused row's sub-items into EditForm. The active text "True"/"False" goes
    ''' through CBool and the priority text becomes the combo index. Errors are swallowed, so a
    ''' failed conversion leaves the rest of the form at its defaults.
    ''' </summary>
    Private Sub AssignValues(ByVal myForm As EditForm)
        Try
            myForm.TxtDesc.Text = lvwItems.FocusedItem.Text
            myForm.TxtQty.Text = lvwItems.FocusedItem.SubItems(1).Text
            myForm.TxtUnit.Text = lvwItems.FocusedItem.SubItems(2).Text
            myForm.TxtNotes.Text = lvwItems.FocusedItem.SubItems(3).Text
            myForm.ChkActive.Checked = CBool(lvwItems.FocusedItem.SubItems(4).Text)
            myForm.CboPriority.SelectedIndex = CType(lvwItems.FocusedItem.SubItems(5).Text, Int32)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds a list row from the edit form with the same sub-item layout as PopulateListView. It
    ''' is inserted at the top for a descending sort or appended for an ascending one without being
    ''' placed by the sort field, and SelectListItem then focuses that same end, which is the new
    ''' row.
    ''' </summary>
    Private Sub AddListItem(ByVal myForm As EditForm, ByVal iKeyValue As Int32)
        Try
            Dim lvwItemTemp As New ListViewItem(myForm.TxtDesc.Text)
            lvwItemTemp.SubItems.Add(myForm.TxtQty.Text)
            lvwItemTemp.SubItems.Add(myForm.TxtUnit.Text)
            lvwItemTemp.SubItems.Add(myForm.TxtNotes.Text)
            ' The Boolean is added as its text form "True" or "False", which CBool reads back in
            ' AssignValues, ViewItem and ModifyActiveField.
            lvwItemTemp.SubItems.Add(myForm.ChkActive.Checked)
            lvwItemTemp.SubItems.Add(myForm.CboPriority.SelectedIndex.ToString)
            lvwItemTemp.SubItems.Add(iKeyValue.ToString)
            If mbUseIcons Then
                If Not myForm.ChkActive.Checked Then
                    lvwItemTemp.ImageIndex = miCompletedIcon
                Else
                    lvwItemTemp.ImageIndex = myForm.CboPriority.SelectedIndex
                End If
            End If

            If miSortType = SortType.Desc Then
                lvwItems.Items.Insert(0, lvwItemTemp)
            Else
                lvwItems.Items.Add(lvwItemTemp)
            End If

            SelectListItem()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same as the form overload but takes the values directly, for callers without an EditForm.
    ''' iImageIndex is used only for active rows: SMS items pass the mail icon, and favorites pass
    ''' their priority so they get the priority icon.
    ''' </summary>
    Private Sub AddListItem(ByVal iKeyValue As Int32, ByVal sDesc As String, ByVal dQty As Decimal, ByVal sUnit As String, ByVal sNotes As String, ByVal bActive As Boolean, ByVal iPriority As Int16, ByVal iImageIndex As Int32)


        Try
            Dim lvwItemTemp As New ListViewItem(sDesc.ToString)
            lvwItemTemp.SubItems.Add(dQty.ToString)
            lvwItemTemp.SubItems.Add(sUnit.ToString)
            lvwItemTemp.SubItems.Add(sNotes.ToString)
            lvwItemTemp.SubItems.Add(bActive.ToString)
            lvwItemTemp.SubItems.Add(iPriority.ToString)
            lvwItemTemp.SubItems.Add(iKeyValue.ToString)
            If mbUseIcons Then
                If Not bActive Then
                    lvwItemTemp.ImageIndex = miCompletedIcon
                Else
                    lvwItemTemp.ImageIndex = iImageIndex
                End If
            End If

            If miSortType = SortType.Desc Then
                lvwItems.Items.Insert(0, lvwItemTemp)
            Else
                lvwItems.Items.Add(lvwItemTemp)
            End If

            SelectListItem()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Moves focus to the row at the end where new rows are placed. The old focused row is
    ''' deselected first so only one row looks selected, then ChangeMenuText matches the
    ''' Complete/Activate text to the new row.
    ''' </summary>
    Private Sub SelectListItem()
        Try
            If lvwItems.Items.Count > 0 Then
                If miSortType = SortType.Desc Then
                    miLastSelected = 0
                Else
                    miLastSelected = lvwItems.Items.Count - 1
                End If
                lvwItems.EnsureVisible(miLastSelected)
                If Not IsNothing(lvwItems.FocusedItem) Then
                    lvwItems.FocusedItem.Selected = False
                End If
                lvwItems.Items(miLastSelected).Focused = True
            Else
                miLastSelected = -1
            End If

            ChangeMenuText()
            lvwItems.Focus()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Patches the focused row in place after a successful edit; the row keeps its position even if
    ''' its new values would sort it elsewhere, until the list is next rebuilt.
    ''' </summary>
    Private Sub EditListItem(ByVal myForm As EditForm, ByVal iKeyValue As Int32)
        Try
            With lvwItems.FocusedItem
                .Text = myForm.TxtDesc.Text
                .SubItems(1).Text = myForm.TxtQty.Text
                .SubItems(2).Text = myForm.TxtUnit.Text
                .SubItems(3).Text = myForm.TxtNotes.Text
                ' The Boolean is stored as "True"/"False" text, which CBool reads back in
                ' AssignValues, ViewItem and ModifyActiveField.
                .SubItems(4).Text = myForm.ChkActive.Checked
                .SubItems(5).Text = myForm.CboPriority.SelectedIndex.ToString
                .SubItems(6).Text = iKeyValue.ToString
                If mbUseIcons Then
                    If Not myForm.ChkActive.Checked Then
                        .ImageIndex = miCompletedIcon
                    Else
                        .ImageIndex = myForm.CboPriority.SelectedIndex
                    End If
                End If
            End With
            lvwItems.EnsureVisible(lvwItems.FocusedItem.Index)
        Catch ex As Exception
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Only an OK result replaces msLicenseInfo with the value the About form holds; any other
    ''' result keeps the current value.
    ''' </summary>
    Private Sub mnuAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAbout.Click

        Dim myForm As New About(Me)
        Dim result As DialogResult

        Try
            result = myForm.ShowDialog

            If result = Windows.Forms.DialogResult.OK Then
                msLicenseInfo = myForm.LicenseInfo
            End If

            myForm.Close()
            myForm.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Imports a CSV file line by line into the current data. Each line is split on every comma, so
    ''' quoted commas are not supported, and fields are taken in the order description, quantity,
    ''' unit, active, priority, notes, which is the order ExportToFile writes. Records are added
    ''' without saving, then the file is saved once and the list rebuilt. Nothing happens when the
    ''' file does not exist.
    ''' </summary>
    Private Sub ImportFile(ByVal sFilePath As String)
        Dim iCount As Int32 = 0
        Dim iTotalRecords As Int32 = lvwItems.Items.Count
        Dim iResult As Int32

        If System.IO.File.Exists(sFilePath) Then
            Dim myForm As New Progress
            myForm.LblMessage.Text = "Importing records from " & sFilePath
            myForm.Text = "Import Progress"
            myForm.LblResult.Text = ""

            myForm.Show()

            Dim sReader As New StreamReader(sFilePath)
            Try

                Dim sText As String = ""
                Do

                    sText = sReader.ReadLine

                    If Not sText Is Nothing Then
                        Dim sFields() As String, sField As String, iCounter As Int32

                        sFields = sText.Split(","c)

                        ' Every line starts from a fresh record built with the same arguments, so
                        ' a field that is missing or cannot be parsed keeps that record's starting
                        ' value.
                        Dim myRow As New ShoppingRecord(1, True)
                        Try
                            For iCounter = 0 To sFields.Length - 1
                                sField = sFields(iCounter)
                                ' One leading and one trailing quote are removed, so "Milk" with
                                ' quotes becomes Milk; quotes inside the text stay.
                                If sField.StartsWith("""") Then sField = sField.Remove(0, 1)
                                If sField.EndsWith("""") Then sField = sField.Remove(sField.Length - 1, 1)
                                Select Case iCounter
                                    Case 0 : myRow.Description = sField
                                    ' Non-numeric quantity text is skipped, not rejected, and the
                                    ' record keeps its starting quantity.
                                    Case 1 : If IsNumeric(sField) Then myRow.Quantity = CType(sField, Decimal)
                                    Case 2 : myRow.Unit = sField
                                    Case 3
                                        ' Numbers convert as VB Booleans, so "0" is False and any
                                        ' other number True. Empty text is True, text containing
                                        ' "true" in any case is True, and anything else, such as
                                        ' "no" or "False", is False.
                                        If IsNumeric(sField) Then
                                            myRow.Active = CType(sField, Boolean)
                                        ElseIf sField.Trim = String.Empty Then
                                            myRow.Active = True
                                        ElseIf sField.ToLower.IndexOf("true") >= 0 Then
                                            myRow.Active = True
                                        Else
                                            myRow.Active = False
                                        End If
                                    ' Priority must stay within 0 to 2 because it doubles as the
                                    ' icon index. Numbers outside 0 to 2, and words other than
                                    ' low/normal/high, become 1 (normal).
                                    Case 4
                                        ' For example "5" is outside the range and becomes Normal,
                                        ' while "High" matches the word test and becomes High.
                                        If IsNumeric(sField) Then
                                            If Convert.ToInt32(sField) > Priority.High Or Convert.ToInt32(sField) < Priority.Low Then
                                                myRow.Priority = Priority.Normal
                                            Else
                                                myRow.Priority = CType(sField, Int16)
                                            End If
                                        ElseIf sField.ToLower.IndexOf("low") >= 0 Then
                                            myRow.Priority = Priority.Low
                                        ElseIf sField.ToLower.IndexOf("normal") >= 0 Then
                                            myRow.Priority = Priority.Normal
                                        ElseIf sField.ToLower.IndexOf("high") >= 0 Then
                                            myRow.Priority = Priority.High
                                        Else
                                            myRow.Priority = Priority.Normal
                                        End If
                                    Case 5 : myRow.Notes = sField
                                End Select
                            Next
                        Catch ex As Exception
                        End Try

                        Try
                            ' Added without saving; a negative result or an exception counts the
                            ' line as not imported and the loop carries on with the next line.
                            iResult = appData.Add(myRow, False)
                        Catch ex As Exception
                            iResult = -1
                        End Try

                        If iResult >= 0 Then
                            iCount += 1
                        End If

                        myRow = New ShoppingRecord(1, True)
                        ' The number of lines is not known in advance, so the bar steps by 10 and
                        ' wraps to 0 at its maximum, showing activity rather than a percentage.
                        With myForm.ProgressBar1
                            If .Value >= .Maximum Then
                                .Value = 0
                            Else
                                .Value += 10
                            End If
                        End With
                        Application.DoEvents()

                    End If

                Loop Until sText Is Nothing

                myForm.ProgressBar1.Value = myForm.ProgressBar1.Maximum
                myForm.LblResult.Text = iCount & " records imported successfully!"

                myForm.LblMessage.Text = "Populating the new records now...."

                ' One save for the whole import, then the list is rebuilt from memory so the
                ' imported rows appear in filter and sort order.
                appData.SaveFile(msCurrentDataFile)
                PopulateListView(False)

                myForm.Focus()
                myForm.LblMessage.Text = "New records populated in the list!"
                myForm.MenuItem1.Enabled = True

            Catch ioex As IOException
                myForm.Close()
                MessageBox.Show("Error in opening/reading the file! Please make sure the file is not corrupt!" & ioex.Message, "Error")

            Catch ex As Exception
                myForm.Close()
                MessageBox.Show("Error in importing the CSV file! " & ex.Message, "Error")
            Finally
                ' The reader is closed on success and after either error message.
                sReader.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Writes every record in the file, not just the rows the current filter shows, as one CSV line
    ''' per record. Every field is quoted, commas in text fields become spaces and line breaks in
    ''' notes become spaces so ImportFile can split on commas and lines. A null field is written as
    ''' an empty quoted pair, and an existing file is never overwritten.
    ''' </summary>
    Private Sub ExportToFile(ByVal sFilePath As String)

        Dim dstExport As DataSet

        If System.IO.File.Exists(sFilePath) Then
            MessageBox.Show("File already exists! Please try with a different name!")
            Exit Sub

        Else
            dstExport = appData.DataSet()

            If dstExport.Tables.Count = 0 Then
                MessageBox.Show("No data available to export!")
                Exit Sub
            End If

            Dim myForm As New Progress
            myForm.LblMessage.Text = "Exporting records to " & sFilePath
            myForm.Text = "Export Progress"
            myForm.LblResult.Text = ""

            myForm.Show()

            Dim totalCount As Int32, iCount As Int32
            Dim swExport As New StreamWriter(sFilePath)
            Try
                Dim drCurrent As DataRow

                totalCount = dstExport.Tables(TableName).Rows.Count
                For Each drCurrent In dstExport.Tables(TableName).Rows
                    Dim sData As String

                    sData = String.Empty

                    If Not IsDBNull(drCurrent("description")) Then
                        Dim sText As String
                        sText = CType(drCurrent("description"), String)
                        ' For example a description of Eggs, large is written as "Eggs  large"
                        ' with two spaces, because the comma is replaced and not removed.
                        sData = """" & sText.Replace(",", " ") & """"
                    Else
                        sData = """" & """"
                    End If

                    sData &= ","

                    If Not IsDBNull(drCurrent("quantity")) Then
                        sData &= """" & drCurrent("quantity") & """"
                    Else
                        sData &= """" & """"
                    End If

                    sData &= ","

                    If Not IsDBNull(drCurrent("unit")) Then
                        Dim sText As String
                        sText = CType(drCurrent("unit"), String)
                        sData &= """" & sText.Replace(",", " ") & """"
                    Else
                        sData &= """" & """"
                    End If

                    sData &= ","

                    If Not IsDBNull(drCurrent("active")) Then
                        sData &= """" & drCurrent("active") & """"
                    Else
                        sData &= """" & """"
                    End If

                    sData &= ","

                    If Not IsDBNull(drCurrent("priority")) Then
                        sData &= """" & drCurrent("priority") & """"
                    Else
                        sData &= """" & """"
                    End If

                    sData &= ","

                    If Not IsDBNull(drCurrent("notes")) Then
                        Dim sText As String
                        sText = CType(drCurrent("notes"), String)
                        sData &= """" & sText.Replace(vbCrLf, " ").Replace(",", " ") & """"
                    Else
                        sData &= """" & """"
                    End If

                    swExport.WriteLine(sData)

                    iCount += 1
                    ' Plain division gives a Double that is converted back for the bar; record 1
                    ' of 3 gives 33.33, shown as 33. An empty table never enters the loop, so the
                    ' division cannot see a zero total.
                    myForm.ProgressBar1.Value = (iCount / totalCount) * 100

                    Application.DoEvents()
                Next

                myForm.LblResult.Text = iCount & " records exported sucessfully!"
                myForm.MenuItem1.Enabled = True

            Catch ex As Exception
                myForm.Close()
                MessageBox.Show("Error in exporting to CSV file! " & ex.Message, "Error")
            Finally
                ' The writer is closed whether the loop finished or failed.
                swExport.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' The file dialog reports a chosen file with DialogResult.Yes; any other result or an empty
    ''' path does nothing.
    ''' </summary>
    Private Sub mnuImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        Dim myForm As New FrmFileDialog(Me)
        Dim result As DialogResult

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        myForm.Text = "Import from"
        myForm.DialogType = DialogType.Open
        myForm.FileType = FileType.CSV

        result = myForm.ShowDialog

        If result = Windows.Forms.DialogResult.Yes AndAlso myForm.FilePath <> String.Empty Then
            ImportFile(myForm.FilePath)
        End If
    End Sub

    Private Sub mnuExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuExport.Click
        Dim myForm As New FrmFileDialog(Me)
        Dim result As DialogResult

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        myForm.Text = "Enter a name to Export"
        myForm.DialogType = DialogType.Save
        myForm.FileType = FileType.CSV

        result = myForm.ShowDialog


        If result = Windows.Forms.DialogResult.Yes AndAlso myForm.FilePath <> String.Empty Then
            ExportToFile(myForm.FilePath)
        End If
    End Sub

    ''' <summary>
    ''' Sets the two count labels. A negative count asks appData for both the total and the active
    ''' count; a positive count is shown as the total and only the active count is fetched; zero
    ''' shows zero for both without touching appData. An error is shown and the labels are still
    ''' written.
    ''' </summary>
    Private Sub DisplayLabel(ByVal iCount As Int32)
        Dim iActiveCount As Int32 = 0
        Try
            If iCount < 0 Then
                iCount = appData.GetCount

                iActiveCount = appData.GetActiveCount
            ElseIf iCount > 0 Then
                iActiveCount = appData.GetActiveCount
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

        LblTotal.Text = "Total: " & iCount
        LblActive.Text = "Active:" & iActiveCount
    End Sub

    ''' <summary>
    ''' Switch maps Small, Medium and Large to 9, 11 and 13 points; the list's font name is kept and
    ''' only the size changes.
    ''' </summary>
    Private Sub SetFont(ByVal size As FontSize)

        Dim f As Single
        f = CType(Switch(size = FontSize.Small, 9, _
        size = FontSize.Medium, 11, _
        size = FontSize.Large, 13), Single)

        Dim newFont As New System.Drawing.Font(lvwItems.Font.Name, f, System.Drawing.FontStyle.Regular)
        lvwItems.Font = newFont
        miFontSize = size
    End Sub

    ''' <summary>
    ''' Starts a new list file at the chosen path. The in-memory data is replaced and the list
    ''' cleared, so the counts are set to zero directly rather than read back.
    ''' </summary>
    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Dim myForm As New FrmFileDialog(Me)
        Dim result As DialogResult

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        myForm.Text = "Enter a Name"
        myForm.DialogType = DialogType.Save
        myForm.FileType = FileType.Xml

        result = myForm.ShowDialog
        If result = Windows.Forms.DialogResult.Yes Then

            Try
                If myForm.FilePath <> String.Empty Then
                    msCurrentDataFile = myForm.FilePath
                    appData = New ApplicationData(msCurrentDataFile)
                    lvwItems.Items.Clear()
                    DisplayLabel(0)
                    SetFormCaption()
                End If
            Catch ex As Exception
                MessageBox.Show("Error opening file!" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End Try
        End If
        EnableMenus()
        lvwItems.Focus()

    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
        Dim result As DialogResult

        Dim myForm As New FrmFileDialog(Me)
        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            myForm.Text = "Save As..."
            myForm.DialogType = DialogType.Save
            myForm.FileType = FileType.Xml

            result = myForm.ShowDialog

            If result = Windows.Forms.DialogResult.Yes AndAlso myForm.FilePath <> String.Empty Then
                ' This copies the file as it is on disk and then switches to the copy. File.Copy
                ' without overwrite throws if the target exists, and the catch then tells why and
                ' leaves the current file unchanged.
                System.IO.File.Copy(msCurrentDataFile, myForm.FilePath)
                msCurrentDataFile = myForm.FilePath
                SetFormCaption()
            End If
            lvwItems.Focus()
        Catch ex As Exception
            MessageBox.Show("Error in saving file! " & ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' The caption shows the app name and the current file's name, so it must be refreshed after
    ''' every change of msCurrentDataFile.
    ''' </summary>
    Private Sub SetFormCaption()
        Me.Text = AppName & " - " & ExtractFileName(msCurrentDataFile)
    End Sub

    ''' <summary>
    ''' Outside of Load the list is rebuilt at once so the new order shows.
    ''' </summary>
    Private Sub SetSorting(ByVal iSortType As SortType)
        miSortType = iSortType
        If Not mbInitializing Then PopulateListView(False)

    End Sub

    Private Sub lvwItems_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwItems.KeyUp
    End Sub

    ''' <summary>
    ''' Keeps the Complete/Activate menu text in step with the focused row as the focus moves.
    ''' </summary>
    Private Sub lvwItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwItems.SelectedIndexChanged
        'if there are no other items available to select from focused index
        If lvwItems.Items.Count > 0 Then
            Try
                If Not IsNothing(lvwItems.FocusedItem) Then
                    ChangeMenuText()
                End If
            Catch ex As ArgumentOutOfRangeException
            Catch ex As Exception
            End Try

        End If
    End Sub


    ''' <summary>
    ''' Edits the focused row. The id is read from sub-item 6 after the dialog closes, appData.Edit
    ''' saves at once, and the list row is patched only when Edit reports success. A quantity that
    ''' is not a number throws at the conversion and is reported by the catch.
    ''' </summary>
    Private Sub EditItem()
        If IsNothing(lvwItems.FocusedItem) Then
            Exit Sub
        End If
        Dim myForm As New EditForm(Me)

        myForm.Text = "Edit"
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            AssignValues(myForm)

            Dim result As DialogResult

            result = myForm.ShowDialog()

            If result = Windows.Forms.DialogResult.Yes Then
                Dim iKey As Int32

                iKey = CInt(lvwItems.FocusedItem.SubItems(6).Text)
                If appData.Edit(iKey, myForm.TxtDesc.Text, CType(myForm.TxtQty.Text, Decimal), myForm.TxtUnit.Text, myForm.ChkActive.Checked, CType(myForm.CboPriority.SelectedIndex, Int16), myForm.TxtNotes.Text, True) Then
                    EditListItem(myForm, iKey)
                    DisplayLabel(-1)
                Else
                    MessageBox.Show("The entry was not saved correctly!", "Save", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

        myForm.Close()
    End Sub

    ''' <summary>
    ''' Shows the focused row read-only, except that the active box can be ticked in the view. A Yes
    ''' result hands over to EditItem; any other result compares the box with the stored flag and,
    ''' if they differ, ModifyActiveField flips the flag, saves it and updates the row.
    ''' </summary>
    Private Sub ViewItem()
        Dim myForm As New ViewForm(Me)

        Try
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            If Not IsNothing(lvwItems.FocusedItem) Then

                myForm.LblDesc.Text = lvwItems.FocusedItem.Text
                myForm.LblQty.Text = lvwItems.FocusedItem.SubItems(1).Text
                myForm.LblUnit.Text = lvwItems.FocusedItem.SubItems(2).Text
                ' Val of the priority text goes through GetPriority to get a display name for the
                ' label.
                myForm.LblPriority.Text = GetPriority(CType(Val(lvwItems.FocusedItem.SubItems(5).Text), Priority))
                myForm.TxtNotes.Text = lvwItems.FocusedItem.SubItems(3).Text
                myForm.ChkActive.Checked = CBool(lvwItems.FocusedItem.SubItems(4).Text)

                Dim result As DialogResult

                result = myForm.ShowDialog()
                If result = Windows.Forms.DialogResult.Yes Then
                    myForm.Close()
                    EditItem()
                Else
                    If CBool(lvwItems.FocusedItem.SubItems(4).Text) <> myForm.ChkActive.Checked Then
                        ModifyActiveField()
                    End If
                    myForm.Close()
                End If
            End If

            System.Windows.Forms.Cursor.Current = Cursors.Default
            lvwItems.Focus()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens an existing list file; PopulateListView(True) loads it into a new ApplicationData
    ''' before the caption is updated.
    ''' </summary>
    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        Dim myForm As New FrmFileDialog(Me)
        Dim result As DialogResult

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            myForm.Text = "Open"
            myForm.DialogType = DialogType.Open
            myForm.FileType = FileType.Xml

            result = myForm.ShowDialog

            If result = Windows.Forms.DialogResult.Yes Then

                Try
                    If myForm.FilePath <> String.Empty Then
                        msCurrentDataFile = myForm.FilePath
                        PopulateListView(True)
                        SetFormCaption()
                    End If
                Catch ex As Exception
                    MessageBox.Show("Error opening file!" & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                End Try
            End If

            lvwItems.Focus()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets menu states from what is shown and stored. Edit, duplicate and delete need a visible
    ''' row. Export, Save As, complete and favorites actions need a record in the file, even one
    ''' hidden by the filter. The favorites actions depend on whether the favorites file is the one
    ''' open, and complete-all and activate-all depend on the active count.
    ''' </summary>
    Private Sub EnableMenus()
        Dim bMenuEnable As Boolean = False

        Try
            If lvwItems.Items.Count > 0 Then
                bMenuEnable = True
            End If

            mnuMenuEdit.Enabled = bMenuEnable
            mnuAddDuplicate.Enabled = bMenuEnable
            mnuMenuDelete.Enabled = bMenuEnable

            Dim iCount As Int32, iActiveCount As Int32

            ' The total from appData also counts rows hidden by the current filter, so these menus
            ' stay on when the filter hides everything.
            iCount = appData.GetCount()

            If lvwItems.Items.Count = 0 Then
                If iCount > 0 Then
                    bMenuEnable = True
                End If
            End If

            mnuExport.Enabled = bMenuEnable
            mnuSaveAs.Enabled = bMenuEnable
            mnuComplete.Enabled = bMenuEnable
            MnuAddAllToFavorites.Enabled = bMenuEnable

            mnuCompleteAll.Enabled = bMenuEnable
            mnuActivateAll.Enabled = bMenuEnable

            If File.Exists(gsMasterDataFile) Then
                MnuLoadMaster.Enabled = True
            Else
                MnuLoadMaster.Enabled = False
            End If

            ' The case-insensitive comparison detects that the favorites file itself is open;
            ' adding from favorites or loading it again makes no sense then.
            If String.Compare(msCurrentDataFile, gsMasterDataFile, True) = 0 Then
                bMenuEnable = False
            Else
                bMenuEnable = True
            End If

            'These should be always enabled except for Masterlist
            mnuAddFromFavorites.Enabled = bMenuEnable
            ' This assignment is the one MnuLoadMaster keeps, so its final state follows only
            ' whether the favorites file is open.
            MnuLoadMaster.Enabled = bMenuEnable

            ' Adding to favorites also needs a visible row, and it is disabled while the favorites
            ' file itself is open.
            If bMenuEnable Then
                If lvwItems.Items.Count = 0 Then
                    bMenuEnable = False
                End If
            End If

            MnuAddAllToFavorites.Enabled = bMenuEnable
            MnuAddSelectedToFavorites.Enabled = bMenuEnable

            iActiveCount = appData.GetActiveCount()

            ' For example, with 5 records of which 5 are active, complete-all is on and
            ' activate-all is off; with 0 active it is the reverse; with 2 active both stay on
            ' from the earlier assignments.
            If iCount = 0 Then
                mnuCompleteAll.Enabled = False
                mnuActivateAll.Enabled = False
            Else
                If iActiveCount > 0 Then
                    mnuCompleteAll.Enabled = True
                    If iActiveCount = iCount Then
                        mnuActivateAll.Enabled = False
                    End If
                ElseIf iActiveCount = 0 Then
                    mnuActivateAll.Enabled = True
                    mnuCompleteAll.Enabled = False
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Like SetSorting, the list is rebuilt at once unless Load is still applying its settings.
    ''' </summary>
    Private Sub SetShowType(ByVal iShowType As ShowType)
        miShowType = iShowType
        If Not mbInitializing Then PopulateListView(False)

    End Sub

    Private Sub mnuComplete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuComplete.Click
        ModifyActiveField()
    End Sub

    ''' <summary>
    ''' Flips the focused record between active and completed and saves at once. If the new state is
    ''' hidden by the current view, for example completing a row while only active rows are shown,
    ''' the row is removed. Otherwise its text and icon are updated and focus moves to the next row,
    ''' so repeated presses work down the list.
    ''' </summary>
    Private Sub ModifyActiveField()
        If IsNothing(lvwItems.FocusedItem) Then Exit Sub
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            Dim iKey As Int32
            Dim bResult As Boolean, sOperation As String

            iKey = CInt(lvwItems.FocusedItem.SubItems(6).Text)

            If CBool(lvwItems.FocusedItem.SubItems(4).Text) Then
                sOperation = "complete"

                bResult = appData.Edit(iKey, False, True)
            Else
                sOperation = "activate"

                bResult = appData.Edit(iKey, True, True)
            End If

            If bResult Then
                If (sOperation = "complete" And miShowType = ShowType.Active) Or (sOperation = "activate" And miShowType = ShowType.Completed) Then
                    lvwItems.Items.Remove(lvwItems.FocusedItem)
                Else
                    If sOperation = "complete" Then
                        If mbUseIcons Then lvwItems.FocusedItem.ImageIndex = miCompletedIcon
                        lvwItems.FocusedItem.SubItems(4).Text = "False"
                    Else
                        ' A row made active again gets its priority icon back, using the priority
                        ' text in sub-item 5 as the image index.
                        If mbUseIcons Then lvwItems.FocusedItem.ImageIndex = CType(lvwItems.FocusedItem.SubItems(5).Text, Int32)
                        lvwItems.FocusedItem.SubItems(4).Text = "True"
                    End If

                    Dim iIndex As Int32 = lvwItems.FocusedItem.Index

                    ' On the last row the focus stays where it is, since there is no next row.
                    If iIndex < lvwItems.Items.Count - 1 Then
                        lvwItems.FocusedItem.Selected = False
                        lvwItems.Items(iIndex + 1).Focused = True
                        lvwItems.EnsureVisible(iIndex + 1)
                    End If

                    ChangeMenuText()

                End If

                DisplayLabel(-1)
                EnableMenus()

            Else
                MessageBox.Show("The entry was not saved correctly!", "Save", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' The menu offers "Complete" for an active row and "Activate" for a completed one, so one menu
    ''' item toggles either way.
    ''' </summary>
    Private Sub ChangeMenuText()
        Try
            If lvwItems.Items.Count > 0 Then
                If Not IsNothing(lvwItems.FocusedItem) Then
                    If CBool(lvwItems.FocusedItem.SubItems(4).Text) Then
                        mnuComplete.Text = "Complete"
                    Else
                        mnuComplete.Text = "Activate"
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs for each SMS that matches the keyword rule. The body becomes the item text, and the
    ''' sender's name and the time received go into each new item's notes.
    ''' </summary>
    Private Sub mInterceptor_MessageReceived(ByVal sender As Object, ByVal e As Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptorEventArgs)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        Try
            Dim msg As SmsMessage = CType(e.Message, SmsMessage)
            ProcessMessage(msg.Body, "Added from SMS sent by " & msg.From.Name & " on " & msg.Received.ToString)
        Catch ex As Exception
            MessageBox.Show("Error in Interceptor:" & ex.Message, AppName)
        End Try
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Turns an SMS body into items. The list is the text after the keyword up to "!!", split into
    ''' items at commas and carriage returns. In each item the first word is the description; more
    ''' words join it until a number sets the quantity; the next word is the unit, and "!" in place
    ''' of a number or unit, or as the fourth word, marks high priority. "green apples 6 kg !" gives
    ''' green apples, 6, kg, high.
    ''' </summary>
    Private Sub ProcessMessage(ByVal sMessageStr As String, ByVal sNotes As String)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Dim sLines() As String, sTemp As String = String.Empty
        Try
            ' InStr is 1-based and ignores case, so adding the keyword length to its result starts
            ' one character past the keyword, skipping the separator after it. With "List milk 2
            ' l!!" and keyword "List", InStr gives 1 and the text starts at index 5, giving "milk
            ' 2 l!!".
            sTemp = sMessageStr.Substring(InStr(sMessageStr, msKeyWord, CompareMethod.Text) + msKeyWord.Length).Trim
            sTemp = sTemp.Substring(0, sTemp.IndexOf("!!"))
            sLines = sTemp.Split(New Char() {","c, ChrW(13)})
        Catch ex As Exception
        End Try

        Try

            Dim iIndex As Int32
            For iIndex = 0 To sLines.Length - 1

                Try
                    Dim sLine, sParts() As String
                    ' Splitting on carriage returns leaves the line feed of each CRLF at the start
                    ' of the next item, so it is removed here.
                    sLine = sLines(iIndex).Replace(vbLf, "").Trim
                    If sLine <> String.Empty Then
                        sParts = sLine.Split(" "c)
                        ' Defaults for each item: quantity 1, no unit, active, normal priority.
                        Dim sDescTemp As String = String.Empty, dQty As Decimal = Decimal.One, sUnit As String = String.Empty
                        Dim bActive As Boolean = True, iKeyValue As Int32, iPriority As Int16 = Priority.Normal

                        Dim iCount As Int32 = 0
                        For i As Int32 = 0 To sParts.Length - 1
                            If sParts(i).Trim <> String.Empty Then
                                Select Case iCount
                                    Case 0
                                        sDescTemp = sParts(i)
                                    Case 1
                                        If IsNumeric(sParts(i)) Then
                                            dQty = CType(sParts(i), Decimal)
                                        ElseIf sParts(i).Trim = "!" Then
                                            iPriority = Priority.High
                                        Else
                                            sDescTemp &= " " & sParts(i)
                                            ' Stepping the counter back keeps the next word in the
                                            ' quantity slot, so multi-word descriptions build up
                                            ' until a number or "!" appears.
                                            iCount -= 1
                                        End If
                                    Case 2
                                        If sParts(i).Trim = "!" Then
                                            iPriority = Priority.High
                                        Else
                                            sUnit = sParts(i)
                                        End If
                                    Case 3
                                        If sParts(i).Trim = "!" Then
                                            iPriority = Priority.High
                                        End If
                                End Select

                                iCount += 1
                            End If

                        Next

                        Try

                            ' Added without saving; an error on one item is skipped and the rest
                            ' still go in.
                            iKeyValue = appData.Add(sDescTemp, dQty, sUnit, bActive, iPriority, sNotes, False)

                            AddListItem(iKeyValue, sDescTemp, dQty, sUnit, sNotes, bActive, iPriority, miEmailIcon)
                        Catch ex As Exception
                        End Try

                        Application.DoEvents()

                    End If

                Catch ex As Exception
                    ' An unexpected error inside an item ends the loop, but items already added
                    ' are kept and saved below.
                    Exit For
                End Try
                Application.DoEvents()

            Next

            EnableMenus()
            DisplayLabel(-1)
            ' One save for the whole message after all items are in memory and in the list.
            appData.SaveFile()

            System.Windows.Forms.Cursor.Current = Cursors.Default
        Catch ex As Exception
        End Try

    End Sub

    Private Sub MnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuHelp.Click
        ExecuteApp(AppPath & "\help\help.html")
    End Sub

    ''' <summary>
    ''' Opens Options with the current settings and the current SMS state. On OK the sort, filter
    ''' and font are applied with one rebuild. The SMS interceptor is only rebuilt, or turned off,
    ''' when the enable box, the delete box or the keyword changed.
    ''' </summary>
    Private Sub mnuOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
        Dim myForm As New Options(Me)

        myForm.SortField = msSortField
        myForm.SortType = miSortType
        myForm.ShowType = miShowType
        myForm.FontSize = miFontSize

        Dim bEnabled As Boolean = False
        Dim bActive As Boolean = False

        If msKeyWord <> String.Empty Then
            myForm.ChkEnable.Checked = True
            bEnabled = True
            myForm.TxtKeyWord.Text = msKeyWord
            If miMsgAction = InterceptionAction.NotifyAndDelete Then
                myForm.ChkDeleteMsg.Checked = True
            Else
                myForm.ChkDeleteMsg.Checked = False
            End If
            ' The starting delete state is kept so a change to that box alone is enough to rebuild
            ' the interceptor.
            bActive = myForm.ChkDeleteMsg.Checked

        Else
            myForm.ChkEnable.Checked = False
            myForm.ChkDeleteMsg.Checked = False
        End If

        Dim result As DialogResult

        result = myForm.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then

            msSortField = myForm.SortField
            ' The fields are set directly, not through SetSorting and SetShowType, so the list is
            ' rebuilt only once below.
            miSortType = myForm.SortType
            miShowType = myForm.ShowType
            miFontSize = myForm.FontSize

            PopulateListView(False)
            SetFont(miFontSize)

            If (bEnabled <> myForm.ChkEnable.Checked) Or _
            (bActive <> myForm.ChkDeleteMsg.Checked) Or _
            (msKeyWord <> myForm.TxtKeyWord.Text.Trim) _
             Then

                If myForm.ChkEnable.Checked Then
                    msKeyWord = myForm.TxtKeyWord.Text.Trim

                    Try
                        ' The old interceptor is disposed before a new one is made, so only one
                        ' handler stays attached.
                        If Not IsNothing(mInterceptor) Then mInterceptor.Dispose()
                        mInterceptor = New MessageInterceptor()

                        If myForm.ChkDeleteMsg.Checked Then
                            mInterceptor.InterceptionAction = InterceptionAction.NotifyAndDelete
                        Else
                            mInterceptor.InterceptionAction = InterceptionAction.Notify
                        End If

                        mInterceptor.MessageCondition = New MessageCondition()

                        mInterceptor.MessageCondition.CaseSensitive = False
                        ' The rule matches any message whose body contains the keyword, ignoring
                        ' case; NotifyAndDelete also removes the message after it is handled.
                        mInterceptor.MessageCondition.ComparisonType = MessagePropertyComparisonType.Contains
                        mInterceptor.MessageCondition.ComparisonValue = myForm.TxtKeyWord.Text
                        mInterceptor.MessageCondition.Property = MessageProperty.Body

                        ' Registering under mRuleName lets Load find this rule again on the next
                        ' start.
                        mInterceptor.EnableApplicationLauncher(mRuleName)

                        AddHandler mInterceptor.MessageReceived, AddressOf Me.mInterceptor_MessageReceived
                        msKeyWord = mInterceptor.MessageCondition.ComparisonValue
                        miMsgAction = mInterceptor.InterceptionAction
                    Catch ex As Microsoft.WindowsMobile.PocketOutlook.PocketOutlookException
                        MessageBox.Show(ex.Message)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                Else
                    Try
                        If Not IsNothing(mInterceptor) Then
                            mInterceptor.DisableApplicationLauncher()
                            mInterceptor.Dispose()
                        End If
                        ' Clearing the keyword is what marks SMS capture as off for Options and
                        ' for this form.
                        msKeyWord = String.Empty
                    Catch ex As Microsoft.WindowsMobile.PocketOutlook.PocketOutlookException
                        MessageBox.Show(ex.Message)
                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                    End Try
                End If
            End If
        End If

        myForm.Close()

    End Sub

    ''' <summary>
    ''' Copies every record of the current file, including those hidden by the filter, into the
    ''' favorites file. Duplicates are found by description. The first duplicate raises a single
    ''' question whose answer, kept in msgResult, applies to every later duplicate: No skips them
    ''' while other records are still added. Records are added without saving, and the favorites
    ''' file is saved once at the end.
    ''' </summary>
    Private Sub MnuAddAllToFavorites_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAddAllToFavorites.Click

        Dim appFavorites As New ApplicationData(gsMasterDataFile)
        Dim bDupResult As Boolean
        Dim drCurrent As DataRow
        Dim msgResult As DialogResult

        For Each drCurrent In appData.DataSet.Tables(TableName).Rows

            bDupResult = IsDuplicate(appFavorites.DataSet, drCurrent)

            If msgResult = Windows.Forms.DialogResult.None And bDupResult Then
                msgResult = MessageBox.Show("One or more entries already exist in the Favorites! Do you want to add duplicates?", AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            End If

            If Not bDupResult Or (msgResult = Windows.Forms.DialogResult.Yes) Then
                ' A failed add stops the copy at once, and the favorites added so far are not
                ' saved because SaveFile below is never reached.
                If appFavorites.Add(drCurrent, False) < 0 Then
                    MessageBox.Show("Error adding records to Favorites!", "Save", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)

                    Exit Sub
                End If
            End If
        Next

        appFavorites.SaveFile()
        MessageBox.Show("All items added to Favorites!", AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    ''' <summary>
    ''' Copies the current data file over the favorites file, asking first when favorites already
    ''' exist; answering No leaves both files unchanged.
    ''' </summary>
    Private Sub SaveAsFavorites()
        Try
            If File.Exists(gsMasterDataFile) Then
                If MessageBox.Show("Favorites List exist already! Do you want to overwrite?", AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            File.Copy(msCurrentDataFile, gsMasterDataFile, True)
            MessageBox.Show("Favorites saved sucessfully!", AppName)
            MnuLoadMaster.Enabled = True

        Catch ex As Exception
            MessageBox.Show("Error in saving Favorites! " & ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' The current path is remembered before switching, so Closing can store it instead of the
    ''' favorites path.
    ''' </summary>
    Private Sub MnuLoadMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuLoadMaster.Click
        Try
            msLastOpenedDataFile = msCurrentDataFile
            msCurrentDataFile = gsMasterDataFile
            PopulateListView(True)
            SetFormCaption()
        Catch ex As Exception
            MessageBox.Show("Error opening file!" & ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Adds the focused record to favorites. The record is looked up by its id in sub-item 6, a
    ''' duplicate description asks for confirmation, and the favorites file is saved at once by
    ''' passing True.
    ''' </summary>
    Private Sub MnuAddSelectedToFavorites_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAddSelectedToFavorites.Click
        Dim drCurrent As DataRow
        Dim appFavorites As New ApplicationData(gsMasterDataFile)
        Dim bDupResult As Boolean
        Dim iID As Int32

        If IsNothing(lvwItems.FocusedItem) Then Exit Sub
        iID = CType(lvwItems.FocusedItem.SubItems(6).Text, Int32)
        drCurrent = appData.GetRow(iID)
        bDupResult = IsDuplicate(appFavorites.DataSet, drCurrent)

        If bDupResult Then
            If MessageBox.Show("'" & drCurrent("description") & "' already exist in Favorites! Do you want to add again?", AppName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        If appFavorites.Add(drCurrent, True) < 0 Then
            MessageBox.Show("Error adding record to Favorites!", AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        Else
            MessageBox.Show("Selected item was added to Favorites!", AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If

    End Sub

    ''' <summary>
    ''' Returns True when any row in the given data set has exactly the same description. Single
    ''' quotes are doubled so the text is a valid Select literal: baker's yeast becomes 'baker''s
    ''' yeast'. DataTable string comparison ignores case by default, so Milk and milk count as
    ''' duplicates.
    ''' </summary>
    Private Function IsDuplicate(ByVal ds As DataSet, ByVal dr As DataRow) As Boolean

        Dim drArray() As DataRow = ds.Tables(TableName).Select("description = '" & dr("description").ToString().Replace("'", "''") & "'")

        If drArray.Length > 0 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Deletes every completed record in the file, not only the rows shown, straight from the
    ''' DataSet. AcceptChanges removes the deleted rows before the save, and then the list is
    ''' updated for the current view.
    ''' </summary>
    Private Sub mnuDeleteCompleted_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteCompleted.Click
        Dim objResult As Microsoft.VisualBasic.MsgBoxResult

        objResult = MsgBox("ALL completed entries will be deleted! Are you sure?", _
        Microsoft.VisualBasic.MsgBoxStyle.YesNo + _
        Microsoft.VisualBasic.MsgBoxStyle.Question + _
        Microsoft.VisualBasic.MsgBoxStyle.DefaultButton2, "Confirm")

        If objResult = Microsoft.VisualBasic.MsgBoxResult.Yes Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Try
                Dim dr As DataRow
                For Each dr In appData.DataSet.Tables(TableName).Select("active = false")
                    dr.Delete()
                Next

                appData.DataSet.AcceptChanges()

                appData.SaveFile()

                ' In the active-only view no completed rows are shown, so the list is left as is;
                ' the completed view becomes empty; the all view is rebuilt.
                If miShowType <> ShowType.Active Then
                    If miShowType = ShowType.Completed Then
                        lvwItems.Items.Clear()
                    Else
                        PopulateListView(False)
                    End If
                End If

                DisplayLabel(-1)
                EnableMenus()

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End If
    End Sub

    Private Sub mnuAddNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddNew.Click
        AddItem("Add")
    End Sub

    ''' <summary>
    ''' Lets the user tick favorites in ListForm and adds each ticked one to the current list as
    ''' active. In ListForm, sub-item 1 is quantity, 2 unit, 3 notes and 4 priority, and the
    ''' priority also serves as the row's icon index. Records are added without saving and the file
    ''' is saved once at the end.
    ''' </summary>
    Private Sub mnuAddFromFavorites_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddFromFavorites.Click
        Dim msgResult As DialogResult

        If Not File.Exists(gsMasterDataFile) Then
            MessageBox.Show("Your Favorites is empty! Please add some entries to 'Favorites' first!", AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If
        Dim myForm As New ListForm(Me)

        msgResult = myForm.ShowDialog

        If msgResult = Windows.Forms.DialogResult.OK Then
            Dim iKeyValue As Int32 = 0

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            Try

                ' When the favorites list is empty nothing is added and the file is not saved.
                If myForm.lvwList.Items.Count > 0 Then
                    For Each lvwItem As ListViewItem In myForm.lvwList.Items
                        If lvwItem.Checked Then

                            iKeyValue = appData.Add(lvwItem.Text, CType(lvwItem.SubItems(1).Text, Decimal), lvwItem.SubItems(2).Text, True, CType(lvwItem.SubItems(4).Text, Int16), lvwItem.SubItems(3).Text, False)

                            'add item to list
                            AddListItem(iKeyValue, lvwItem.Text, CType(lvwItem.SubItems(1).Text, Decimal), lvwItem.SubItems(2).Text, lvwItem.SubItems(3).Text, True, CType(lvwItem.SubItems(4).Text, Int16), CType(lvwItem.SubItems(4).Text, Int32))

                        End If
                    Next

                    appData.SaveFile()

                    DisplayLabel(-1)
                    EnableMenus()
                    lvwItems.Focus()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End Try
            System.Windows.Forms.Cursor.Current = Cursors.Default

        End If

        myForm.Close()
    End Sub

    Private Sub mnuAddDuplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAddDuplicate.Click
        AddItem("Duplicate")
    End Sub

    Private Sub mnuCompleteAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCompleteAll.Click
        ModifyAllActiveFields("complete")
    End Sub

    Private Sub mnuActivateAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuActivateAll.Click
        ModifyAllActiveFields("activate")
    End Sub

    ''' <summary>
    ''' Any operation other than "complete" activates all records. The flags are changed in memory,
    ''' saved once, and then the list is rebuilt so filter and icons reflect the new states.
    ''' </summary>
    Private Sub ModifyAllActiveFields(ByVal sOperation As String)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Try
            If sOperation = "complete" Then
                appData.ActivateAll(False, False)
            Else
                appData.ActivateAll(True, False)
            End If

            appData.SaveFile()

            PopulateListView(False)

        Catch ex As Exception
            MessageBox.Show(ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try

        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub
End Class
