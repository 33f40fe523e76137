Partial Class About
    Inherits System.Windows.Forms.Form

    Friend WithEvents LblProduct As System.Windows.Forms.Label
    Friend WithEvents LblCompany As System.Windows.Forms.Label
    Friend WithEvents LblContact As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuDone As System.Windows.Forms.MenuItem
    Friend WithEvents LblMsg As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents PanelUnlock As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtUnlock As System.Windows.Forms.TextBox

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.LblMsg = New System.Windows.Forms.Label
        Me.LblContact = New System.Windows.Forms.Label
        Me.LblCompany = New System.Windows.Forms.Label
        Me.LblProduct = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuDone = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.PanelUnlock = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtUnlock = New System.Windows.Forms.TextBox
        '
        'LblMsg
        '
        Me.LblMsg.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblMsg.Location = New System.Drawing.Point(5, 130)
        Me.LblMsg.Size = New System.Drawing.Size(234, 99)
        Me.LblMsg.Text = "Your are using a trial version. If you find this useful please consider buying it" & _
            " at www.handango.com or www.smartphone.net"
        Me.LblMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LblMsg.Visible = False
        '
        'LblContact
        '
        Me.LblContact.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblContact.Location = New System.Drawing.Point(0, 229)
        Me.LblContact.Size = New System.Drawing.Size(234, 37)
        Me.LblContact.Text = "To report bugs or issues, please write to support@weltador.example."
        Me.LblContact.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblCompany
        '
        Me.LblCompany.Font = New System.Drawing.Font("Segoe Condensed", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LblCompany.Location = New System.Drawing.Point(5, 33)
        Me.LblCompany.Size = New System.Drawing.Size(234, 21)
        Me.LblCompany.Text = "Copyright © WeltaDor 2006-2007"
        Me.LblCompany.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblProduct
        '
        Me.LblProduct.Font = New System.Drawing.Font("Segoe Condensed", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LblProduct.Location = New System.Drawing.Point(0, 0)
        Me.LblProduct.Size = New System.Drawing.Size(234, 32)
        Me.LblProduct.Text = "Shopping List"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuDone)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'mnuDone
        '
        Me.mnuDone.Text = "Register"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Cancel"
        '
        'PanelUnlock
        '
        Me.PanelUnlock.Controls.Add(Me.TxtUnlock)
        Me.PanelUnlock.Controls.Add(Me.Label1)
        Me.PanelUnlock.Location = New System.Drawing.Point(2, 65)
        Me.PanelUnlock.Size = New System.Drawing.Size(235, 65)
        Me.PanelUnlock.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 3)
        Me.Label1.Size = New System.Drawing.Size(230, 24)
        Me.Label1.Text = "Enter License Key:"
        '
        'TxtUnlock
        '
        Me.TxtUnlock.Location = New System.Drawing.Point(2, 30)
        Me.TxtUnlock.Size = New System.Drawing.Size(223, 32)
        '
        'About
        '
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.LblContact)
        Me.Controls.Add(Me.LblCompany)
        Me.Controls.Add(Me.LblProduct)
        Me.Controls.Add(Me.PanelUnlock)
        Me.Menu = Me.MainMenu1
        Me.Text = "About"

    End Sub
End Class
