''' <summary>
''' Tests for files made through the file dialog and the import and export menus. Each test instance
''' gets a random name prefix, and Dispose deletes every file in the data folder that starts with
''' it, so tests don't share lists. The steps go through FrmFileDialog with Choose and answer
''' message boxes with Reply. The checks read the saved files back once the program has closed.
''' </summary>
Public Class FileTests
    Implements IDisposable

    ' Lists live in the phone's data folder; each test uses names of its own and removes them.
    Private ReadOnly msName As String = "Test" & Guid.NewGuid.ToString("N").Substring(0, 8)

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so this also deletes
    ''' the "Copy" list and the .csv file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each sFile As String In Directory.GetFiles("/Application Data", msName & "*")
            File.Delete(sFile)
        Next
    End Sub

    Private Shared Sub Save(ByVal sDesc As String)
        Top(Of EditForm)().TxtDesc.Text = sDesc
        Top(Of EditForm)().mnuSave.PerformClick()
    End Sub

    ''' <summary>Checks the result that the Progress form shows and presses its Done.</summary>
    Private Shared Sub Finished(ByVal sResult As String)
        ' The result text is checked first, because pressing Done closes the Progress form.
        Assert.Equal(sResult, Top(Of Progress)().LblResult.Text)
        Top(Of Progress)().MenuItem1.PerformClick()
    End Sub

    <Fact>
    Public Sub NewOpenAndSaveAsGoThroughTheFileDialog()
        NewList("Milk|2|l|2|True")
        Run(Sub() App.mnuNew.PerformClick(),
            Sub() Top(Of FrmFileDialog)().mnuDone.PerformClick(),
            Sub() Reply("Enter a name!", "OK"),
            Sub() Choose(msName),
            Sub()
                Assert.Equal("ShoppingList - " & msName, App.Text)
                Assert.Empty(Rows())
                App.mnuAddNew.PerformClick()
            End Sub,
            Sub() Save("Rice"),
            Sub() App.mnuAddNew.PerformClick(),
            Sub() Save("Eggs"),
            Sub() App.mnuSaveAs.PerformClick(),
            Sub() Choose(msName & "Copy"),
            Sub()
                Assert.Equal("ShoppingList - " & msName & "Copy", App.Text)
                ' Saving as the name of a list that already exists fails with a message, and the
                ' title stays on the copy.
                App.mnuSaveAs.PerformClick()
            End Sub,
            Sub() Choose(msName),
            Sub() Reply("Error in saving file!", "OK"),
            Sub()
                Assert.Equal("ShoppingList - " & msName & "Copy", App.Text)
                App.mnuOpen.PerformClick()
            End Sub,
            Sub()
                Dim f As FrmFileDialog = Top(Of FrmFileDialog)()
                Assert.Equal("Open", f.mnuDone.Text)
                ' Selecting a list entry copies its name into TxtName, because the list holds
                ' names without their extension.
                f.LstFiles.SelectedIndex = f.LstFiles.Items.IndexOf(msName)
                Assert.Equal(msName, f.TxtName.Text)
                f.mnuDone.PerformClick()
            End Sub,
            Sub()
                Assert.Equal("ShoppingList - " & msName, App.Text)
                ' Both rows were saved under msName before Save As made the copy.
                Assert.Equal({"Rice 1 kg", "Eggs 1 pcs"}, Rows())
            End Sub,
            Sub() App.Close())
        Assert.Equal(2, New ApplicationData("\Application Data\" & msName & "Copy.spl").GetCount)
    End Sub

    <Fact>
    Public Sub ExportWritesEachRowOnceAndRefusesAnExistingFileAndImportReadsItBack()
        NewList("Milk|2|l|2|True", "Bread|1||1|False")
        Run(Sub() App.mnuExport.PerformClick(),
            Sub() Choose(msName),
            Sub() Finished("2 records exported sucessfully!"),
            Sub() App.mnuExport.PerformClick(),
            Sub() Choose(msName),
            Sub() Reply("File already exists! Please try with a different name!", "OK"),
            Sub() App.mnuMenuDeleteAll.PerformClick(),
            Sub() Answer("Yes"),
            Sub() App.mnuImport.PerformClick(),
            Sub() Choose(msName & "Missing"),
            Sub()
                Assert.Empty(Rows())
                App.mnuImport.PerformClick()
            End Sub,
            Sub() Choose(msName),
            Sub() Finished("2 records imported successfully!"),
            Sub() Assert.Equal({"Milk 2 l", "Bread 1 "}, Rows()),
            Sub() App.Close())
        ' Each field is quoted, in the order description, quantity, unit, active flag, priority,
        ' notes; Bread's empty unit and notes are written as "".
        Assert.Equal({"""Milk"",""2"",""l"",""True"",""2"",""""", """Bread"",""1"","""",""False"",""1"","""""}, File.ReadAllLines("/Application Data/" & msName & ".csv"))
    End Sub

    <Fact>
    Public Sub ImportReadsQuotesNumbersAndWordsByTheFieldRules()
        NewList()
        ' Mixed quoting and missing fields: a quantity that isn't a number ("x") or is empty
        ' becomes 1; priority "5" becomes 1, and low, normal and high become 0, 1 and 2; active
        ' "0" and "yes" give False, while "TRUE" and "" give True.
        File.WriteAllLines("/Application Data/" & msName & ".csv", {
            """Soap"",""x"",""bar"",""0"",""5"",""for hands""",
            "Tea,2,box,yes,low",
            """Jam"",,,"""",high",
            "Oil,1,l,TRUE,normal"})
        Run(Sub() App.mnuImport.PerformClick(),
            Sub() Choose(msName),
            Sub() Finished("4 records imported successfully!"),
            Sub() App.Close())
        ' The first column is skipped, and each row is joined as description, quantity, unit,
        ' priority, notes, active.
        Dim rows() As String = New ApplicationData(Folder & "\Test.spl").DataSet.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Skip(1))).ToArray
        Assert.Equal({"Soap|1|bar|1|for hands|False", "Tea|2|box|0||False", "Jam|1||2||True", "Oil|1|l|1||True"}, rows)
    End Sub

    <Fact>
    Public Sub HelpPagesOpenThroughXdgOpen()
        NewList()
        ' A shell script named xdg-open appends its first argument to the file "opened".
        File.WriteAllText(Folder & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & Folder & "/opened""" & vbLf)
        Shell("chmod +x """ & Folder & "/xdg-open""", AppWinStyle.Hide, True)
        Dim sPath As String = Environment.GetEnvironmentVariable("PATH")
        ' The test folder is put first on PATH, so the script is found before any real xdg-open.
        Environment.SetEnvironmentVariable("PATH", Folder & ":" & sPath)
        Try
            Run(Sub() App.MnuHelp.PerformClick(),
                Sub() App.mnuOptions.PerformClick(),
                Sub() Top(Of Options)().mnuHelp.PerformClick(),
                Sub() WaitFor(Function() File.Exists(Folder & "/opened") AndAlso File.ReadAllLines(Folder & "/opened").Length = 2),
                Sub() Top(Of Options)().mnuCancel.PerformClick(),
                Sub() App.Close())
        Finally
            ' PATH is restored even when a step fails, so later tests don't run the script.
            Environment.SetEnvironmentVariable("PATH", sPath)
        End Try
        ' The main Help page is opened first, then the Options help page, and the page must exist
        ' under AppPath.
        Assert.Equal({AppPath & "/help/help.html", AppPath & "/help/enablesms.html"}, File.ReadAllLines(Folder & "/opened"))
        Assert.True(File.Exists(AppPath & "/help/enablesms.html"))
    End Sub

End Class
