' Shows the favourites entries from the master data file in a list view, sorted by description,
' and lets the user check or uncheck every entry or delete the focused one. The form is sized to
' the primary screen's working area when given a parent form, which it hides on load and shows
' again on closing. The data is loaded once on load into appData, and deletes go through that same
' instance. Done and Cancel close the form by setting DialogResult.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Partial Public Class ListForm
    ''' <summary>
    ''' Nothing when the parameterless constructor is used, so Load and Closing reach it only
    ''' through the null-conditional operator.
    ''' </summary>
    Private ParentForm As Form
    ''' <summary>
    ''' Replaced on load by an instance opened on gsMasterDataFile; delete calls use that
    ''' replacement.
    ''' </summary>
    Private appData As New ApplicationData

    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()
        InitializeComponent()
        'Store this for later so as to be able to bring it back into focus on exit
        Me.ParentForm = ParentForm
        ' Screen properties. 
        Dim iWidth As Integer
        Dim H As Object
        Dim W As Object
        H = Screen.PrimaryScreen.WorkingArea.Height
        W = Screen.PrimaryScreen.WorkingArea.Width

        lvwList.Width = W
        lvwList.Height = H

        'Change the screen size for the listview to fit in the screen
        iWidth = lvwList.Width - 10
        ' The three shares add up to 99% of iWidth, rounded to Integer, so a 240 pixel screen
        ' gives iWidth 230 and columns of 104, 55 and 69 pixels.
        lvwList.Columns.Item(0).Width = iWidth * 45 / 100
        lvwList.Columns.Item(1).Width = iWidth * 24 / 100
        lvwList.Columns.Item(2).Width = iWidth * 30 / 100
    End Sub

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub ListForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Load and Closing both use ParentForm when the constructor was given one.
        ParentForm?.Show()
    End Sub

    Private Sub ListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sMessage As String

        'Hide the parent form
        ParentForm?.Hide()

        'Populate the listview from the data file
        Call PopulateListView(True)
        If lvwList.Items.Count = 0 Then
            sMessage = "Favorites is empty! Please add some entries to it!"
            MessageBox.Show(sMessage, Common.AppName, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Handles both mnuDone and mnuMenu; setting DialogResult closes the form when it is shown
    ''' modally.
    ''' </summary>
    Private Sub mnuDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDone.Click, mnuMenu.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub PopulateListView(ByVal bOpenDataFile As Boolean)
        'Wait cursor during start up
        Cursor.Current = Cursors.WaitCursor
        Dim oRow As DataRow
        Dim di As DataSet
        Dim drArray() As DataRow
        Dim s As String
        Dim i As Integer
        Dim li As ListViewItem

        ' False keeps the existing appData and refreshes from it; the only call here passes True.
        If bOpenDataFile = True Then
            appData = New ApplicationData(gsMasterDataFile)
        End If

        di = appData.DataSet

        ' With no tables, only the cursor is restored and the list is left as it was, not cleared.
        If di.Tables.Count = 0 Then
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        'Clear existing items first
        With lvwList
            .Items.Clear()
        End With

        'Sort the dataset before populating
        s = "description Asc "
        ' An empty filter selects every row, so this returns the whole table ordered by
        ' description.
        drArray = di.Tables(TableName).Select("", s)
        For i = 0 To drArray.Length - 1
            oRow = drArray(i)
            ' Sub-item order matters: the id ends up at SubItems(5), which mnuDelete reads.
            li = New ListViewItem(oRow.Item("description").ToString())
            li.SubItems.Add(oRow.Item("quantity").ToString())
            li.SubItems.Add(oRow.Item("unit").ToString())
            li.SubItems.Add(oRow.Item("notes").ToString())
            li.SubItems.Add(oRow.Item("priority").ToString())
            li.SubItems.Add(oRow.Item("id").ToString())

            lvwList.Items.Add(li)
        Next

        'Set back to default cursor
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Dim oItem As ListViewItem
        For Each oItem In lvwList.Items
            oItem.Checked = True
        Next
    End Sub

    Private Sub mnuUnselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnselectAll.Click
        Dim oItem As ListViewItem
        For Each oItem In lvwList.Items
            oItem.Checked = False
        Next
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub mnuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDelete.Click
        ' On an empty list nothing happens and no message appears.
        If lvwList.Items.Count > 0 Then
            If Not IsNothing(lvwList.FocusedItem) Then
                If MsgBox("The selected entry will be deleted from Favorites! Are you sure?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Confirm") = MsgBoxResult.Yes Then
                    Cursor.Current = Cursors.WaitCursor
                    Try
                        ' The focused row is removed from the view only when Delete returns True;
                        ' any exception is reported in a message box and the cursor is still reset
                        ' afterwards.
                        If appData.Delete(CInt(lvwList.FocusedItem.SubItems(5).Text), True) = True Then
                            'Remove item from the listview
                            lvwList.Items.Remove(lvwList.FocusedItem)
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
                    End Try
                    Cursor.Current = Cursors.Default
                End If
            Else
                MsgBox("Select an item to delete!", MsgBoxStyle.Exclamation)
            End If
        End If

    End Sub
End Class
