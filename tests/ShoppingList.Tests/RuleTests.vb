''' <summary>
''' Checks the list rules behind the main form. ApplicationData counts, edits, deletes and adds rows
''' and writes them to its .spl file. The ShowType and SortType settings pick and order the shown
''' rows, and adding to Favorites catches a duplicate.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub ApplicationDataCountsFindsEditsAndDeletesByKey()
        Dim data As ApplicationData = NewList("Milk|2|l|2|True", "Bread|1||1|False", "Eggs|6||1|True")
        Assert.Equal({3, 2}, {data.GetCount, data.GetActiveCount})
        Dim iEggs As Integer = data.DataSet.Tables(TableName).Select("description = 'Eggs'")(0)("id")
        ' Eggs is found by description rather than by position. After this edit and the deletion
        ' of row 0 (Milk), no active rows remain, and the reloaded file must show that.
        Assert.True(data.Edit(iEggs, False, True))
        Assert.True(data.Delete(data.GetRow(0)("id"), True))
        ' An index past the last row gives Nothing rather than an error.
        Assert.Null(data.GetRow(99))
        Dim saved As New ApplicationData(Folder & "\Test.spl")
        Assert.Equal({2, 0}, {saved.GetCount, saved.GetActiveCount})
        Assert.Equal(3, saved.Add(saved.GetRow(1), False))
        Assert.True(saved.ActivateAll(True, True))
        ' Three active rows in a fresh read means the row added above reached the file too.
        Assert.Equal(3, New ApplicationData(Folder & "\Test.spl").GetActiveCount)
    End Sub

    <Fact>
    Public Sub ShowAndSortFiltersPickAndOrderTheRows()
        ' With ShowType 2 only Milk and Eggs, whose last field is False, are listed. With ShowType
        ' 0 all four appear, the False rows first and each group in description order.
        NewList("Milk|2|l|2|False", "Bread|1||0|True", "Eggs|6||1|False", "Jam|1||2|True")
        SetSetting("ShowType", "2")
        SetSetting("SortType", "2")
        Run(Sub() Assert.Equal({"Milk 2 l", "Eggs 6 "}, Rows()),
            Sub() App.Close())
        SetSetting("ShowType", "0")
        SetSetting("SortType", "1")
        SetSetting("SortField", "description")
        Run(Sub() Assert.Equal({"Eggs 6 ", "Milk 2 l", "Bread 1 ", "Jam 1 "}, Rows()),
            Sub() App.Close())
    End Sub

    <Fact>
    Public Sub AddSelectedToFavoritesFindsADuplicateWithAQuote()
        ' The single quote in the description must not break the duplicate lookup, so the second
        ' click has to find the first copy.
        NewList("Baker's bread|1||1|True")
        Run(Sub() App.MnuAddSelectedToFavorites.PerformClick(),
            Sub() Answer("OK"),
            Sub() App.MnuAddSelectedToFavorites.PerformClick(),
            Sub() Reply("'Baker's bread' already exist in Favorites! Do you want to add again?", "No"),
            Sub() App.Close())
        Assert.Equal(1, New ApplicationData(gsMasterDataFile).GetCount)
    End Sub

End Class
