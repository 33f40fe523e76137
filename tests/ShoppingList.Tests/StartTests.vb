''' <summary>
''' Starts the program from prepared settings and files, then checks what the first screens show. It
''' covers the last list reopened with its caption, column widths and counts, and the fallback to a
''' new list when that file is missing or unreadable. It also covers the trial countdown and expiry
''' in the About form, refused keys, and Options choices that persist across exits. Settings are
''' written with SetSetting before Run so the program reads them when it starts.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartOpensTheLastListWithCaptionAndCounts()
        NewList("Milk|2|l|2|True", "Bread|1||1|False")
        ' Widths are stored colon-separated and may carry leading zeros, so 050 must become 50.
        SetSetting("ColWidth", "100:050:060")
        Run(Sub()
                ' The caption is the program name followed by the list's file name without its
                ' extension.
                Assert.Equal("ShoppingList - Test", App.Text)
                Assert.Equal(5, App.ImageList1.Images.Count)
                Assert.Equal({100, 50, 60}, App.lvwItems.Columns.Cast(Of ColumnHeader).Take(3).Select(Function(c) c.Width))
                Assert.Equal({"Milk 2 l", "Bread 1 "}, Rows())
                Assert.Equal("Active:1", App.LblActive.Text)
                Assert.Equal("Total: 2", App.LblTotal.Text)
            End Sub,
            Sub() App.mnuMenuExit.PerformClick())
    End Sub

    <Fact>
    Public Sub StartKeepsTheDefaultListWhenTheLastListIsGoneAndTellsWhenItIsUnreadable()
        Fresh()
        ' The path mixes / and \ and points into a folder that does not exist, so the file can't
        ' be found and the default New List stays open.
        SetSetting("DataFilePath", Folder & "/gone\Old.spl")
        Run(Sub()
                Assert.Contains("can't be found", Message())
                Answer("OK")
            End Sub,
            Sub() Assert.Equal("ShoppingList - New List", App.Text),
            Sub() App.Close())
        ' Unclosed XML makes the file unreadable, and the error quotes the path exactly as stored
        ' in the setting.
        File.WriteAllText(Folder & "/Bad.spl", "<ShoppingListData><ShoppingList>")
        SetSetting("DataFilePath", Folder & "\Bad.spl")
        Run(Sub() Reply("Can't read '" & Folder & "\Bad.spl'!", "OK"),
            Sub() App.Close())
    End Sub

    <Fact>
    Public Sub TrialStartsOnTheFirstStartCountsDownAndEndsWhenExpired()
        NewList()
        Run(Sub() Assert.IsType(Of MainForm)(Top()),
            Sub() App.Close())
        ' The first start stores the encrypted trial start in the Options setting.
        Assert.NotEqual("", GetSetting("Options"))

        ' A start date 10 days back must leave 20 days, so the trial lasts 30 days. MenuItem1 here
        ' carries on to the main form.
        SetSetting("Options", Encrypt(FormatDateTime(Now.Date.AddDays(-10), DateFormat.ShortDate)))
        Run(Sub()
                Assert.StartsWith("You have 20 day(s) remaining", Top(Of About)().LblMsg.Text)
                Top(Of About)().MenuItem1.PerformClick()
            End Sub,
            Sub() Assert.True(App.Visible),
            Sub() App.Close())

        ' At 40 days the trial is past its 30 days. MenuItem1 then ends the program, so the
        ' following step must never run.
        SetSetting("Options", Encrypt(FormatDateTime(Now.Date.AddDays(-40), DateFormat.ShortDate)))
        Run(Sub()
                Assert.StartsWith("Your trial version has expired", Top(Of About)().LblMsg.Text)
                Top(Of About)().MenuItem1.PerformClick()
            End Sub,
            Sub() Assert.Fail("The program goes on after Cancel"))
    End Sub

    <Fact>
    Public Sub RegisterRefusesAnEmptyAndAWrongKey()
        NewList()
        Run(Sub() App.mnuAbout.PerformClick(),
            Sub()
                Assert.StartsWith("You have 30 day(s)", Top(Of About)().LblMsg.Text)
                ' The first Done only reveals the unlock panel, and the second one submits the
                ' empty key, which is refused.
                Top(Of About)().mnuDone.PerformClick()
                Assert.True(Top(Of About)().PanelUnlock.Visible)
                Top(Of About)().mnuDone.PerformClick()
            End Sub,
            Sub() Reply("Please enter a valid key!", "OK"),
            Sub()
                ' A well-formed but wrong key gets the same refusal and leaves the panel open.
                Top(Of About)().TxtUnlock.Text = "1234ABCD"
                Top(Of About)().mnuDone.PerformClick()
            End Sub,
            Sub() Reply("Please enter a valid key!", "OK"),
            Sub()
                Assert.True(Top(Of About)().PanelUnlock.Visible)
                Top(Of About)().MenuItem1.PerformClick()
            End Sub,
            Sub() App.Close())
    End Sub

    <Fact>
    Public Sub OptionsAreAppliedAndComeBackWithTheListAfterExit()
        NewList("Milk|2|l|2|True", "Apples|1|kg|0|True", "Bread|1||1|False")
        Dim steps() As Action = {
            Sub() App.mnuOptions.PerformClick(),
            Sub()
                Dim f As Options = Top(Of Options)()
                ' Index 2 of the font box is Large, shown as a 13-point list. All, Description and
                ' Ascending put the inactive Bread before the active rows, each group in
                ' alphabetical order.
                f.CboFont.SelectedIndex = 2
                f.CboShow.SelectedIndex = 0
                f.CboSort.SelectedIndex = 0
                f.CboSortType.SelectedIndex = 0
                f.mnuDone.PerformClick()
            End Sub,
            Sub()
                Assert.Equal({"Bread 1 ", "Apples 1 kg", "Milk 2 l"}, Rows())
                Assert.Equal(13, App.lvwItems.Font.Size)
            End Sub,
            Sub() App.mnuMenuExit.PerformClick()}
        Run(steps)
        ' After exit the options form reopens with the saved choices, and Cancel leaves the list
        ' as it was.
        Run(Sub() App.mnuOptions.PerformClick(),
            Sub()
                Dim f As Options = Top(Of Options)()
                Assert.Equal({"Large", "All", "Description", "Ascending"}, {f.CboFont.Text, f.CboShow.Text, f.CboSort.Text, f.CboSortType.Text})
                f.mnuCancel.PerformClick()
            End Sub,
            Sub() Assert.Equal({"Bread 1 ", "Apples 1 kg", "Milk 2 l"}, Rows()),
            Sub() App.mnuMenuExit.PerformClick())
    End Sub

End Class
