Partial Class ViewForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TxtNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LblDesc As System.Windows.Forms.Label
    Friend WithEvents LblQty As System.Windows.Forms.Label
    Friend WithEvents LblUnit As System.Windows.Forms.Label
    Friend WithEvents LblPriority As System.Windows.Forms.Label
    Friend WithEvents ChkActive As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.TxtNotes = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.LblDesc = New System.Windows.Forms.Label
        Me.LblQty = New System.Windows.Forms.Label
        Me.LblUnit = New System.Windows.Forms.Label
        Me.LblPriority = New System.Windows.Forms.Label
        Me.ChkActive = New System.Windows.Forms.CheckBox
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuEdit)
        Me.MainMenu1.MenuItems.Add(Me.mnuDone)
        '
        'mnuEdit
        '
        Me.mnuEdit.Text = "Edit"
        '
        'mnuDone
        '
        Me.mnuDone.Text = "Done"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(2, 107)
        Me.Label5.Size = New System.Drawing.Size(69, 24)
        Me.Label5.Text = "Priority:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(2, 73)
        Me.Label4.Size = New System.Drawing.Size(56, 24)
        Me.Label4.Text = "Unit:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 3)
        Me.Label3.Size = New System.Drawing.Size(56, 24)
        Me.Label3.Text = "Desc:"
        '
        'TxtNotes
        '
        Me.TxtNotes.AcceptsReturn = True
        Me.TxtNotes.AcceptsTab = True
        Me.TxtNotes.Location = New System.Drawing.Point(77, 145)
        Me.TxtNotes.Multiline = True
        Me.TxtNotes.ReadOnly = True
        Me.TxtNotes.Size = New System.Drawing.Size(162, 24)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 38)
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.Text = "Qty:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 145)
        Me.Label2.Size = New System.Drawing.Size(56, 24)
        Me.Label2.Text = "Notes:"
        '
        'LblDesc
        '
        Me.LblDesc.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblDesc.Location = New System.Drawing.Point(77, 3)
        Me.LblDesc.Size = New System.Drawing.Size(159, 24)
        '
        'LblQty
        '
        Me.LblQty.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblQty.Location = New System.Drawing.Point(77, 38)
        Me.LblQty.Size = New System.Drawing.Size(159, 24)
        '
        'LblUnit
        '
        Me.LblUnit.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblUnit.Location = New System.Drawing.Point(77, 73)
        Me.LblUnit.Size = New System.Drawing.Size(159, 24)
        '
        'LblPriority
        '
        Me.LblPriority.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblPriority.Location = New System.Drawing.Point(77, 107)
        Me.LblPriority.Size = New System.Drawing.Size(159, 24)
        '
        'ChkActive
        '
        Me.ChkActive.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Bold)
        Me.ChkActive.Location = New System.Drawing.Point(4, 177)
        Me.ChkActive.Size = New System.Drawing.Size(109, 26)
        Me.ChkActive.Text = "Active"
        Me.ChkActive.Visible = False
        '
        'ViewForm
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtNotes)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LblDesc)
        Me.Controls.Add(Me.LblQty)
        Me.Controls.Add(Me.LblUnit)
        Me.Controls.Add(Me.LblPriority)
        Me.Controls.Add(Me.ChkActive)
        Me.Menu = Me.MainMenu1
        Me.Text = "View"

    End Sub

End Class
