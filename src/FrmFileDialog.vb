''' <summary>
''' Asks for a file name in the phone's data folder, where the default list lives. The files of
''' the given type are listed; choosing one puts its name in the name box.
''' </summary>
Public Class FrmFileDialog

    ''' <summary>
    ''' The one folder both listed and written to, so a chosen name always resolves here.
    ''' </summary>
    Private Const DATA_FOLDER As String = "\Application Data"
    Private ParentForm As Form
    Friend DialogType As Common.DialogType = Common.DialogType.Open
    Friend FileType As Common.FileType = Common.FileType.Xml
    Friend FilePath As String = String.Empty

    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()
        InitializeComponent()
        Me.ParentForm = ParentForm
    End Sub

    Private Sub FrmFileDialog_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ParentForm.Show()
    End Sub

    Private Sub FrmFileDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The parent stays hidden while this dialog is up; the Closing handler shows it again,
        ' whichever soft key closed it.
        ParentForm.Hide()
        TxtName.Width = Screen.PrimaryScreen.WorkingArea.Width - TxtName.Left - 3
        LstFiles.Width = Screen.PrimaryScreen.WorkingArea.Width - 5
        LstFiles.Height = Screen.PrimaryScreen.WorkingArea.Height - LstFiles.Top - 3
        mnuDone.Text = GetDialogType(DialogType)

        Try
            ' A missing or unreadable folder is swallowed, leaving the list empty so a name can
            ' still be typed.
            For Each sFile As String In Directory.GetFiles(DATA_FOLDER, "*." & LCase(GetFileType(FileType)))
                ' Names are shown without extension because mnuDone_Click appends it again.
                LstFiles.Items.Add(Path.GetFileNameWithoutExtension(sFile))
            Next
        Catch ex As Exception
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub LstFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstFiles.SelectedIndexChanged
        ' Clearing the selection gives index -1; skipping it keeps whatever name was typed.
        If LstFiles.SelectedIndex >= 0 Then TxtName.Text = LstFiles.Text
    End Sub

    Private Sub mnuDone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDone.Click
        ' Whitespace-only names count as empty.
        If TxtName.Text.Trim = "" Then
            MessageBox.Show("Enter a name!", "Enter Name", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            TxtName.Focus()
            Exit Sub
        End If
        ' A typed " Weekly " becomes "\Application Data\Weekly." plus the lowercased type
        ' extension.
        FilePath = DATA_FOLDER & "\" & TxtName.Text.Trim & "." & LCase(GetFileType(FileType))
        ' The callers check for Yes, not OK.
        DialogResult = DialogResult.Yes
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        ' FilePath keeps its earlier value, empty unless a name was accepted before.
        DialogResult = DialogResult.Cancel
    End Sub

End Class
