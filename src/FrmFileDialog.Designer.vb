Partial Class FrmFileDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtName As System.Windows.Forms.TextBox
    Friend WithEvents LstFiles As System.Windows.Forms.ListBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtName = New System.Windows.Forms.TextBox
        Me.LstFiles = New System.Windows.Forms.ListBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuDone)
        Me.MainMenu1.MenuItems.Add(Me.mnuCancel)
        '
        'mnuDone
        '
        Me.mnuDone.Text = "Open"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 3)
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.Text = "Name:"
        '
        'TxtName
        '
        Me.TxtName.Location = New System.Drawing.Point(60, 3)
        Me.TxtName.Size = New System.Drawing.Size(177, 32)
        '
        'LstFiles
        '
        Me.LstFiles.Location = New System.Drawing.Point(2, 38)
        Me.LstFiles.Size = New System.Drawing.Size(235, 225)
        '
        'FrmFileDialog
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.LstFiles)
        Me.Menu = Me.MainMenu1
        Me.Text = "File"

    End Sub

End Class
