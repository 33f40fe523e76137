''' <summary>
''' Options dialog that shows display and sorting settings in combo boxes, hides the form that
''' opened it while it is open and shows that form again on close. The four Friend fields must be
''' set before Load, which turns them into combo indexes. Done turns the indexes back into field
''' values, writes them to the registry key at Common.RegSettingsPath and sets DialogResult to OK
''' only if every write succeeds. On a screen wider than it is tall, a scroll bar appears, and focus
''' handlers move PanelMain so the focused control stays in view.
''' </summary>
Public Class Options
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The form hidden on Load and shown again on Closing; it is Nothing after the parameterless
    ''' constructor, and the ?. calls then do nothing.
    ''' </summary>
    Dim ParentForm As Form

    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must follow InitializeComponent, because it uses VScrollBar2 and PanelMain, which that
        ' call creates.
        InitializeScrolling()
        'Add any initialization after the InitializeComponent() call.
        Me.ParentForm = ParentForm
    End Sub

    ''' <summary>
    ''' This overload leaves ParentForm unset and skips InitializeScrolling.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' FontSize and SortType sit one above their combo index, so a value of 2 selects index 1;
    ''' ShowType equals its index directly.
    ''' </summary>
    Friend FontSize As Common.FontSize = Common.FontSize.Medium
    Friend SortType As Common.SortType = Common.SortType.Desc
    Friend SortField As String = "Priority"
    Friend ShowType As Common.ShowType = Common.ShowType.Active

    Private Sub Options_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ParentForm?.Show()

    End Sub
    Private Sub InitializeScrolling()
        Dim ScreenHeight = Screen.PrimaryScreen.WorkingArea.Height
        Dim ScreenWidth = Screen.PrimaryScreen.WorkingArea.Width
        ' The scroll bar is used only in landscape, sized to the full working-area height at the
        ' right edge.
        If ScreenWidth > ScreenHeight Then
            VScrollBar2.Visible = True
            VScrollBar2.Left = ScreenWidth - VScrollBar2.Width
            VScrollBar2.Height = ScreenHeight
            VScrollBar2.Maximum = 15
            PanelMain.Width = VScrollBar2.Left - 2
        Else
            VScrollBar2.Visible = False
        End If
    End Sub

    Private Sub Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ParentForm?.Hide()
        Panel1.Width = Me.Width
        Me.CboFont.SelectedIndex = FontSize - 1
        Me.CboSortType.SelectedIndex = SortType - 1
        ' Any value other than "description" (any case) selects index 1, so the default "Priority"
        ' selects the second item.
        If SortField.ToLower = "description" Then
            Me.CboSort.SelectedIndex = 0
        Else
            Me.CboSort.SelectedIndex = 1
        End If
        Me.CboShow.SelectedIndex = ShowType

        ' Same enabling rule as ChkEnable_CheckStateChanged, applied here for the state the form
        ' opens with.
        If Me.ChkEnable.Checked Then
            Me.TxtKeyWord.Enabled = True
            Me.ChkDeleteMsg.Enabled = True
        Else
            Me.TxtKeyWord.Enabled = False
            Me.ChkDeleteMsg.Enabled = False
            Me.ChkDeleteMsg.Checked = False
        End If
    End Sub

    Private Sub mnuDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDone.Click
        Try
            Dim hReg As Integer = RegEdit.RegistryOpenKey(Common.RegSettingsPath)
            Me.TxtKeyWord.Text = Me.TxtKeyWord.Text.Trim
            If Me.ChkEnable.Checked Then
                If Me.TxtKeyWord.Text.Trim = String.Empty Then
                    MessageBox.Show("Please enter some keyword to uniquely identify the sms messages!", _
                     "Keyword", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    ' The key is closed on this early exit, and the values already held are not
                    ' changed.
                    RegEdit.RegistryCloseKey(hReg)
                    Exit Sub
                End If
            Else
                Me.TxtKeyWord.Text = ""
            End If
            FontSize = CType((Me.CboFont.SelectedIndex + 1), Common.FontSize)
            SortType = CType((Me.CboSortType.SelectedIndex + 1), Common.SortType)
            ' Stored as the displayed text, which Load compares with "description".
            SortField = Me.CboSort.Text
            ShowType = CType((Me.CboShow.SelectedIndex), Common.ShowType)
            Dim blret As Boolean

            ' Each write is called before And, so all four run even after one fails; any failure
            ' throws IOException, which the handler below turns into Cancel.
            blret = RegEdit.RegistrySetValue(hReg, "FontSize", FontSize)
            blret = RegEdit.RegistrySetValue(hReg, "SortType", SortType) And blret
            blret = RegEdit.RegistrySetValue(hReg, "SortField", SortField) And blret
            blret = RegEdit.RegistrySetValue(hReg, "ShowType", ShowType) And blret
            RegEdit.RegistryCloseKey(hReg)
            If Not blret Then Throw New IOException()
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception

            MessageBox.Show("Error in saving options!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Me.DialogResult = DialogResult.Cancel
        End Try
    End Sub

    ''' <summary>
    ''' mnuMenu also cancels without saving.
    ''' </summary>
    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click, _
mnuMenu.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ChkEnable_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkEnable.CheckStateChanged
        If Me.ChkEnable.Checked Then
            Me.TxtKeyWord.Enabled = True
            Me.ChkDeleteMsg.Enabled = True
        Else
            Me.TxtKeyWord.Enabled = False
            Me.ChkDeleteMsg.Enabled = False
            Me.ChkDeleteMsg.Checked = False
        End If
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Common.ExecuteApp(Common.AppPath & "\help\enablesms.html")
    End Sub
    ''' <summary>
    ''' Each focus step scrolls by 5 units and moves the panel up 32 pixels, so index 2 gives Value
    ''' 10 and Top -64; nothing happens in portrait, where the bar is hidden.
    ''' </summary>
    Private Sub AdjustScroll(ByVal iInputVal As Integer)
        If VScrollBar2.Visible Then
            VScrollBar2.Value = 5 * iInputVal
            PanelMain.Top = -32 * iInputVal
        End If
    End Sub

    Private Sub CboFont_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFont.GotFocus
        AdjustScroll(0)
    End Sub

    Private Sub TxtKeyWord_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKeyWord.GotFocus
        AdjustScroll(1)
    End Sub

    Private Sub ChkDeleteMsg_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkDeleteMsg.GotFocus
        AdjustScroll(2)
    End Sub
End Class
