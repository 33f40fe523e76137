Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lvwItems As System.Windows.Forms.ListView
    Friend WithEvents mnuMenuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MnuMenu As System.Windows.Forms.MenuItem
    Friend WithEvents mnuComplete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMenuDeleteAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colQty As System.Windows.Forms.ColumnHeader
    Friend WithEvents colPriority As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents colUnit As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExport As System.Windows.Forms.MenuItem
    Friend WithEvents LblActive As System.Windows.Forms.Label
    Friend WithEvents LblTotal As System.Windows.Forms.Label
    Friend WithEvents colId As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNotes As System.Windows.Forms.ColumnHeader
    Friend WithEvents MnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteSelected As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents mnuAdd As System.Windows.Forms.MenuItem
    Friend WithEvents colActive As System.Windows.Forms.ColumnHeader
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAddAllToFavorites As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuLoadMaster As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAddSelectedToFavorites As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteCompleted As System.Windows.Forms.MenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuAddNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddFromFavorites As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAddDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCompleteAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuActivateAll As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuComplete = New System.Windows.Forms.MenuItem()
        Me.MnuMenu = New System.Windows.Forms.MenuItem()
        Me.mnuAdd = New System.Windows.Forms.MenuItem()
        Me.mnuMenuEdit = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuMenuDelete = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteSelected = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteCompleted = New System.Windows.Forms.MenuItem()
        Me.mnuMenuDeleteAll = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MnuAddAllToFavorites = New System.Windows.Forms.MenuItem()
        Me.MnuAddSelectedToFavorites = New System.Windows.Forms.MenuItem()
        Me.MnuLoadMaster = New System.Windows.Forms.MenuItem()
        Me.mnuOptions = New System.Windows.Forms.MenuItem()
        Me.MnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuNew = New System.Windows.Forms.MenuItem()
        Me.mnuOpen = New System.Windows.Forms.MenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuImport = New System.Windows.Forms.MenuItem()
        Me.mnuExport = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuMenuExit = New System.Windows.Forms.MenuItem()
        Me.lvwItems = New System.Windows.Forms.ListView()
        Me.colDesc = New System.Windows.Forms.ColumnHeader()
        Me.colQty = New System.Windows.Forms.ColumnHeader()
        Me.colUnit = New System.Windows.Forms.ColumnHeader()
        Me.colNotes = New System.Windows.Forms.ColumnHeader()
        Me.colActive = New System.Windows.Forms.ColumnHeader()
        Me.colPriority = New System.Windows.Forms.ColumnHeader()
        Me.colId = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList()
        Me.LblActive = New System.Windows.Forms.Label()
        Me.LblTotal = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.mnuAddNew = New System.Windows.Forms.MenuItem()
        Me.mnuAddFromFavorites = New System.Windows.Forms.MenuItem()
        Me.mnuAddDuplicate = New System.Windows.Forms.MenuItem()
        Me.mnuCompleteAll = New System.Windows.Forms.MenuItem()
        Me.mnuActivateAll = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuComplete)
        Me.MainMenu1.MenuItems.Add(Me.MnuMenu)
        '
        'mnuComplete
        '
        Me.mnuComplete.Text = "Complete"
        '
        'MnuMenu
        '
        Me.MnuMenu.MenuItems.Add(Me.mnuAdd)
        Me.MnuMenu.MenuItems.Add(Me.mnuMenuEdit)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem1)
        Me.MnuMenu.MenuItems.Add(Me.mnuCompleteAll)
        Me.MnuMenu.MenuItems.Add(Me.mnuActivateAll)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem2)
        Me.MnuMenu.MenuItems.Add(Me.mnuMenuDelete)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem3)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem5)
        Me.MnuMenu.MenuItems.Add(Me.mnuOptions)
        Me.MnuMenu.MenuItems.Add(Me.MnuFile)
        Me.MnuMenu.MenuItems.Add(Me.MenuItem4)
        Me.MnuMenu.MenuItems.Add(Me.mnuMenuExit)
        Me.MnuMenu.Text = "Menu"
        '
        'mnuAdd
        '
        Me.mnuAdd.MenuItems.Add(Me.mnuAddNew)
        Me.mnuAdd.MenuItems.Add(Me.mnuAddFromFavorites)
        Me.mnuAdd.MenuItems.Add(Me.mnuAddDuplicate)
        Me.mnuAdd.Text = "Add"
        '
        'mnuMenuEdit
        '
        Me.mnuMenuEdit.Text = "Edit"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mnuMenuDelete
        '
        Me.mnuMenuDelete.MenuItems.Add(Me.mnuDeleteSelected)
        Me.mnuMenuDelete.MenuItems.Add(Me.mnuDeleteCompleted)
        Me.mnuMenuDelete.MenuItems.Add(Me.mnuMenuDeleteAll)
        Me.mnuMenuDelete.Text = "Delete"
        '
        'mnuDeleteSelected
        '
        Me.mnuDeleteSelected.Text = "Delete Selected"
        '
        'mnuDeleteCompleted
        '
        Me.mnuDeleteCompleted.Text = "Delete Completed"
        '
        'mnuMenuDeleteAll
        '
        Me.mnuMenuDeleteAll.Text = "Delete All"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'MenuItem5
        '
        Me.MenuItem5.MenuItems.Add(Me.MnuAddAllToFavorites)
        Me.MenuItem5.MenuItems.Add(Me.MnuAddSelectedToFavorites)
        Me.MenuItem5.MenuItems.Add(Me.MnuLoadMaster)
        Me.MenuItem5.Text = "Favorites"
        '
        'MnuAddAllToFavorites
        '
        Me.MnuAddAllToFavorites.Text = "Add all to Favorites"
        '
        'MnuAddSelectedToFavorites
        '
        Me.MnuAddSelectedToFavorites.Text = "Add selected to Favorites"
        '
        'MnuLoadMaster
        '
        Me.MnuLoadMaster.Text = "Load Favorites"
        '
        'mnuOptions
        '
        Me.mnuOptions.Text = "Options..."
        '
        'MnuFile
        '
        Me.MnuFile.MenuItems.Add(Me.mnuNew)
        Me.MnuFile.MenuItems.Add(Me.mnuOpen)
        Me.MnuFile.MenuItems.Add(Me.mnuSaveAs)
        Me.MnuFile.MenuItems.Add(Me.MenuItem7)
        Me.MnuFile.MenuItems.Add(Me.mnuImport)
        Me.MnuFile.MenuItems.Add(Me.mnuExport)
        Me.MnuFile.MenuItems.Add(Me.MenuItem8)
        Me.MnuFile.MenuItems.Add(Me.MnuHelp)
        Me.MnuFile.MenuItems.Add(Me.mnuAbout)
        Me.MnuFile.Text = "Shopping List"
        '
        'mnuNew
        '
        Me.mnuNew.Text = "New..."
        '
        'mnuOpen
        '
        Me.mnuOpen.Text = "Open..."
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Text = "Save As..."
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "-"
        '
        'mnuImport
        '
        Me.mnuImport.Text = "Import..."
        '
        'mnuExport
        '
        Me.mnuExport.Text = "Export..."
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "-"
        '
        'MnuHelp
        '
        Me.MnuHelp.Text = "Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuMenuExit
        '
        Me.mnuMenuExit.Text = "Exit"
        '
        'lvwItems
        '
        Me.lvwItems.Columns.Add(Me.colDesc)
        Me.lvwItems.Columns.Add(Me.colQty)
        Me.lvwItems.Columns.Add(Me.colUnit)
        Me.lvwItems.Columns.Add(Me.colNotes)
        Me.lvwItems.Columns.Add(Me.colActive)
        Me.lvwItems.Columns.Add(Me.colPriority)
        Me.lvwItems.Columns.Add(Me.colId)
        Me.lvwItems.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.lvwItems.FullRowSelect = True
        Me.lvwItems.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwItems.Location = New System.Drawing.Point(0, 0)
        Me.lvwItems.Size = New System.Drawing.Size(239, 238)
        Me.lvwItems.SmallImageList = Me.ImageList1
        Me.lvwItems.View = System.Windows.Forms.View.Details
        Me.lvwItems.Visible = False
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
        'colActive
        '
        Me.colActive.Text = "Active"
        Me.colActive.Width = 0
        '
        'colPriority
        '
        Me.colPriority.Text = "Priority"
        Me.colPriority.Width = 0
        '
        'colId
        '
        Me.colId.Text = "Id"
        Me.colId.Width = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageSize = New System.Drawing.Size(22, 22)
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        '
        'LblActive
        '
        Me.LblActive.BackColor = System.Drawing.SystemColors.Info
        Me.LblActive.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblActive.Location = New System.Drawing.Point(3, 238)
        Me.LblActive.Size = New System.Drawing.Size(117, 28)
        Me.LblActive.Text = "Active:"
        '
        'LblTotal
        '
        Me.LblTotal.BackColor = System.Drawing.SystemColors.Info
        Me.LblTotal.Font = New System.Drawing.Font("Segoe Condensed", 11.0!, System.Drawing.FontStyle.Regular)
        Me.LblTotal.Location = New System.Drawing.Point(118, 238)
        Me.LblTotal.Size = New System.Drawing.Size(119, 28)
        Me.LblTotal.Text = "Total:"
        Me.LblTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 238)
        Me.ProgressBar1.Size = New System.Drawing.Size(239, 25)
        '
        'mnuAddNew
        '
        Me.mnuAddNew.Text = "New"
        '
        'mnuAddFromFavorites
        '
        Me.mnuAddFromFavorites.Text = "From Favorites"
        '
        'mnuAddDuplicate
        '
        Me.mnuAddDuplicate.Text = "Duplicate"
        '
        'mnuCompleteAll
        '
        Me.mnuCompleteAll.Text = "Complete All"
        '
        'mnuActivateAll
        '
        Me.mnuActivateAll.Text = "Activate All"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'MainForm
        '
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.lvwItems)
        Me.Controls.Add(Me.LblActive)
        Me.Controls.Add(Me.LblTotal)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Menu = Me.MainMenu1
        Me.Text = "Shopping List"

    End Sub

End Class
