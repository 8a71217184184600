Imports Resco.Controls
Imports InTheHand.WindowsMobile.PocketOutlook

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class FolderTests

    ''' <summary>
    ''' NUnit reuses one fixture instance for all its tests, so each test that builds its set-up
    ''' here clears this list first.
    ''' </summary>
    Private ReadOnly sql As New List(Of String)

    ''' <summary>Adds the rows of a folder holding one list with the given items to the set-up.</summary>
    Private Sub Holding(ByVal name As String, ByVal isDefault As Integer, ByVal list As String, ByVal ParamArray items() As String)
        ' The values are pasted into the SQL text, so the names passed in must not contain a
        ' single quote.
        sql.AddRange({
            "INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('" & name & "', " & isDefault & ")",
            "INSERT INTO tblLists (fldListName, fldCat) VALUES ('" & list & "', '" & name & "')"})
        ' One tblListContent row per item. With no items the list stays empty, as in the renaming
        ' test.
        For Each i As String In items
            sql.Add("INSERT INTO tblListContent (fldListName, fldCat, fldItem) VALUES ('" & list & "', '" & name & "', '" & i & "')")
        Next
    End Sub

    <Test> Public Sub FoldersArePickedMadeDefaultRenamedWithTheirListsAndItemsAndAdded()
        sql.Clear()
        Holding("Work", 1, "Shopping", "Milk")
        Holding("Home", 0, "Garden", "Rake")
        ' The set-up rows are passed to Program.Seed before Program.Run starts the app.
        Program.Seed(sql.ToArray)
        Dim choice As AdvancedList = Nothing
        Program.Run(
            Sub(m)
                Screen.cmdCategory.PerformClick()
                choice = Screen.ladvChoice
                ' Only the two seeded folders are listed.
                Assert.That(Program.Names(choice), [Is].EqualTo("Home,Work"))
                Assert.That(Screen.lblChoiceHeader.Text, [Is].EqualTo(Program.Text("lbl_ChoiceHeader_Cat")))
                NoTextErrors(m)
                ' Tapping column 1 of row 0 makes Home current: it is stored in fldLastCatID,
                ' shown in the header, and its list Garden replaces the lists of Work.
                Program.Tap(choice, 0, 1)
                Assert.That(Program.Scalar("SELECT fldLastCatID FROM tblConfigs"), [Is].EqualTo("Home"))
                Assert.That(Screen.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_Cat") & "Home"))
                Assert.That(Program.Names(Screen.ladvList), [Is].EqualTo("Garden"))
                Screen.cmdCategory.PerformClick()
                ' Column 2 makes the tapped folder the default. The group_concat check proves Home
                ' is then the only row with fldDefault 1.
                Program.Tap(choice, 0, 2)
                Assert.That(Program.Scalar("SELECT group_concat(fldCatName) FROM tblCategory WHERE fldDefault = 1"), [Is].EqualTo("Home"))
                Assert.That(choice.DataRows(0)(2), [Is].EqualTo(12))
                ' Column 3 is queued, since it opens the modal frm_Enter that the next step
                ' handles.
                Program.Later(m, Sub() Program.Tap(choice, 0, 3))
            End Sub,
            Sub(f)
                Dim e As frm_Enter = CType(f, frm_Enter)
                Assert.That(e.lblHeader_Edit.Text, [Is].EqualTo(Program.Text("lbl_Header_EditCat")))
                Assert.That(e.detViewInsEdit.Items(0).Value, [Is].EqualTo("Home"))
                Assert.That(e.detViewInsEditDetails.Visible, [Is].False, "a folder has no details")
                ' The step built by Presses is run directly on f here, after the checks above.
                Presses(1, "House")(f)
            End Sub,
            Sub(m)
                ' Renaming moves the folder name into its lists, its items and modMain.wkCurrCat.
                Assert.That(Program.Scalar("SELECT fldCat FROM tblLists WHERE fldListName = 'Garden'"), [Is].EqualTo("House"))
                Assert.That(Program.Scalar("SELECT fldCat FROM tblListContent WHERE fldItem = 'Rake'"), [Is].EqualTo("House"))
                Assert.That(modMain.wkCurrCat, [Is].EqualTo("House"))
                ' cmdChoiceNew opens an empty entry screen, which the Presses(1, "Travel") step
                ' fills.
                Program.Later(m, Sub() Screen.cmdChoiceNew.PerformClick())
            End Sub,
            Presses(1, "Travel"),
            Sub(m)
                Assert.That(Program.Names(choice), [Is].EqualTo("House,Travel,Work"))
                Screen.cmdChoiceBack.PerformClick()
                ' cmdChoiceBack hides the folder choice and shows the main lists again, still with
                ' House current.
                Assert.That(Screen.pnlMainControl.Visible And Not Screen.pnlChoice.Visible)
                Assert.That(Screen.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_Cat") & "House"))
            End Sub)
    End Sub

    <Test> Public Sub RenamingOrDeletingTheCurrentFolderStoresTheFolderThatIsCurrentThen()
        sql.Clear()
        Holding("Work", 1, "Shopping")
        Holding("Home", 0, "Garden")
        ' Home, not the default Work, is the current folder when the app starts.
        sql.Add("UPDATE tblConfigs SET fldLastCatID = 'Home'")
        Program.Seed(sql.ToArray)
        Program.Run(
            Sub(m)
                Screen.cmdCategory.PerformClick()
                ' Row 0 is Home; column 3 opens its entry screen for renaming.
                Program.Later(m, Sub() Program.Tap(Screen.ladvChoice, 0, 3))
            End Sub,
            Presses(1, "House"),
            Sub(m)
                ' The stored current folder follows the rename.
                Assert.That(Program.Scalar("SELECT fldLastCatID FROM tblConfigs"), [Is].EqualTo("House"))
                ' Column 4 deletes the current folder House; answering No in the next step keeps
                ' its lists by moving them.
                Program.Later(m, Sub() Program.Tap(Screen.ladvChoice, 0, 4))
            End Sub,
            Program.Reply("msgQ_DelCat", "No"))
        ' A second Program.Run reads the stored folder again. After the delete it is expected to
        ' be the default, Work, which was current then.
        Program.Run(Sub(m) Assert.That(Screen.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_Cat") & "Work")))
    End Sub

    <Test> Public Sub TheFoldersToDoAndEntryScreensTakeThePortraitSquareOrLandscapeLayout()
        Program.Seed(FolderRow)
        Dim sizes() As Size = {New Size(240, 320), New Size(240, 214), New Size(320, 214)}
        Program.Run(
            Sub(m)
                Screen.cmdCategory.PerformClick()
                Dim seen As New List(Of String)
                For Each s As Size In sizes
                    ' The same three sizes are applied first to the main window and then, in the
                    ' next step, to the entry screen.
                    m.Size = s
                    ' Records the choice list size, the left edge of cmdChoiceNew and the X of
                    ' cell 2 in template 3 of ladvList.
                    seen.Add(Screen.ladvChoice.Size.ToString & Screen.cmdChoiceNew.Left & "," & Screen.ladvList.Templates(3).CellTemplates(2).Bounds.X)
                Next
                Assert.That(seen, [Is].EqualTo({"{Width=240, Height=214}122,203", "{Width=240, Height=134}122,203", "{Width=320, Height=134}162,283"}))
                Program.Later(m, Sub() Screen.cmdChoiceNew.PerformClick())
            End Sub,
            Sub(f)
                Dim e As frm_Enter = CType(f, frm_Enter)
                Dim seen As New List(Of String)
                For Each s As Size In sizes
                    f.Size = s
                    seen.Add(e.pnlHeader.Width & "," & e.pnlInsEditOut.Left)
                Next
                Assert.That(seen, [Is].EqualTo({"240,0", "227,0", "307,35"}))
                ' Button 0 leaves the entry screen without saving anything.
                Presses(0)(f)
            End Sub)
    End Sub

    <Test> Public Sub DeletingAFolderTakesItsListsItemsAndTasksOnYesMovesItsListsOnNoAndSparesTheDefault()
        sql.Clear()
        Holding("Work", 1, "Shopping", "Milk")
        Holding("Home", 0, "Garden", "Rake", "Hose")
        Holding("Trip", 0, "Bags", "Passport")
        sql.Add("UPDATE tblConfigs SET fldLastCatID = 'Home'")
        Program.Seed(sql.ToArray)
        Dim oid As Integer
        Dim choice As AdvancedList = Nothing
        Program.Run(
            Sub(m)
                ' A real device task linked to Rake through fldOID, so the delete can be checked
                ' to remove it.
                Dim task As Task = clsTask.po.Tasks.Items.AddNew()
                task.Subject = "Rake (Garden)"
                task.Update()
                oid = task.ItemId.Value
                Program.Execute("UPDATE tblListContent SET fldOID = @p0 WHERE fldItem = 'Rake'", oid)
                Screen.cmdCategory.PerformClick()
                choice = Screen.ladvChoice
                ' Row 2 is the default Work. Deleting it only shows msgInf_Standard, which the
                ' next step acknowledges with OK, and Work stays.
                Program.Later(m, Sub() Program.Tap(choice, 2, 4))
            End Sub,
            Program.Reply("msgInf_Standard", "OK"),
            Sub(m) Program.Later(m, Sub() Program.Tap(choice, 0, 4)),
            Program.Reply("msgQ_DelCat", "Yes"),
            Sub(m)
                Assert.That(Program.Count("tblCategory WHERE fldCatName = 'Home'"), [Is].EqualTo(0))
                Assert.That(Program.Count("tblLists WHERE fldCat = 'Home'"), [Is].EqualTo(0))
                Assert.That(Program.Count("tblListContent WHERE fldCat = 'Home'"), [Is].EqualTo(0))
                ' PimItem.FromItemId throws ArgumentException once the linked task no longer
                ' exists.
                Assert.Throws(Of ArgumentException)(Sub() PimItem.FromItemId(New ItemId(oid)), "its device task")
                ' With Home gone, the default Work becomes current and is stored.
                Assert.That(modMain.wkCurrCat, [Is].EqualTo("Work"))
                Assert.That(Program.Scalar("SELECT fldLastCatID FROM tblConfigs"), [Is].EqualTo("Work"))
                Assert.That(Program.Names(choice), [Is].EqualTo("Trip,Work"))
                ' Row 0 is now Trip; answering No moves its list and its item into the default
                ' Work.
                Program.Later(m, Sub() Program.Tap(choice, 0, 4))
            End Sub,
            Program.Reply("msgQ_DelCat", "No"),
            Sub(m)
                Assert.That(Program.Names(choice), [Is].EqualTo("Work"))
                ' Bags and Passport now belong to Work, alongside Shopping and Milk.
                Assert.That(Program.Scalar("SELECT group_concat(fldListName) FROM tblLists WHERE fldCat = 'Work'"), [Is].EqualTo("Shopping,Bags"))
                Assert.That(Program.Scalar("SELECT group_concat(fldItem) FROM tblListContent WHERE fldCat = 'Work'"), [Is].EqualTo("Milk,Passport"))
            End Sub)
    End Sub

    <Test> Public Sub TheWindowAndItsToolbarKeepTheirSizeAcrossScreenSwitches()
        sql.Clear()
        Holding("Work", 1, "Shopping", "Milk")
        Program.Seed(sql.ToArray)
        Program.Run(
            Sub(m)
                ' Size and toolbar bounds are taken before switching to the folder choice and back
                ' twice.
                Dim size As Size = m.Size, bar As Rectangle = Screen.tbarMain.Bounds
                For i As Integer = 1 To 2
                    Screen.cmdCategory.PerformClick()
                    Screen.cmdChoiceBack.PerformClick()
                Next
                Assert.That(m.Size, [Is].EqualTo(size))
                Assert.That(Screen.tbarMain.Bounds, [Is].EqualTo(bar))
            End Sub)
    End Sub
End Class
