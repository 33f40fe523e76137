' An add/edit dialog for one entry with a description, quantity, unit, priority and active flag.
' On load it fills the description and unit pickers from the master data set when that has rows,
' or else from text files in AppPath, and builds a description-to-unit list. When a description
' field loses focus, that list suggests a unit. The caption the caller sets ("Add" or "Edit")
' changes the unit suggestion and the Active default. Save validates the input and returns Yes,
' and Cancel returns Cancel.
Imports System.IO

Public Class EditForm

    Private oEditModeHandler As New EditModeHandler
    Private ParentForm As Windows.Forms.Form
    Private bNonNumberEntered As Boolean = False
    ''' <summary>
    ''' Holds Item pairs of description and unit, and FindUnit searches it. It is filled once in
    ''' EditForm_Load and never cleared.
    ''' </summary>
    Private DescUnitList As New ArrayList
    ''' <summary>
    ''' Read once when the form is created. TxtQty_GotFocus compares height with width to detect a
    ''' portrait screen.
    ''' </summary>
    Private miScrHeight = Screen.PrimaryScreen.WorkingArea.Height
    Private miScrWidth = Screen.PrimaryScreen.WorkingArea.Width

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal ParentForm As Windows.Forms.Form)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.ParentForm = ParentForm
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'Add any initialization after the InitializeComponent call.
    End Sub

