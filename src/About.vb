''' <summary>
''' A full-screen about and registration form that hides its parent while open and shows the parent
''' again when it closes. On load it lays out its controls against the primary screen's working
''' area. It then picks a licence message from LicenseInfo, calling ValidateKey only when the caller
''' left that field empty. The first mnuDone click swaps the message for the unlock panel. A second
''' click hands the typed key to RegisterKey and, on True, records "Valid" and returns OK. MenuItem1
''' returns Cancel.
''' </summary>
Public Class About
    Inherits System.Windows.Forms.Form

    Public VersionInfo As String
    ''' <summary>
    ''' Set only by the constructor that takes a parent, yet Load hides it and Closing shows it.
    ''' </summary>
    Dim ParentForm As System.Windows.Forms.Form

    Public Sub New(ByVal ParentForm As System.Windows.Forms.Form)
        MyBase.New()
        InitializeComponent()
        Me.ParentForm = ParentForm
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub About_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ParentForm.Show()
    End Sub

    ''' <summary>
    ''' Empty means not yet checked. "Valid", "Expired", "NotValid" or a numeric day count each
    ''' select a message; any other value leaves LblMsg blank.
    ''' </summary>
    Public LicenseInfo As String = ""

    Private Sub About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim screenHeight = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        Dim screenWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

        ParentForm.Hide()
        Application.DoEvents()

        LblProduct.Top = 0
        LblProduct.Width = screenWidth - 10

        LblCompany.Top = LblProduct.Top + LblProduct.Height + 5
        LblCompany.Width = screenWidth - 10

        ' The contact label sits on the bottom edge, with the message stacked above it; e.g.
        ' height 300 and a 20-high label give Top 280.
        LblContact.Top = screenHeight - LblContact.Height
        LblContact.Width = screenWidth - 10

        LblMsg.Top = LblContact.Top - LblMsg.Height
        LblMsg.Width = screenWidth - 10

        ' The unlock panel shares the message's slot, so only one of them is shown at a time.
        PanelUnlock.Top = LblMsg.Top
        PanelUnlock.Width = screenWidth - 10
        TxtUnlock.Width = PanelUnlock.Width - 10


        LblProduct.Text = AppName & " " & AppMajorVer.ToString & "." & AppMinorVer.ToString
        Dim BuyMsg As String = "Please buy a license key from www.handango.com and register the" & _
        " product! If you bought already, please enter the key that you got in the order " & _
        "confirmation email."
        LblMsg.Text = ""
        LblMsg.Visible = True
        If LicenseInfo = "" Then
            LicenseInfo = ValidateKey()
        End If
        If LicenseInfo = "Valid" Then
            LblMsg.Text = "You are using a registered version of the product!" & _
            " Thanks for your support!"
            ' A registered copy has nothing to unlock, so the register step is disabled.
            mnuDone.Enabled = False
        ElseIf LicenseInfo = "Expired" Then
            LblMsg.Text = "Your trial version has expired! " & BuyMsg
        ElseIf LicenseInfo = "NotValid" Then
            LblMsg.Text = "Your license key is not valid! " & BuyMsg
        ElseIf IsNumeric(LicenseInfo) Then
            LblMsg.Text = "You have " & LicenseInfo & " day(s) remaining in your trial period! " & BuyMsg
        End If


        Application.DoEvents()
        Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.Update()

    End Sub

    Private Sub mnuDone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDone.Click
        If Not PanelUnlock.Visible Then
            LblMsg.Visible = False
            PanelUnlock.BringToFront()
            PanelUnlock.Visible = True
            TxtUnlock.Focus()
        Else
            ' On a rejected key the panel stays open so the user can retry.
            If RegisterKey(TxtUnlock.Text) Then
                LicenseInfo = "Valid"
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
