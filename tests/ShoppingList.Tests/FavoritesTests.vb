''' <summary>
''' Tests for favorites, each run against a fresh phone built by NewList and worked through Run,
''' with checks on both the screen and the favorites file that is read back after the program
''' closes. They cover three things: adding list rows to favorites, including the duplicate
''' questions; adding rows from favorites through the list form and that form's menu; and opening
''' favorites in place of the list, where Exit must store the list rather than favorites as the last
''' file.
''' </summary>
Public Class FavoritesTests

    <Fact>
    Public Sub AddAllAsksOnceAboutDuplicatesAndAddSelectedAsksByName()
        NewList("Milk|2|l|2|True", "Bread|1||1|True")
        ' Add-all asks once for the whole list about duplicates, and answering No adds nothing, so
        ' favorites end as Milk and Bread from the first add-all plus Milk again from
        ' add-selected, which asks about the focused row by name.
        Run(Sub() App.MnuAddAllToFavorites.PerformClick(),
            Sub() Reply("All items added to Favorites!", "OK"),
            Sub() App.MnuAddAllToFavorites.PerformClick(),
            Sub() Reply("One or more entries already exist", "No"),
            Sub() Reply("All items added to Favorites!", "OK"),
            Sub() App.MnuAddSelectedToFavorites.PerformClick(),
            Sub() Reply("'Milk' already exist in Favorites! Do you want to add again?", "Yes"),
            Sub() Reply("Selected item was added to Favorites!", "OK"),
            Sub() App.Close())
        Dim favorites As New ApplicationData(gsMasterDataFile)
        Assert.Equal({"Milk", "Bread", "Milk"}, favorites.DataSet.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("description")))
    End Sub

    <Fact>
    Public Sub AddFromFavoritesAddsTheCheckedEntriesAndItsMenuSelectsDeletesAndCancels()
        NewList("Eggs|6||1|True")
        Dim favorites As New ApplicationData(gsMasterDataFile)
        favorites.Add("Milk", 2, "l", True, 2, "fresh", False)
        favorites.Add("Bread", 1, "", True, 1, "", False)
        favorites.Add("Apples", 1, "kg", True, 0, "", True)
        ' Reads the list form on top each time it is called, so it keeps working after a dialog
        ' has come and gone.
        Dim Checked As Func(Of Integer) = Function() Top(Of ListForm)().lvwList.Items.Cast(Of ListViewItem).Count(Function(i) i.Checked)
        Run(Sub() Press(Keys.D2),
            Sub()
                Dim f As ListForm = Top(Of ListForm)()
                Assert.Equal({"Apples", "Bread", "Milk"}, f.lvwList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                f.mnuSelectAll.PerformClick()
                Assert.Equal(3, Checked())
                f.mnuUnselectAll.PerformClick()
                Assert.Equal(0, Checked())
                f.lvwList.Items(0).Focused = True
                f.mnuDelete.PerformClick()
            End Sub,
            Sub() Answer("Yes"),
            Sub()
                Assert.Equal(2, Top(Of ListForm)().lvwList.Items.Count)
                Top(Of ListForm)().mnuCancel.PerformClick()
            End Sub,
            Sub()
                Assert.Equal({"Eggs 6 "}, Rows())
                App.mnuAddFromFavorites.PerformClick()
            End Sub,
            Sub()
                ' After the delete, item 1 is Milk, and Done adds it to the list above Eggs, with
                ' its notes "fresh" kept in the saved list.
                Top(Of ListForm)().lvwList.Items(1).Checked = True
                Top(Of ListForm)().mnuDone.PerformClick()
            End Sub,
            Sub() Assert.Equal({"Milk 2 l", "Eggs 6 "}, Rows()),
            Sub() App.Close())
        Assert.Equal(2, New ApplicationData(gsMasterDataFile).GetCount)
        Assert.Equal("fresh", New ApplicationData(Folder & "\Test.spl").DataSet.Tables(0).Select("description = 'Milk'")(0)("notes"))
    End Sub

    <Fact>
    Public Sub LoadFavoritesOpensThemAndExitStoresTheListBeforeThemAndTheColumnWidths()
        NewList("Eggs|6||1|True")
        ' The favorites file is a copy of the list, so loading favorites shows Eggs under the
        ' Favorites title.
        File.Copy(Folder & "/Test.spl", gsMasterDataFile)
        Run(Sub() App.MnuLoadMaster.PerformClick(),
            Sub()
                Assert.Equal("ShoppingList - Favorites", App.Text)
                Assert.False(App.mnuAddFromFavorites.Enabled)
                App.lvwItems.Columns(0).Width = 90
            End Sub,
            Sub() App.mnuMenuExit.PerformClick())
        ' Exit stores the list that was open before favorites, and the first column's width as
        ' three digits, so 90 is saved as "090:".
        Assert.Equal(Folder & "\Test.spl", GetSetting("DataFilePath"))
        Assert.StartsWith("090:", GetSetting("ColWidth"))
        ' A second Run starts MainForm again, and it opens the stored list.
        Run(Sub() Assert.Equal("ShoppingList - Test", App.Text),
            Sub() App.Close())
    End Sub

End Class
