<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TxtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents TxtQty As System.Windows.Forms.TextBox
    Friend WithEvents MnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents CboPriority As System.Windows.Forms.ComboBox
    Friend WithEvents TxtUnit As System.Windows.Forms.TextBox
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents TxtNotes As System.Windows.Forms.TextBox
    Friend WithEvents CboDesc As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents ChkActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.MnuCancel = New System.Windows.Forms.MenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtDesc = New System.Windows.Forms.TextBox()
        Me.TxtQty = New System.Windows.Forms.TextBox()
        Me.CboPriority = New System.Windows.Forms.ComboBox()
        Me.TxtUnit = New System.Windows.Forms.TextBox()
        Me.TxtNotes = New System.Windows.Forms.TextBox()
        Me.CboDesc = New System.Windows.Forms.ComboBox()
        Me.CboUnit = New System.Windows.Forms.ComboBox()
        Me.ChkActive = New System.Windows.Forms.CheckBox()
        Me.MainMenu1.MenuItems.Add(Me.mnuSave)
        Me.MainMenu1.MenuItems.Add(Me.MnuCancel)
        Me.mnuSave.Text = "Save"
        Me.MnuCancel.Text = "Cancel"
        Me.Label1.Location = New System.Drawing.Point(0, 38)
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.Text = "Qty:"
        Me.Label2.Location = New System.Drawing.Point(0, 145)
        Me.Label2.Size = New System.Drawing.Size(56, 24)
        Me.Label2.Text = "Notes:"
        Me.Label3.Location = New System.Drawing.Point(0, 3)
        Me.Label3.Size = New System.Drawing.Size(56, 24)
        Me.Label3.Text = "Desc:"
        Me.Label4.Location = New System.Drawing.Point(0, 74)
        Me.Label4.Size = New System.Drawing.Size(56, 24)
        Me.Label4.Text = "Unit:"
        Me.Label5.Location = New System.Drawing.Point(0, 110)
        Me.Label5.Size = New System.Drawing.Size(68, 24)
        Me.Label5.Text = "Priority:"
        Me.TxtDesc.Location = New System.Drawing.Point(74, 3)
        Me.TxtDesc.Size = New System.Drawing.Size(129, 32)
        Me.TxtQty.Location = New System.Drawing.Point(74, 38)
        Me.TxtQty.Size = New System.Drawing.Size(129, 32)
        Me.CboPriority.Items.Add("Low")
        Me.CboPriority.Items.Add("Normal")
        Me.CboPriority.Items.Add("High")
        Me.CboPriority.Location = New System.Drawing.Point(74, 110)
        Me.CboPriority.Size = New System.Drawing.Size(163, 29)
        Me.TxtUnit.Location = New System.Drawing.Point(74, 74)
        Me.TxtUnit.Size = New System.Drawing.Size(129, 32)
        Me.TxtNotes.Location = New System.Drawing.Point(74, 145)
        Me.TxtNotes.Multiline = True
        Me.TxtNotes.Size = New System.Drawing.Size(164, 24)
        Me.CboDesc.Location = New System.Drawing.Point(209, 3)
        Me.CboDesc.Size = New System.Drawing.Size(28, 29)
        Me.CboUnit.Location = New System.Drawing.Point(209, 74)
        Me.CboUnit.Size = New System.Drawing.Size(28, 29)
        Me.ChkActive.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Bold)
        Me.ChkActive.Location = New System.Drawing.Point(3, 175)
        Me.ChkActive.Size = New System.Drawing.Size(109, 26)
        Me.ChkActive.Text = "Active"
        Me.ChkActive.Visible = False
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtDesc)
        Me.Controls.Add(Me.CboDesc)
        Me.Controls.Add(Me.TxtQty)
        Me.Controls.Add(Me.TxtUnit)
        Me.Controls.Add(Me.CboUnit)
        Me.Controls.Add(Me.CboPriority)
        Me.Controls.Add(Me.TxtNotes)
        Me.Controls.Add(Me.ChkActive)
        Me.Menu = Me.MainMenu1
        Me.Text = "Edit"

    End Sub

End Class
