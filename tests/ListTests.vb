Imports Resco.Controls
Imports InTheHand.WindowsMobile.PocketOutlook

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ListTests
    ''' <summary>Folders Work (default) and Home; Work holds Hardware (high) and Groceries (Milk open,
    ''' Bread done); Home holds a Groceries list of its own with Rake.</summary>
    Private Shared Sub Setup(ByVal ParamArray sql() As String)
        ' The caller's statements run after the fixed rows, so they can update rows seeded here.
        Program.Seed(New String() {
                "INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Work', 1)",
                "INSERT INTO tblCategory (fldCatName) VALUES ('Home')",
                "INSERT INTO tblLists (fldListName, fldCat, fldPriority) VALUES ('Hardware', 'Work', 2)",
                "INSERT INTO tblLists (fldListName, fldCat) VALUES ('Groceries', 'Work')",
                "INSERT INTO tblLists (fldListName, fldCat) VALUES ('Groceries', 'Home')",
                "INSERT INTO tblListContent (fldListName, fldCat, fldItem) VALUES ('Groceries', 'Work', 'Milk')",
                "INSERT INTO tblListContent (fldListName, fldCat, fldItem, fldBilled) VALUES ('Groceries', 'Work', 'Bread', 1)",
                "INSERT INTO tblListContent (fldListName, fldCat, fldItem) VALUES ('Groceries', 'Home', 'Rake')"}.Concat(sql).ToArray)
    End Sub

    Private Shared ReadOnly Property Main As frm_Main
        Get
            Return modMain.frmMain
        End Get
    End Property

    ''' <summary>No text on the form, in its lists' rows or in its detail views is a language error.</summary>
    Friend Shared Sub AssertTexts(ByVal c As Control)
        Assert.That(c.Text, Does.Not.Contain("***ERR"), c.Name)
        If TypeOf c Is AdvancedList Then
            For Each r As Row In CType(c, AdvancedList).DataRows
                ' The Row's non-public data field is read by reflection so every cell is checked,
                ' not just a fixed range; this relies on Row holding its cells in a field named
                ' data.
                Dim data = CType(GetType(Row).GetField("data", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(r), Object())
                Assert.That(String.Join("|", data), Does.Not.Contain("***ERR"), c.Name)
            Next
        End If
        For Each child As Control In c.Controls
            AssertTexts(child)
        Next
    End Sub

    <Test> Public Sub ListsScreenCountsEachListAndATapExpandsAndCollapsesIt()
        Setup()
        Program.Run(
            Sub(f)
                Dim list As AdvancedList = Main.ladvList
                ' Only the lists of the default folder Work are shown, with Hardware (priority 2)
                ' first; Home's Groceries is left out.
                Assert.That(Program.Names(list), [Is].EqualTo("Hardware,Groceries"))
                ' Work's Groceries has Milk open and Bread done: 1 open, 2 in total.
                Assert.That(list.DataRows(1)(6), [Is].EqualTo("1 " & Program.Text("lbl_Open")))
                Assert.That(list.DataRows(1)(7), [Is].EqualTo("2 " & Program.Text("lbl_SumCount")))
                ' Tapping cell 1 expands Groceries, whose items follow it as the starred names,
                ' and selects it.
                Program.Tap(list, 1, 1)
                Assert.That(Program.Names(list), [Is].EqualTo("Hardware,Groceries,Bread*,Milk*"))
                Assert.That(list.SelectedRow, [Is].SameAs(list.DataRows(1)))
                ' Tapping the other list collapses Groceries and selects Hardware.
                Program.Tap(list, 0, 1)
                Assert.That(Program.Names(list), [Is].EqualTo("Hardware,Groceries"))
                Assert.That(list.SelectedRow, [Is].SameAs(list.DataRows(0)))
                ' Two taps on the same row expand and then collapse it, and the second leaves
                ' nothing selected.
                Program.Tap(list, 1, 1)
                Program.Tap(list, 1, 1)
                Assert.That(Program.Names(list), [Is].EqualTo("Hardware,Groceries"))
                Assert.That(list.SelectedRow, [Is].Null)
            End Sub)
    End Sub

    <Test> Public Sub AddListsSavesSeveralIntoTheChosenFolderAndOkCommitsThem()
        Setup()
        Program.Run(
            Sub(f) Program.Later(f, Sub() Main.cmdAddList.PerformClick()),
            Sub(dialog)
                Dim d = CType(dialog, frm_Enter)
                ' Tools is saved with the defaults, folder Work and priority 1.
                d.detViewInsEdit.Items(0).Value = "Tools"
                d.cmdSave.PerformClick()
                ' cmdDetails shows the details view, where item 2 holds the folder.
                d.cmdDetails.PerformClick()
                d.detViewInsEdit.Items(0).Value = "Seeds"
                d.detViewInsEditDetails.Items(2).Value = "Home"
                d.cmdPriorHigh.PerformClick()
                d.cmdSave.PerformClick()
                ' Plants is typed but not saved, so advList holds only the two saved lists; OK
                ' still commits Plants with the folder and priority left from Seeds.
                d.detViewInsEdit.Items(0).Value = "Plants"
                Assert.That(d.advList.DataRows.Count, [Is].EqualTo(2))
                Program.Press(d.tbarMain, 1)
            End Sub,
            Sub(f)
                ' Seeds and Plants went to Home, so only Tools joins the Work lists.
                Assert.That(Program.Names(Main.ladvList), [Is].EqualTo("Hardware,Groceries,Tools"))
                Assert.That(Program.Count("tblLists WHERE fldListName = 'Tools' AND fldCat = 'Work' AND fldPriority = 1"), [Is].EqualTo(1))
                Assert.That(Program.Count("tblLists WHERE fldListName IN ('Seeds', 'Plants') AND fldCat = 'Home' AND fldPriority = 2"), [Is].EqualTo(2))
            End Sub)
    End Sub

    <Test> Public Sub AddListRefusesADuplicateAndBackRollsTheDialogsEntriesBack()
        Setup("UPDATE tblConfigs SET fldAutoTask = 1")
        Program.Run(
            Sub(f) Program.Later(f, Sub() Main.cmdAddList.PerformClick()),
            Sub(dialog)
                Dim d = CType(dialog, frm_Enter)
                d.detViewInsEdit.Items(0).Value = "Groceries"
                Program.Later(d, Sub() d.cmdSave.PerformClick())
            End Sub,
            Program.Reply("msgErr_ListExists", "OK"),
            Sub(dialog)
                Dim d = CType(dialog, frm_Enter)
                ' The refused duplicate was not added to the dialog's list.
                Assert.That(d.advList.DataRows.Count, [Is].EqualTo(0))
                d.detViewInsEdit.Items(0).Value = "Tools"
                d.cmdSave.PerformClick()
                ' Save writes the list to the table at once, before OK.
                Assert.That(Program.Count("tblLists WHERE fldListName = 'Tools'"), [Is].EqualTo(1))
                ' Back asks whether to abort; Yes removes the saved Tools again, leaving the three
                ' seeded lists.
                Program.Later(d, Sub() Program.Press(d.tbarMain, 0))
            End Sub,
            Program.Reply("msgQ_AbortInsert", "Yes"),
            Sub(f)
                Assert.That(Program.Count("tblLists"), [Is].EqualTo(3))
                Assert.That(Program.Names(Main.ladvList), [Is].EqualTo("Hardware,Groceries"))
            End Sub)
    End Sub

    <Test> Public Sub EditAListRenamesAndMovesItWithItsItems()
        Setup()
        Program.Run(
            Sub(f) Program.Later(f, Sub() Program.Tap(Main.ladvList, 1, 4)),
            Sub(dialog)
                ' Cell 4 of a list row opens it for editing, filled with its name and folder.
                Dim d = CType(dialog, frm_Enter)
                Assert.That(d.detViewInsEdit.Items(0).Value, [Is].EqualTo("Groceries"))
                Assert.That(d.detViewInsEditDetails.Items(2).Value, [Is].EqualTo("Work"))
                d.detViewInsEdit.Items(0).Value = "Food"
                d.detViewInsEditDetails.Items(2).Value = "Home"
                ' Details item 0 is set here and read back as fldEnds below.
                d.detViewInsEditDetails.Items(0).Value = New Date(2027, 1, 10)
                d.cmdPriorHigh.PerformClick()
                Program.Press(d.tbarMain, 1)
            End Sub,
            Sub(f)
                ' Moving Groceries to Home leaves only Hardware in Work.
                Assert.That(Program.Names(Main.ladvList), [Is].EqualTo("Hardware"))
                Assert.That(Program.Count("tblLists WHERE fldListName = 'Food' AND fldCat = 'Home' AND fldPriority = 2"), [Is].EqualTo(1))
                Assert.That(Program.Scalar("SELECT fldEnds FROM tblLists WHERE fldListName = 'Food'"), [Is].EqualTo(New Date(2027, 1, 10)))
                ' Milk and Bread move with the list, while Home's own Groceries keeps Rake under
                ' the old name.
                Assert.That(Program.Count("tblListContent WHERE fldListName = 'Food' AND fldCat = 'Home'"), [Is].EqualTo(2))
                Assert.That(Program.Count("tblListContent WHERE fldListName = 'Groceries'"), [Is].EqualTo(1))
            End Sub)
    End Sub

    <Test> Public Sub EditAListRefusesANameTakenInTheFolderItGoesTo()
        Setup("INSERT INTO tblLists (fldListName, fldCat) VALUES ('Seeds', 'Home')")
        ' The press goes through Program.Later, like the other presses here that lead to a message
        ' box.
        Dim ok As Action(Of Form) = Sub(dialog) Program.Later(dialog, Sub() Program.Press(CType(dialog, frm_Enter).tbarMain, 1))
        Program.Run(
            Sub(f) Program.Later(f, Sub() Program.Tap(Main.ladvList, 1, 4)),
            Sub(dialog)
                ' Moving Groceries into Home clashes with Home's own Groceries.
                CType(dialog, frm_Enter).detViewInsEditDetails.Items(2).Value = "Home"
                ok(dialog)
            End Sub,
            Program.Reply("msgErr_ListExists", "OK"),
            Sub(dialog)
                ' Renaming to Seeds, with the folder still Home, clashes with the seeded Seeds
                ' list there.
                CType(dialog, frm_Enter).detViewInsEdit.Items(0).Value = "Seeds"
                ok(dialog)
            End Sub,
            Program.Reply("msgErr_ListExists", "OK"),
            Sub(dialog) Program.Press(CType(dialog, frm_Enter).tbarMain, 0),
            Sub(f) Assert.That(Program.Count("tblLists WHERE fldCat = 'Home'"), [Is].EqualTo(2)))
    End Sub

    <Test> Public Sub EditAListFromItsExpandedRowKeepsThatListExpanded()
        Setup()
        Program.Run(
            Sub(f)
                ' Groceries is expanded before it is edited.
                Program.Tap(Main.ladvList, 1, 1)
                Program.Later(f, Sub() Program.Tap(Main.ladvList, 1, 4))
            End Sub,
            Sub(dialog)
                CType(dialog, frm_Enter).detViewInsEdit.Items(0).Value = "Food"
                CType(dialog, frm_Enter).cmdPriorHigh.PerformClick()
                Program.Press(CType(dialog, frm_Enter).tbarMain, 1)
            End Sub,
            Sub(f)
                ' Food, now high priority like Hardware, comes first and stays expanded with its
                ' items.
                Assert.That(Program.Names(Main.ladvList), [Is].EqualTo("Food,Bread*,Milk*,Hardware"))
                Program.Later(f, Sub() Program.Tap(Main.ladvList, 0, 4))
            End Sub,
            Sub(dialog)
                CType(dialog, frm_Enter).detViewInsEdit.Items(0).Value = "Hardware"
                CType(dialog, frm_Enter).detViewInsEditDetails.Items(2).Value = "Home"
                Program.Press(CType(dialog, frm_Enter).tbarMain, 1)
            End Sub,
            Sub(f) Assert.That(Main.ladvList.SelectedRow, [Is].Null, "the moved list's name is another list's here"))
    End Sub

    <Test> Public Sub DeleteAListTakesItsItemsAndTheirDeviceTasks()
        ' Milk gets fldOID 1, and a device task named after the item and its list is made for it.
        Setup("UPDATE tblListContent SET fldOID = 1 WHERE fldItem = 'Milk'")
        ' The task's subject is the item name followed by the list name in parentheses.
        Dim t As Task = New OutlookSession().Tasks.Items.AddNew()
        t.Subject = "Milk (Groceries)"
        t.Update()
        Program.Run(
            Sub(f) Program.Later(f, Sub() Program.Tap(Main.ladvList, 1, 5)),
            Program.Reply("msgQ_DelList", "Yes"),
            Sub(f)
                Assert.That(Program.Names(Main.ladvList), [Is].EqualTo("Hardware"))
                ' Only the Work list goes; Home's Groceries and its Rake remain.
                Assert.That(Program.Count("tblLists WHERE fldCat = 'Work'"), [Is].EqualTo(1))
                Assert.That(Program.Count("tblListContent WHERE fldCat = 'Work'"), [Is].EqualTo(0))
                Assert.That(Program.Count("tblListContent WHERE fldCat = 'Home'"), [Is].EqualTo(1))
                Assert.That(New OutlookSession().Tasks.Items, [Is].Empty)
            End Sub)
    End Sub

    <Test> Public Sub ClosingFromFoldersOrToDoGoesBackToListsAndExitInTheFileMenuQuits()
        Setup()
        Program.Run(
            Sub(f)
                Dim m As frm_Main = Main
                ' On the folder screen, Close acts as back: the form stays open and the lists menu
                ' shows again.
                m.cmdCategory.PerformClick()
                Assert.That(m.pnlChoice.Visible)
                m.Close()
                Assert.That(m.pnlMenu.Visible And Not m.pnlChoice.Visible And Not m.IsDisposed)
                Program.Tap(m.ladvList, 1, 2)
                Assert.That(m.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_List") & "Groceries"))
                ' Closing the to-do screen returns to the lists, under the folder's header.
                m.Close()
                Assert.That(m.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_Cat") & "Work"))
                Assert.That(m.pnlMenu.Visible And Not m.IsDisposed)
                m.sysMenuData.PerformClick()
                Assert.That(m.advL_MenuSys.DataRows(3)(1), [Is].EqualTo(Program.Text("mnuFile_Exit")))
                ' The file menu must fit inside the window so Exit can be tapped.
                Assert.That(m.advL_MenuSys.Bottom, [Is].LessThanOrEqualTo(m.ClientSize.Height), "Exit is on the window")
                Program.Tap(m.advL_MenuSys, 3, 1)
                ' Exit closes every open form.
                Assert.That(Application.OpenForms.Count, [Is].EqualTo(0))
            End Sub)
    End Sub

    <Test> Public Sub ListsScreenAndAddDialogPickPortraitSquareOrLandscapeLayout()
        Setup()
        ' Portrait, square and landscape, in that order.
        Dim sizes = {New Size(240, 320), New Size(240, 210), New Size(320, 240)}
        Program.Run(
            Sub(f)
                Dim widths As New List(Of String)
                For Each s As Size In sizes
                    f.Size = s
                    widths.Add(String.Format("{0}x{1} {2}", Main.ladvList.Width, Main.ladvList.Height, Main.cmdAddList.Left))
                Next
                ' Each entry holds the list's width and height and the add button's left edge; the
                ' button stays 29 pixels from the right edge (240 - 29 = 211, 320 - 29 = 291).
                Assert.That(widths, [Is].EqualTo({"240x214 211", "240x134 211", "320x134 291"}))
                Program.Later(f, Sub() Main.cmdAddList.PerformClick())
            End Sub,
            Sub(dialog)
                Dim d = CType(dialog, frm_Enter)
                Dim panels As New List(Of Size)
                For Each s As Size In sizes
                    d.Size = s
                    panels.Add(d.pnlControl.Size)
                Next
                ' pnlControl keeps a height of 268 and a width of 240, 227 and 307; the last two
                ' are 13 less than the window width.
                Assert.That(panels, [Is].EqualTo({New Size(240, 268), New Size(227, 268), New Size(307, 268)}))
                Assert.That(d.pnlInsEditOut.Left, [Is].EqualTo(35))
                Program.Press(d.tbarMain, 0)
            End Sub)
    End Sub

    <Test> Public Sub ScreensShowTheTextsOfTheLanguageFile()
        Setup()
        Program.Run(
            Sub(f)
                Dim m As frm_Main = Main
                Assert.That(m.cmdCategory.Text, [Is].EqualTo(Program.Text("cmd_Category")))
                Assert.That(m.sysMenuData.Text, [Is].EqualTo(Program.Text("mnu_File")))
                ' Groceries is expanded and the file menu opened, so their rows are checked as
                ' well.
                Program.Tap(m.ladvList, 1, 1)
                m.sysMenuData.PerformClick()
                AssertTexts(m)
                m.cmdCategory.PerformClick()
                Assert.That(m.lblChoiceHeader.Text, [Is].EqualTo(Program.Text("lbl_ChoiceHeader_Cat")))
                AssertTexts(m)
                m.cmdChoiceBack.PerformClick()
                ' Cell 2 opens the to-do screen of Groceries.
                Program.Tap(m.ladvList, 1, 2)
                AssertTexts(m)
                m.cmdChoiceBack.PerformClick()
                Program.Later(m, Sub() m.cmdAddList.PerformClick())
            End Sub,
            Sub(dialog)
                ' The details are shown so their texts are checked too.
                CType(dialog, frm_Enter).cmdDetails.PerformClick()
                Assert.That(CType(dialog, frm_Enter).cmdSave.Text, [Is].EqualTo(Program.Text("cmd_Save")))
                AssertTexts(dialog)
                Program.Press(CType(dialog, frm_Enter).tbarMain, 0)
            End Sub,
            Sub(f) Program.Later(f, Sub() Program.Tap(Main.ladvList, 1, 4)),
            Sub(dialog)
                ' The edit dialog, opened from cell 4, is checked the same way.
                AssertTexts(dialog)
                Program.Press(CType(dialog, frm_Enter).tbarMain, 0)
            End Sub)
    End Sub

    <Test> Public Sub TextsFallBackToEnglishWithoutAFileForTheLanguage()
        ' The thread culture is saved and restored in Finally, so the next tests keep it even if
        ' an assert fails.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' With German chosen and no German file for CheckIt, texts must come from English.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim texts As New int_pW_LanguageText("CheckIt")
            Assert.That(texts.getMessage("mnu_File"), [Is].EqualTo("File"))
            ' An unknown key yields the marker that the ***ERR checks in the other tests look for.
            Assert.That(texts.getMessage("no_such_text"), [Is].EqualTo("***ERR POS***"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
