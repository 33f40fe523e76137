''' <summary>
''' Tests for single items on the main list: adding with checks on its input, duplicating, viewing,
''' editing, completing, activating, deleting and the list keys. NewList writes Test.spl and records
''' it as the last list, so MainForm opens it at start. Keys go to the list through Press, message
''' boxes are answered with Reply or Answer, and the saved file is read back after the program
''' closes.
''' </summary>
Public Class ItemTests

    <Fact>
    Public Sub AddRefusesAnEmptyDescriptionAndABadQuantityAndSavesAnEmptyQuantityAsOne()
        NewList()
        ' On an empty list, key 6 opens the Add form.
        Run(Sub() Press(Keys.D6),
            Sub() Top(Of EditForm)().mnuSave.PerformClick(),
            Sub() Reply("Enter some description!", "OK"),
            Sub()
                Dim f As EditForm = Top(Of EditForm)()
                ' Focus is moved off the combo box after the choice; by the next step Milk and its
                ' unit l are in the text boxes.
                f.CboDesc.Focus()
                f.CboDesc.SelectedIndex = f.CboDesc.Items.IndexOf("Milk")
                f.TxtQty.Focus()
            End Sub,
            Sub()
                Dim f As EditForm = Top(Of EditForm)()
                Assert.Equal({"Milk", "l"}, {f.TxtDesc.Text, f.TxtUnit.Text})
                ' A quantity that isn't a number is refused with a message, and the form stays
                ' open.
                f.TxtQty.Text = "two"
                f.mnuSave.PerformClick()
            End Sub,
            Sub() Reply("Enter a valid number", "OK"),
            Sub()
                Dim f As EditForm = Top(Of EditForm)()
                f.TxtQty.Text = "2"
                f.CboUnit.SelectedIndex = f.CboUnit.Items.IndexOf("l")
                ' Index 2 of the priority box is saved as priority 2.
                f.CboPriority.SelectedIndex = 2
                f.mnuSave.PerformClick()
            End Sub,
            Sub() App.mnuAddNew.PerformClick(),
            Sub()
                ' With only a description given, Bread is saved with quantity 1, unit pcs and
                ' priority 1.
                Top(Of EditForm)().TxtDesc.Text = "Bread"
                Top(Of EditForm)().mnuSave.PerformClick()
            End Sub,
            Sub()
                Assert.Equal({"Bread 1 pcs", "Milk 2 l"}, Rows())
                Assert.Equal("Total: 2", App.LblTotal.Text)
            End Sub,
            Sub() App.Close())
        Dim saved As DataTable = New ApplicationData(Folder & "\Test.spl").DataSet.Tables(0)
        Assert.Equal({"Milk 2 l 2", "Bread 1 pcs 1"}, saved.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" ", r("description"), r("quantity"), r("unit"), r("priority"))))
    End Sub

    <Fact>
    Public Sub DuplicateFillsTheEditFormFromTheFocusedRow()
        NewList("Milk|2|l|2|True")
        Run(Sub() App.mnuAddDuplicate.PerformClick(),
            Sub()
                Dim f As EditForm = Top(Of EditForm)()
                ' The Add form gets the focused row's values, and priority 2 shows as High.
                Assert.Equal({"Add", "Milk", "2", "l", "High"}, {f.Text, f.TxtDesc.Text, f.TxtQty.Text, f.TxtUnit.Text, f.CboPriority.Text})
                f.mnuSave.PerformClick()
            End Sub,
            Sub() Assert.Equal({"Milk 2 l", "Milk 2 l"}, Rows()),
            Sub() App.Close())
    End Sub

    <Fact>
    Public Sub EnterViewsTheRowAndEditGoesOnFromTheView()
        NewList("Milk|2|l|2|True")
        ' Enter on a row opens the view form, and Edit there opens an Edit form for the same row.
        Run(Sub() Press(Keys.Enter),
            Sub()
                Dim f As ViewForm = Top(Of ViewForm)()
                Assert.Equal({"Milk", "2", "l", "High"}, {f.LblDesc.Text, f.LblQty.Text, f.LblUnit.Text, f.LblPriority.Text})
                f.mnuEdit.PerformClick()
            End Sub,
            Sub()
                Assert.Equal("Edit", Top().Text)
                Top(Of EditForm)().TxtQty.Text = "3"
                Top(Of EditForm)().mnuSave.PerformClick()
            End Sub,
            Sub() Assert.Equal({"Milk 3 l"}, Rows()),
            Sub()
                ' A view form made with no row must still show and close without an exception, or
                ' the step fails the test.
                Dim v As New ViewForm()
                v.Show()
                v.Close()
            End Sub,
            Sub() App.Close())
    End Sub

    <Fact>
    Public Sub EditChangesTheFocusedRowAndItsFile()
        NewList("Milk|2|l|2|True")
        Run(Sub() App.mnuMenuEdit.PerformClick(),
            Sub()
                ' The decimal quantity 1.5 is shown as typed and saved as the Decimal 1.5.
                Top(Of EditForm)().TxtQty.Text = "1.5"
                Top(Of EditForm)().mnuSave.PerformClick()
            End Sub,
            Sub() Assert.Equal({"Milk 1.5 l"}, Rows()),
            Sub() App.Close())
        Assert.Equal(1.5D, New ApplicationData(Folder & "\Test.spl").GetRow(0)("quantity"))
    End Sub

    <Fact>
    Public Sub CompleteAndActivateFollowTheRowAndTheShowType()
        NewList("Milk|2|l|2|True", "Bread|1||1|True")
        ' With ShowType 1 only active rows are shown, so completing the focused Milk hides it and
        ' leaves Active:1.
        SetSetting("ShowType", "1")
        Run(Sub()
                Assert.Equal("Complete", App.mnuComplete.Text)
                App.mnuComplete.PerformClick()
            End Sub,
            Sub()
                Assert.Equal({"Bread 1 "}, Rows())
                Assert.Equal("Active:1", App.LblActive.Text)
                App.mnuActivateAll.PerformClick()
            End Sub,
            Sub()
                Assert.Equal(2, Rows().Length)
                ' Completing all leaves nothing to show, Active:0, and complete-all disabled.
                App.mnuCompleteAll.PerformClick()
            End Sub,
            Sub()
                Assert.Empty(Rows())
                Assert.Equal("Active:0", App.LblActive.Text)
                Assert.False(App.mnuCompleteAll.Enabled)
            End Sub,
            Sub() App.Close())
        SetSetting("ShowType", "0")
        Run(Sub()
                Assert.Equal("Activate", App.mnuComplete.Text)
                App.mnuComplete.PerformClick()
            End Sub,
            Sub()
                Assert.Equal("Active:1", App.LblActive.Text)
                Assert.Equal("True", App.lvwItems.Items(0).SubItems(4).Text)
            End Sub,
            Sub() App.Close())
    End Sub

    <Fact>
    Public Sub DeleteSelectedCompletedAndAllAskFirst()
        NewList("Milk|2|l|2|True", "Bread|1||1|False", "Eggs|6||1|True")
        Run(Sub() App.mnuDeleteSelected.PerformClick(),
            Sub() Reply("The selected entry will be deleted!", "No"),
            Sub()
                Assert.Equal(3, Rows().Length)
                App.mnuDeleteSelected.PerformClick()
            End Sub,
            Sub() Reply("The selected entry will be deleted!", "Yes"),
            Sub()
                Assert.Equal({"Eggs 6 ", "Bread 1 "}, Rows())
                ' Only Bread, whose active flag is False, is deleted as completed.
                App.mnuDeleteCompleted.PerformClick()
            End Sub,
            Sub() Reply("ALL completed entries will be deleted!", "Yes"),
            Sub()
                Assert.Equal({"Eggs 6 "}, Rows())
                ' Delete-all empties the screen and the file, which has 0 rows once read back.
                App.mnuMenuDeleteAll.PerformClick()
            End Sub,
            Sub() Reply("ALL entries shown here will be deleted!", "Yes"),
            Sub() Assert.Equal("Total: 0", App.LblTotal.Text),
            Sub() App.Close())
        Assert.Equal(0, New ApplicationData(Folder & "\Test.spl").GetCount)
    End Sub

    <Fact>
    Public Sub ListKeysWrapAndJumpAndEnterAfterTheLastRowAdds()
        NewList("Milk|2|l|2|True", "Eggs|6||1|True", "Bread|1||0|True")
        Run(Sub()
                ' Up from the first row wraps to the last row, Bread; Left jumps to the first row
                ' and Right to the last.
                Press(Keys.Up)
                Assert.Equal("Bread", App.lvwItems.FocusedItem.Text)
                Press(Keys.Left)
                Assert.Equal("Milk", App.lvwItems.FocusedItem.Text)
                Press(Keys.Right)
                Assert.Equal("Bread", App.lvwItems.FocusedItem.Text)
                ' Down from the last row doesn't wrap, so add-selected opens no message box here
                ' and Enter opens the Add form.
                Press(Keys.Down)
                App.MnuAddSelectedToFavorites.PerformClick()
                Press(Keys.Enter)
            End Sub,
            Sub()
                Assert.Equal("Add", Top().Text)
                Top(Of EditForm)().MnuCancel.PerformClick()
            End Sub,
            Sub() App.Close())
    End Sub

End Class