#End Region

    Private Sub MnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' A description is required. Quantity may be blank or numeric, and blank is saved as "1", so "
    ''' " becomes "1" while "abc" is rejected and keeps the dialog open.
    ''' </summary>
    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        If TxtDesc.Text.Trim() = "" Then
            MessageBox.Show("Enter some description!", "Enter Desc", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            TxtDesc.Focus()
            Exit Sub
        End If

        If TxtQty.Text.Trim() <> "" And Not IsNumeric(TxtQty.Text) Then
            MessageBox.Show("Enter a valid number for quantity or leave empty!", "Enter qty", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            TxtQty.Focus()
            Exit Sub
        End If
        If TxtQty.Text.Trim() = "" Then
            TxtQty.Text = "1"
        End If
        DialogResult = DialogResult.Yes
    End Sub

    Private Sub EditForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ParentForm?.Show()
    End Sub

    Private Sub EditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load hides ParentForm, when the constructor was given one, and Closing shows it again.
        ParentForm?.Hide()
        ' The designer's Low/Normal/High list follows the Priority values.
        If CboPriority.SelectedIndex = -1 Then CboPriority.SelectedIndex = Priority.Normal
        ' The caller sets the caption before showing the form, so an "Add" dialog starts with
        ' Active checked.
        If Me.Text = "Add" Then ChkActive.Checked = True

        Try
            Dim dsLst As New DataSet
            ' With no master file, dsLst stays a DataSet with zero tables, which sends loading to
            ' the text files below.
            If System.IO.File.Exists(gsMasterDataFile) Then
                Dim objAppData As New ApplicationData(gsMasterDataFile)
                dsLst = objAppData.DataSet
            End If

            ' OrElse keeps dsLst.Tables(TableName) from being read when the set has no tables.
            If dsLst.Tables.Count = 0 OrElse dsLst.Tables(TableName).Rows.Count = 0 Then 'read from file
                ReadFile(AppPath & "\descriptions.txt", CboDesc)
                ReadFile(AppPath & "\units.txt", CboUnit)
                ReadFile(AppPath & "\desc_unit.txt", DescUnitList)
            Else
                Dim aryrows() As System.Data.DataRow
                Dim aryrows2() As System.Data.DataRow
                Dim drow As DataRow
                Dim drow2 As DataRow

                ' An empty filter selects every row, sorted by description, so each row adds one
                ' picker entry and one Item to DescUnitList.
                aryrows = dsLst.Tables(TableName).Select("", "description Asc")
                For Each drow In aryrows
                    CboDesc.Items.Add(drow.Item("description").ToString)
                    DescUnitList.Add(New Item(drow.Item("description").ToString, drow.Item("unit").ToString))
                Next

                Dim s As String = String.Empty
                ' Rows with a blank unit are skipped, and sorting by unit puts equal units next to
                ' each other. Comparing each row with the previous unit held in s then adds each
                ' distinct unit once, so "kg", "kg", "l" gives kg, l.
                aryrows2 = dsLst.Tables(TableName).Select("unit <> ''", "unit Asc ")
                For Each drow2 In aryrows2
                    If Not drow2.Item("unit") = s Then
                        CboUnit.Items.Add(drow2.Item("unit").ToString)
                    End If
                    s = drow2.Item("unit")
                Next

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, AppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clears the combo and adds each line that is not blank and does not start with "#", keeping
    ''' the line untrimmed. A missing file leaves the combo empty, and read errors are ignored.
    ''' </summary>
    Private Sub ReadFile(ByVal sFilePath As String, ByVal Cbo As System.Windows.Forms.ComboBox)
        ' Starting from StreamReader.Null lets Finally call Close even when the file was never
        ' opened.
        Dim srFile As StreamReader = StreamReader.Null
        Cbo.Items.Clear()

        Try
            If System.IO.File.Exists(sFilePath) Then
                srFile = New StreamReader(sFilePath)
                Dim strItem As String
                Do
                    strItem = srFile.ReadLine
                    If Not strItem Is Nothing AndAlso (strItem.Trim <> String.Empty And Not strItem.StartsWith("#")) Then Cbo.Items.Add(strItem)
                Loop Until strItem Is Nothing

            End If
        Catch ex As Exception
        Finally
            srFile.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Each line "name|unit" becomes an Item, so "Milk|l" gives Item("Milk", "l"). A line without
    ''' "|" throws at arrItem(1), and the inner Catch skips just that line. The list is not cleared
    ''' first.
    ''' </summary>
    Private Sub ReadFile(ByVal sFilePath As String, ByVal aList As ArrayList)
        Dim srFile As StreamReader = StreamReader.Null
        Dim strItem As String
        Dim arrItem() As String

        Try
            If System.IO.File.Exists(sFilePath) Then
                srFile = New StreamReader(sFilePath)
                Do
                    strItem = srFile.ReadLine
                    If Not strItem Is Nothing AndAlso (strItem.Trim <> String.Empty And Not strItem.StartsWith("#")) Then
                        Try
                            arrItem = strItem.Split("|"c)
                            aList.Add(New Item(arrItem(0), arrItem(1)))
                        Catch ex As Exception
                        End Try
                    End If
                Loop Until strItem Is Nothing

            End If
        Catch ex As Exception
        Finally
            srFile.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the unit of the first entry whose name matches case-insensitively, so "milk" finds
    ''' "Milk". Returns an empty string when nothing matches.
    ''' </summary>
    Private Function FindUnit(ByVal sDesc As String) As String
        Dim sUnit As String = String.Empty
        Try
            Dim ListItem As Item
            For Each ListItem In DescUnitList
                If StrComp(ListItem.ItemName, sDesc, CompareMethod.Text) = 0 Then
                    sUnit = ListItem.ItemValue
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try
        Return sUnit

    End Function

    Private Sub CboUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboUnit.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is chosen. That case is ignored so TxtUnit is not
        ' overwritten with typed combo text.
        If CboUnit.SelectedIndex >= 0 Then
            TxtUnit.Text = CboUnit.Text
        End If
    End Sub

    Private Sub CboDesc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDesc.LostFocus
        Try
            ' And binds tighter than Or, so this reads (Edit with an empty unit) or Add. An Edit
            ' form keeps a unit the user already has, while Add always replaces it.
            If CboDesc.Text.Trim <> String.Empty AndAlso (Me.Text = "Edit" And TxtUnit.Text.Trim = String.Empty Or (Me.Text = "Add")) Then
                TxtUnit.Text = FindUnit(CboDesc.Text)
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CboDesc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDesc.SelectedIndexChanged
        If CboDesc.SelectedIndex >= 0 Then
            TxtDesc.Text = CboDesc.Text
        End If
    End Sub

    Private Sub TxtQty_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtQty.GotFocus
        ' Number input mode is switched on only when the working area is taller than it is wide.
        If miScrHeight > miScrWidth Then
            oEditModeHandler.SetNumberMode()
        End If

        TxtQty.SelectAll()
    End Sub

    Private Sub TxtDesc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDesc.KeyDown
        ' Enter moves focus to the description picker, which also fires TxtDesc_LostFocus and its
        ' unit suggestion.
        If e.KeyCode = Keys.Enter Then
            CboDesc.Focus()
        End If
    End Sub

    Private Sub TxtDesc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDesc.GotFocus
        TxtDesc.SelectAll()
    End Sub

    Private Sub TxtUnit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtUnit.GotFocus
        TxtUnit.SelectAll()
    End Sub

    Private Sub TxtUnit_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtUnit.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboUnit.Focus()
        End If
    End Sub

    Private Sub TxtQty_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtQty.KeyDown
    End Sub

    Private Sub TxtQty_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtQty.KeyPress
        Select Case e.KeyChar
            ' A typed space is replaced by "." at the caret, or over the selection. Setting
            ' Handled stops the space itself from being inserted.
            Case " "
                TxtQty.SelectedText = "."
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub TxtDesc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDesc.LostFocus
        Try
            ' Same rule as CboDesc_LostFocus, but it looks up the text typed into TxtDesc.
            If TxtDesc.Text.Trim <> String.Empty AndAlso (Me.Text = "Edit" And TxtUnit.Text.Trim = String.Empty Or (Me.Text = "Add")) Then
                TxtUnit.Text = FindUnit(TxtDesc.Text)
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
