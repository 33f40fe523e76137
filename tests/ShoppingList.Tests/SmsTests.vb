''' <summary>
''' Drives SMS interception end to end. A message is faked as a file in the sms folder, holding the
''' sender line and then the body, and the running program is expected to pick it up. Options sets
''' the enable flag, the keyword and the delete choice. Each test checks which messages became rows,
''' with what quantity, unit and priority, and what happened to each message file. The first test
''' also shows that these settings survive a restart and that disabling drops the launcher
''' registration.
''' </summary>
Public Class SmsTests

    ''' <summary>An SMS arrives in the phone's inbox.</summary>
    Private Shared Function Sms(ByVal sFrom As String, ByVal sBody As String) As String
        ' A fresh GUID name makes each message its own file, so two messages sent in one step
        ' never overwrite each other.
        Dim sFile As String = Path.Combine(Folder, "sms", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllText(sFile, sFrom & vbLf & sBody & vbLf)
        Return sFile
    End Function

    ''' <summary>Lets the interceptors look at the inbox twice.</summary>
    Private Shared Sub Pause()
        Dim tEnd As Date = Now.AddSeconds(1)
        WaitFor(Function() Now > tEnd)
    End Sub

    Private Shared Sub SetSms(ByVal bEnable As Boolean, ByVal sKeyWord As String, ByVal bDelete As Boolean)
        Dim f As Options = Top(Of Options)()
        f.ChkEnable.Checked = bEnable
        f.TxtKeyWord.Text = sKeyWord
        f.ChkDeleteMsg.Checked = bDelete
        f.mnuDone.PerformClick()
    End Sub

    <Fact>
    Public Sub SmsWithTheKeywordAddsItsItemsAndTheRuleOutlivesTheProgram()
        NewList()
        Dim sAnna As String = Nothing, sOther As String = Nothing, sBen As String = Nothing
        Run(Sub() App.mnuOptions.PerformClick(),
            Sub() SetSms(True, " ", False),
            Sub() Reply("Please enter some keyword", "OK"),
            Sub() SetSms(True, "shop4", False),
            Sub()
                ' Only Anna's message starts with the keyword, so Carl's must stay untouched.
                ' Items are split at commas, a lone ! after an item gives it priority 2, and !!
                ' ends the message.
                sAnna = Sms("Anna", "shop4 milk 2 l !, fresh bread!!")
                sOther = Sms("Carl", "see you at 4!!")
                WaitFor(Function() Rows().Length = 2)
            End Sub,
            Sub()
                Assert.Equal({"fresh bread 1 ", "milk 2 l"}, Rows())
                Assert.Equal({"1", "2"}, App.lvwItems.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(5).Text))
                Assert.StartsWith("Added from SMS sent by Anna on ", App.lvwItems.Items(0).SubItems(3).Text)
                Assert.Equal(4, App.lvwItems.Items(0).ImageIndex)
                Assert.Equal("Total: 2", App.LblTotal.Text)
                ' Without the delete option a handled message is kept, renamed with a .read
                ' suffix.
                Assert.True(File.Exists(sAnna & ".read"))
                Assert.True(File.Exists(sOther))
            End Sub,
            Sub() App.mnuMenuExit.PerformClick())
        Assert.Equal(2, New ApplicationData(Folder & "\Test.spl").GetCount)

        Run(Sub() App.mnuOptions.PerformClick(),
            Sub()
                Assert.True(Top(Of Options)().ChkEnable.Checked)
                Assert.Equal("shop4", Top(Of Options)().TxtKeyWord.Text)
                ' The new keyword comes with delete turned on, so Ben's handled message must
                ' vanish altogether.
                SetSms(True, "list", True)
            End Sub,
            Sub()
                ' Carl's message still uses the old keyword and must be ignored. Ben's LIST shows
                ' that the keyword matches regardless of case.
                sOther = Sms("Carl", "shop4 tea!!")
                sBen = Sms("Ben", "LIST eggs 6!!")
                WaitFor(Function() Rows().Length = 3)
                ' Once the row count is reached, the pause gives the interceptors time to wrongly
                ' take Carl's message before it is checked.
                Pause()
            End Sub,
            Sub()
                Assert.Equal({"eggs 6 ", "milk 2 l", "fresh bread 1 "}, Rows())
                Assert.False(File.Exists(sBen) Or File.Exists(sBen & ".read"))
                Assert.True(File.Exists(sOther))
                App.mnuOptions.PerformClick()
            End Sub,
            Sub() SetSms(False, "", False),
            Sub()
                ' With SMS disabled this message carries the keyword but must stay in the inbox.
                sOther = Sms("Ben", "list jam!!")
                Pause()
            End Sub,
            Sub()
                Assert.True(File.Exists(sOther))
                App.mnuMenuExit.PerformClick()
            End Sub)
        ' Disabling SMS in Options must also remove the application launcher registration after
        ' exit.
        Assert.False(Microsoft.WindowsMobile.PocketOutlook.MessageInterception.MessageInterceptor.IsApplicationLauncherEnabled("WeltaDor.ShoppingList"))
    End Sub

    <Fact>
    Public Sub SmsWordsGiveNameQuantityUnitAndPriorityAndNeedTheEndMark()
        NewList()
        Run(Sub() App.mnuOptions.PerformClick(),
            Sub() SetSms(True, "shop4", True),
            Sub()
                ' This message has no trailing !! and is not taken, so the four rows all come from
                ' the second message.
                Sms("Anna", "shop4 rice 1 kg, green tea 2 box !, soap !")
                ' A capitalised keyword followed by a colon still matches. Milk without a number
                ' gets quantity 1 and no unit.
                Sms("Anna", "Shop4: rice 1 kg, green tea 2 box !, soap !, milk!!")
                WaitFor(Function() Rows().Length = 4)
            End Sub,
            Sub()
                Assert.Equal({"milk 1 ", "soap 1 ", "green tea 2 box", "rice 1 kg"}, Rows())
                Assert.Equal({"1", "2", "2", "1"}, App.lvwItems.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(5).Text))
            End Sub,
            Sub() App.Close())
    End Sub

End Class
