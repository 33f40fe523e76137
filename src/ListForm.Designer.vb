<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ListForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents lvwList As System.Windows.Forms.ListView
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents colUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNotes As System.Windows.Forms.ColumnHeader
    Friend WithEvents colActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPriority As System.Windows.Forms.ColumnHeader
    Friend WithEvents colId As System.Windows.Forms.ColumnHeader
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnselectAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.mnuMenu = New System.Windows.Forms.MenuItem
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem
        Me.mnuUnselectAll = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.lvwList = New System.Windows.Forms.ListView
        Me.colDesc = New System.Windows.Forms.ColumnHeader
        Me.colQty = New System.Windows.Forms.ColumnHeader
        Me.colUnit = New System.Windows.Forms.ColumnHeader
        Me.colNotes = New System.Windows.Forms.ColumnHeader
        Me.colPriority = New System.Windows.Forms.ColumnHeader
        Me.colActive = New System.Windows.Forms.ColumnHeader
        Me.colId = New System.Windows.Forms.ColumnHeader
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
        Me.mnuMenu.MenuItems.Add(Me.mnuSelectAll)
        Me.mnuMenu.MenuItems.Add(Me.mnuUnselectAll)
        Me.mnuMenu.MenuItems.Add(Me.MenuItem1)
        Me.mnuMenu.MenuItems.Add(Me.mnuDelete)
        Me.mnuMenu.MenuItems.Add(Me.MenuItem2)
        Me.mnuMenu.MenuItems.Add(Me.mnuCancel)
        Me.mnuMenu.Text = "Menu"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Text = "Select All"
        '
        'mnuUnselectAll
        '
        Me.mnuUnselectAll.Text = "Unselect All"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mnuDelete
        '
        Me.mnuDelete.Text = "Delete"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'lvwList
        '
        Me.lvwList.CheckBoxes = True
        Me.lvwList.Columns.Add(Me.colDesc)
        Me.lvwList.Columns.Add(Me.colQty)
        Me.lvwList.Columns.Add(Me.colUnit)
        Me.lvwList.Columns.Add(Me.colNotes)
        Me.lvwList.Columns.Add(Me.colPriority)
        Me.lvwList.Columns.Add(Me.colActive)
        Me.lvwList.Columns.Add(Me.colId)
        Me.lvwList.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.lvwList.FullRowSelect = True
        Me.lvwList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwList.Location = New System.Drawing.Point(0, 0)
        Me.lvwList.Size = New System.Drawing.Size(239, 263)
        Me.lvwList.View = System.Windows.Forms.View.Details
        '
        'colDesc
        '
        Me.colDesc.Text = "Description"
        Me.colDesc.Width = 125
        '
        'colQty
        '
        Me.colQty.Text = "Qty"
        Me.colQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colQty.Width = 70
        '
        'colUnit
        '
        Me.colUnit.Text = "Unit"
        Me.colUnit.Width = 40
        '
        'colNotes
        '
        Me.colNotes.Text = "ColumnHeader"
        Me.colNotes.Width = 0
        '
        'colPriority
        '
        Me.colPriority.Text = "Priority"
        Me.colPriority.Width = 0
        '
        'colActive
        '
        Me.colActive.Text = "Active"
        Me.colActive.Width = 0
        '
        'colId
        '
        Me.colId.Text = "Id"
        Me.colId.Width = 0
        '
        'ListForm
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.lvwList)
        Me.Menu = Me.MainMenu1
        Me.Text = "Add from Favorites"

    End Sub
End Class
