Partial Public Class Progress
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' MenuItem1 starts disabled, so this runs only after other code enables it.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        Me.Close()

    End Sub

    Private Sub Progress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim iControlWidth As Integer

        iControlWidth = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width

        ' Leaves a 10-pixel margin: a 240-pixel working area gives 230-pixel controls.
        iControlWidth = iControlWidth - 10

        LblMessage.Width = iControlWidth
        ProgressBar1.Width = iControlWidth
        LblResult.Width = iControlWidth
    End Sub
End Class
