<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: a fresh phone for each test (its own registry, SMS inbox and list folder) and
''' a user who works the forms: each step runs on a Windows Forms timer tick against the form on
''' top, so that steps go on inside the modal dialogs that the program opens.
''' </summary>
Friend Module Phone

    Friend Folder As String
    Friend App As MainForm
    Private Waiting As Boolean

    Friend Sub Fresh()
        Folder = Path.Combine(Path.GetTempPath(), "shoppinglist-test-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Folder)
        Environment.SetEnvironmentVariable("PHONE_REGISTRY", Path.Combine(Folder, "registry"))
        Environment.SetEnvironmentVariable("PHONE_SMS_INBOX", Path.Combine(Folder, "sms"))
        File.Delete(gsMasterDataFile)
    End Sub

    ''' <summary>A fresh phone whose last list holds the items "description|qty|unit|priority|active".</summary>
    Friend Function NewList(ByVal ParamArray sItems() As String) As ApplicationData
        Fresh()
        Dim data As New ApplicationData(Folder & "\Test.spl")
        For Each sItem As String In sItems
            Dim f() As String = sItem.Split("|"c)
            data.Add(f(0), CDec(f(1)), f(2), CBool(f(4)), CShort(f(3)), "", False)
        Next
        data.SaveFile()
        SetSetting("DataFilePath", Folder & "\Test.spl")
        Return data
    End Function

    ''' <summary>Sets a value under the program's settings key, as the program itself does.</summary>
    Friend Sub SetSetting(ByVal sName As String, ByVal sValue As String)
        RegEdit.RegistrySetValue(RegEdit.RegistryOpenKey(RegSettingsPath), sName, sValue)
    End Sub

    Friend Function GetSetting(ByVal sName As String) As String
        Return RegEdit.RegistryGetValue(RegEdit.RegistryOpenKey(RegSettingsPath), sName)
    End Function

    ''' <summary>The last visible form: the one the user sees.</summary>
    Friend Function Top() As Form
        Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
    End Function

    Friend Function Top(Of T As Form)() As T
        Return CType(Top(), Object)
    End Function

    ''' <summary>The text of the message box on top.</summary>
    Friend Function Message() As String
        Dim f As Form = Top()
        Return f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>Checks the start of the message box's text and presses one of its buttons.</summary>
    Friend Sub Reply(ByVal sText As String, ByVal sButton As String)
        Assert.StartsWith(sText, Message())
        Answer(sButton)
    End Sub

    ''' <summary>Presses a button of the message box on top.</summary>
    Friend Sub Answer(ByVal sButton As String)
        Top().Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick()
    End Sub

    ''' <summary>The rows shown, as "description qty unit".</summary>
    Friend Function Rows() As String()
        Return App.lvwItems.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text & " " & i.SubItems(2).Text).ToArray
    End Function

    ''' <summary>A key pressed on the list.</summary>
    Friend Sub Press(ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App.lvwItems, New Object() {New KeyEventArgs(key)})
    End Sub

    ''' <summary>After a failure, closes the form on top, one a tick, until the program ends.</summary>
    Private Sub Quit()
        Try
            If Top() Is Nothing Then Application.ExitThread() Else Top().Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Lets the program run until the condition holds, or five seconds have passed.</summary>
    Friend Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim tEnd As Date = Now.AddSeconds(5)
        Waiting = True
        Do Until condition() OrElse Now > tEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Waiting = False
    End Sub

    ''' <summary>Types a name into the file dialog on top and presses its left soft key.</summary>
    Friend Sub Choose(ByVal sName As String)
        Top(Of FrmFileDialog)().TxtName.Text = sName
        Top(Of FrmFileDialog)().mnuDone.PerformClick()
    End Sub

    ''' <summary>
    ''' Starts the program's MainForm and works the steps; fails with the first failing step. A step
    ''' is posted to the form on top, not run in the timer's tick, so that the timer goes on
    ''' ticking inside the modal dialogs that a step opens.
    ''' </summary>
    Friend Sub Run(ByVal ParamArray steps() As Action)
        App = New MainForm()
        Dim queue As New Queue(Of Action)(steps)
        Dim failure As Exception = Nothing
        Dim idle As Integer = 0
        Dim posted As Boolean = False
        ' MainForm is visible while its Load still fills the list; dialogs that Load opens come on top.
        Dim shown As Boolean = False
        AddHandler App.Shown, Sub() shown = True
        Dim seen As New List(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   seen.AddRange(Application.OpenForms.Cast(Of Form).Except(seen).ToArray)
                                   idle += 1
                                   If idle > 100 And failure Is Nothing Then failure = New Exception("Stuck at: " & Top()?.Text)
                                   If failure IsNot Nothing Then
                                       Quit()
                                       Exit Sub
                                   End If
                                   If posted OrElse Waiting OrElse Top() Is Nothing OrElse (Top() Is App And Not shown) Then Exit Sub
                                   If queue.Count = 0 And idle < 50 Then Exit Sub
                                   If queue.Count = 0 Then
                                       failure = New Exception("Left open: " & Top().Text)
                                       Exit Sub
                                   End If
                                   Dim stepNow As Action = queue.Dequeue()
                                   idle = 0
                                   posted = True
                                   App.BeginInvoke(New MethodInvoker(Sub()
                                                                         posted = False
                                                                         Try
                                                                             stepNow()
                                                                         Catch ex As Exception
                                                                             If failure Is Nothing Then failure = ex
                                                                         End Try
                                                                     End Sub))
                               End Sub
        timer.Start()
        Application.Run(App)
        timer.Dispose()
        ' The program's end also ends its SMS interceptor, as it does on the phone.
        CType(GetType(MainForm).GetField("mInterceptor", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(App), IDisposable)?.Dispose()
        ' Dialogs go before the forms that own them; left to the finalizer, they touch a disposed owner.
        For Each f As Form In Enumerable.Reverse(seen)
            Try
                f.Dispose()
            Catch ex As Exception
            End Try
        Next
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

End Module
