Partial Public Class ViewForm
    Inherits System.Windows.Forms.Form
    Public iKeyValue As Integer
    Private ParentForm As Form

    ''' <summary>
    ''' Only this constructor sets ParentForm, which Load hides and Closing shows again.
    ''' </summary>
    Public Sub New(ByVal ParentForm As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.ParentForm = ParentForm


    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub mnuDone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDone.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub ViewForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ParentForm?.Show()

    End Sub

    ''' <summary>
    ''' TxtNotes must be filled before Load runs; blank or whitespace-only notes hide the box.
    ''' </summary>
    Private Sub ViewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ParentForm?.Hide()
        If Me.TxtNotes.Text.Trim = String.Empty Then
            Me.TxtNotes.Visible = False
            Me.TxtNotes.Enabled = False
        End If

        Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Click

        ' Yes tells the caller to edit; Done returns Cancel instead.
        Me.DialogResult = Windows.Forms.DialogResult.Yes

    End Sub

End Class
