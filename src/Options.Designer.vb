Partial Class Options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents CboSortType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CboFont As System.Windows.Forms.ComboBox
    Friend WithEvents CboShow As System.Windows.Forms.ComboBox
    Friend WithEvents CboSort As System.Windows.Forms.ComboBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents ChkEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtKeyWord As System.Windows.Forms.TextBox
    Friend WithEvents ChkDeleteMsg As System.Windows.Forms.CheckBox
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents VScrollBar2 As System.Windows.Forms.VScrollBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.CboSort = New System.Windows.Forms.ComboBox
        Me.CboShow = New System.Windows.Forms.ComboBox
        Me.CboFont = New System.Windows.Forms.ComboBox
        Me.CboSortType = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.PanelMain = New System.Windows.Forms.Panel
        Me.ChkEnable = New System.Windows.Forms.CheckBox
        Me.TxtKeyWord = New System.Windows.Forms.TextBox
        Me.ChkDeleteMsg = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.VScrollBar2 = New System.Windows.Forms.VScrollBar
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuDone)
        Me.MainMenu1.MenuItems.Add(Me.mnuMenu)
        '
        'mnuDone
        '
        Me.mnuDone.Text = "Done"
        '
        'mnuMenu
        '
        Me.mnuMenu.MenuItems.Add(Me.mnuCancel)
        Me.mnuMenu.MenuItems.Add(Me.mnuHelp)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'mnuHelp
        '
        Me.mnuHelp.Text = "Help"
        '
        'CboSort
        '
        Me.CboSort.Items.Add("Description")
        Me.CboSort.Items.Add("Priority")
        Me.CboSort.Location = New System.Drawing.Point(77, 73)
        Me.CboSort.Size = New System.Drawing.Size(146, 29)
        '
        'CboShow
        '
        Me.CboShow.Items.Add("All")
        Me.CboShow.Items.Add("Active Only")
        Me.CboShow.Items.Add("Completed")
        Me.CboShow.Location = New System.Drawing.Point(77, 38)
        Me.CboShow.Size = New System.Drawing.Size(147, 29)
        '
        'CboFont
        '
        Me.CboFont.Items.Add("Small")
        Me.CboFont.Items.Add("Medium")
        Me.CboFont.Items.Add("Large")
        Me.CboFont.Location = New System.Drawing.Point(77, 3)
        Me.CboFont.Size = New System.Drawing.Size(147, 29)
        '
        'CboSortType
        '
        Me.CboSortType.Items.Add("Ascending")
        Me.CboSortType.Items.Add("Descending")
        Me.CboSortType.Location = New System.Drawing.Point(77, 108)
        Me.CboSortType.Size = New System.Drawing.Size(146, 29)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 108)
        Me.Label1.Size = New System.Drawing.Size(68, 24)
        Me.Label1.Text = "Type:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Panel1.Location = New System.Drawing.Point(2, 140)
        Me.Panel1.Size = New System.Drawing.Size(225, 1)
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 3)
        Me.Label2.Size = New System.Drawing.Size(56, 24)
        Me.Label2.Text = "Font:"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 38)
        Me.Label6.Size = New System.Drawing.Size(56, 24)
        Me.Label6.Text = "Show:"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(3, 73)
        Me.Label7.Size = New System.Drawing.Size(68, 24)
        Me.Label7.Text = "Sort by:"
        '
        'PanelMain
        '
        Me.PanelMain.Controls.Add(Me.Label4)
        Me.PanelMain.Controls.Add(Me.Label3)
        Me.PanelMain.Controls.Add(Me.CboFont)
        Me.PanelMain.Controls.Add(Me.CboShow)
        Me.PanelMain.Controls.Add(Me.CboSort)
        Me.PanelMain.Controls.Add(Me.CboSortType)
        Me.PanelMain.Controls.Add(Me.ChkEnable)
        Me.PanelMain.Controls.Add(Me.TxtKeyWord)
        Me.PanelMain.Controls.Add(Me.ChkDeleteMsg)
        Me.PanelMain.Controls.Add(Me.Label7)
        Me.PanelMain.Controls.Add(Me.Label6)
        Me.PanelMain.Controls.Add(Me.Label1)
        Me.PanelMain.Controls.Add(Me.Label2)
        Me.PanelMain.Controls.Add(Me.Panel1)
        Me.PanelMain.Location = New System.Drawing.Point(0, 0)
        Me.PanelMain.Size = New System.Drawing.Size(234, 266)
        '
        'ChkEnable
        '
        Me.ChkEnable.Location = New System.Drawing.Point(3, 146)
        Me.ChkEnable.Size = New System.Drawing.Size(224, 23)
        Me.ChkEnable.Text = "Add from SMS messages"
        '
        'TxtKeyWord
        '
        Me.TxtKeyWord.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Bold)
        Me.TxtKeyWord.Location = New System.Drawing.Point(141, 172)
        Me.TxtKeyWord.Size = New System.Drawing.Size(83, 32)
        Me.TxtKeyWord.Text = "shop4"
        Me.TxtKeyWord.WordWrap = False
        '
        'ChkDeleteMsg
        '
        Me.ChkDeleteMsg.Location = New System.Drawing.Point(3, 204)
        Me.ChkDeleteMsg.Size = New System.Drawing.Size(226, 22)
        Me.ChkDeleteMsg.Text = "Delete SMS after processing"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(3, 174)
        Me.Label3.Size = New System.Drawing.Size(130, 28)
        Me.Label3.Text = "Having Keyword:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Info
        Me.Label4.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 229)
        Me.Label4.Size = New System.Drawing.Size(226, 22)
        Me.Label4.Text = "(Select Menu/Help to know more on this)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'VScrollBar2
        '
        Me.VScrollBar2.Location = New System.Drawing.Point(235, 0)
        Me.VScrollBar2.Size = New System.Drawing.Size(8, 262)
        '
        'Options
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.VScrollBar2)
        Me.Menu = Me.MainMenu1
        Me.Text = "Options"

    End Sub
End Class
