Imports InTheHand.WindowsMobile.PocketOutlook

''' <summary>
''' Checks how list items and device tasks stay linked: an item's fldOID holds the store id of its
''' task, or 0 when it has none. Prepare seeds a later start's database and writes the matching
''' tasks into the emptied store. Each test then runs steps that tick items in the tasks dialog,
''' enter or edit items, import tasks or change the store while the program runs. Afterwards it
''' checks the rows by SQL and the tasks through a new OutlookSession.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class TaskTests
    ''' <summary>
    ''' With fldDelItemByTask 0 an item whose task is deleted on the device is deleted too; with 1
    ''' it only gets fldOID 0.
    ''' </summary>
    Private Const Del As String = "fldDelItemByTask = 0", Unlink As String = "fldDelItemByTask = 1"

    ' A later start's database: folder Work (default, last shown) with list Shop holding the given
    ' open items (dated 3/1/2026, normal priority); the first `linked` of them linked to device
    ' tasks made from them (ids 1, 2... of the emptied task store). config: settings as SQL SET assignments.
    Private Sub Prepare(ByVal config As String, ByVal linked As Integer, ByVal ParamArray items() As String)
        Dim sql As New List(Of String) From {
            "INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Work', 1)",
            "INSERT INTO tblLists (fldListName, fldCat) VALUES ('Shop', 'Work')"}
        ' Item i gets fldOID i + 1 while i < linked: with linked 2 of Apples, Bread and Milk that
        ' is 1, 2 and 0. Names go into the SQL as they are, so they must hold no quote.
        For i As Integer = 0 To items.Length - 1
            sql.Add("INSERT INTO tblListContent (fldListName, fldCat, fldItem, fldInsert, fldEnds, fldFinish, fldOID, fldNote) VALUES ('Shop', 'Work', '" &
                    items(i) & "', '2026-03-01 00:00:00', '2026-03-01 00:00:00', '1753-01-01 00:00:00', " & If(i < linked, i + 1, 0) & ", '')")
        Next
        sql.Add("UPDATE tblConfigs SET fldLastCatID = 'Work', " & config)
        Program.Seed(sql.ToArray)
        ' Made in item order right after Seed emptied the store, so the i-th task gets id i + 1,
        ' the fldOID set above.
        For i As Integer = 0 To linked - 1
            Dim t As New Task With {.Subject = items(i) & " (Shop)", .Categories = "Work", .StartDate = #3/1/2026#, .DueDate = #3/1/2026#}
            t.Update()
        Next
    End Sub

    Private Function Tasks() As List(Of Task)
        Return New OutlookSession().Tasks.Items
    End Function

    Private Function TaskOf(ByVal id As Integer) As Task
        Return CType(PimItem.FromItemId(New ItemId(id)), Task)
    End Function

    Private Function Oid(ByVal item As String) As Object
        Return Program.Scalar("SELECT fldOID FROM tblListContent WHERE fldItem = @p0", item)
    End Function

    ''' <summary>
    ''' A task in folder Home, due 3/6, of high importance and with a body; it is saved, given its
    ''' completion state and saved again, and its store id is returned.
    ''' </summary>
    Private Function Store(ByVal subject As String, ByVal complete As Boolean) As Integer
        Dim t As New Task With {.Subject = subject, .Categories = "Home", .StartDate = #3/2/2026#, .DueDate = #3/6/2026#, .Importance = Importance.High, .Body = "note of " & subject}
        t.Update()
        t.Complete = complete
        t.Update()
        Return t.ItemId.Value
    End Function

    ' The task goes from the store without a word to the program.
    Private Sub Forget(ByVal id As Integer)
        Dim doc As New Xml.XmlDocument, store As String = Path.Combine(Program.Folder, "tasks.xml")
        doc.Load(store)
        doc.DocumentElement.RemoveChild(doc.SelectSingleNode("/tasks/task[id='" & id & "']"))
        doc.Save(store)
    End Sub

    Private Function Row(ByVal item As String) As Resco.Controls.Row
        For Each r As Resco.Controls.Row In modMain.frmMain.ladvList.DataRows
            If r.TemplateIndex = 2 AndAlso r(1).ToString = item Then Return r
        Next
        Return Nothing
    End Function

    Private Sub Expand(ByVal main As Form)
        ' Row 0 is the list Shop; tapping its name shows its items below it, so row 1 is then its
        ' first item.
        Program.Tap(modMain.frmMain.ladvList, 0, 1)
    End Sub

    ' The steps after these run on the dialog that they open.
    Private Sub OpenTasksDialog(ByVal main As Form)
        Expand(main)
        ' Cell 8 of a list row opens the tasks dialog for that list.
        Program.Later(main, Sub() Program.Tap(modMain.frmMain.ladvList, 0, 8))
    End Sub

    Private Sub OpenTaskImport(ByVal main As Form)
        ' Opens the import dialog itself, not through the data menu, which refuses the import in
        ' these tests.
        Program.Later(main, Sub() Call New frm_TaskImport().ShowDialog())
    End Sub

    Private Function Tick(ByVal ParamArray states() As Boolean) As Action(Of Form)
        Return Sub(d)
                   Dim f As frm_Task = CType(d, frm_Task)
                   For i As Integer = 0 To states.Length - 1
                       CType(f.dtvItems.Items(i), Resco.Controls.ItemCheckBox).Checked = states(i)
                   Next
                   Program.Press(f.tbarMain, 1)
               End Sub
    End Function

    ' A step on the tasks dialog: it shows this many items; the header box is set to state, then OK.
    Private Function TickAll(ByVal shown As Integer, ByVal state As CheckState) As Action(Of Form)
        Return Sub(d)
                   Dim f As frm_Task = CType(d, frm_Task)
                   Assert.That(f.dtvItems.Items.Count, [Is].EqualTo(shown))
                   ' Item 0 of dtvListName is the header box: Checked ticks all the items shown,
                   ' Unchecked unticks them all.
                   CType(f.dtvListName.Items(0), Resco.Controls.ItemCheckBox).CheckState = state
                   Program.Press(f.tbarMain, 1)
               End Sub
    End Function

    <Test> Public Sub TasksDialogLinksTickedItemsAndUnlinksUnticked()
        Prepare(Del, 0, "Apples", "Bread", "Milk")
        ' Apples and Bread get tasks of their own, while Milk stays at fldOID 0.
        Program.Run(AddressOf OpenTasksDialog, Tick(True, True, False))
        Dim a As Integer = Oid("Apples"), b As Integer = Oid("Bread")
        Assert.That(a <> 0 And b <> 0 And a <> b And Oid("Milk") = 0)
        Assert.That(TaskOf(a).Subject, [Is].EqualTo("Apples (Shop)"))
        Assert.That(Tasks().Count, [Is].EqualTo(2))
        ' Unticking all the items removes both tasks and sets every fldOID back to 0.
        Program.Run(AddressOf OpenTasksDialog, Tick(False, False, False))
        Assert.That(Program.Count("tblListContent WHERE fldOID = 0"), [Is].EqualTo(3))
        Assert.That(Tasks(), [Is].Empty)
    End Sub

    <Test> Public Sub UntickingAnItemWhoseTaskIsGoneUnlinksIt()
        Prepare(Del, 1, "Apples")
        ' The task is gone from the store before the dialog opens; unticking must still unlink the
        ' item.
        Program.Run(Sub(m) Forget(1), AddressOf OpenTasksDialog, Tick(False))
        Assert.That(Oid("Apples"), [Is].EqualTo(0))
    End Sub

    <Test> Public Sub TasksDialogOpensOnTheTappedList()
        Prepare(Del, 0, "Apples", "Bread")
        Program.Run(Sub(m)
                        Program.Execute("INSERT INTO tblLists (fldListName, fldCat) VALUES ('Hardware', 'Work')")
                        Program.Execute("INSERT INTO tblListContent (fldListName, fldCat, fldItem) VALUES ('Hardware', 'Work', 'Nails')")
                        ' Reloads the main list, so that the new list and its item show as rows.
                        modMain.frmMain.LoadChoiceData()
                        Program.Tap(modMain.frmMain.ladvList, 1, 1)
                        ' Opens an entry dialog, which the next step cancels at once with button
                        ' 0, before the tasks dialog opens.
                        Program.Later(m, Sub() Program.Tap(modMain.frmMain.ladvList, 0, 4))
                    End Sub,
                    Sub(d) Program.Press(CType(d, frm_Enter).tbarMain, 0),
                    Sub(m) Program.Later(m, Sub() Program.Tap(modMain.frmMain.ladvList, 1, 8)),
                    Sub(d)
                        ' The header shows the list of the tapped row, Shop, not Hardware.
                        Assert.That(CType(d, frm_Task).dtvListName.Items(0).Text, [Is].EqualTo("Shop"))
                        Tick(True, True)(d)
                    End Sub)
        Assert.That(TaskOf(Oid("Bread")).Subject, [Is].EqualTo("Bread (Shop)"))
    End Sub

    <Test> Public Sub TasksDialogHeaderBoxTicksAllAndExportSettingLeavesCompletedOut()
        Prepare(Unlink, 0, "Apples", "Bread", "Milk")
        ' Milk is completed (fldBilled 1) before the dialog opens; with fldAdd3 as Prepare leaves
        ' it, the dialog still shows all three items.
        Program.Run(Sub(m) Program.Execute("UPDATE tblListContent SET fldBilled = 1 WHERE fldItem = 'Milk'"),
                    AddressOf OpenTasksDialog, TickAll(3, CheckState.Checked))
        Assert.That(Program.Count("tblListContent WHERE fldOID = 0"), [Is].EqualTo(0))
        ' Milk's task is completed, as its item was billed.
        Assert.That(TaskOf(Oid("Milk")).Complete)
        ' With '1' the export digit leaves completed items out, so the dialog shows only Apples
        ' and Bread, and Milk keeps its task.
        Program.Execute("UPDATE tblConfigs SET fldAdd3 = '1'")
        Program.Run(AddressOf OpenTasksDialog, TickAll(2, CheckState.Unchecked))
        Assert.That(Program.Count("tblListContent WHERE fldOID = 0"), [Is].EqualTo(2))
        Assert.That(Tasks().Count, [Is].EqualTo(1))
    End Sub

    <Test> Public Sub NewItemGetsItsTaskEditingUpdatesItCancellingDeletesIt()
        ' fldAutoTask 1 gives each new item its task; the list starts empty, so row 0 is Shop
        ' alone.
        Prepare(Unlink & ", fldAutoTask = 1", 0)
        ' Cell 3 of the list row opens the entry dialog for a new item.
        Program.Run(Sub(m) Program.Later(m, Sub() Program.Tap(modMain.frmMain.ladvList, 0, 3)),
                    Sub(d)
                        Dim e As frm_Enter = CType(d, frm_Enter)
                        e.detViewInsEdit.Items(0).Value = "Eggs"
                        e.cmdPriorHigh.PerformClick()
                        e.detViewInsEditDetails.Items(0).Value = #3/2/2026#
                        e.detViewInsEditDetails.Items(1).Value = #3/5/2026#
                        e.detViewInsEditDetails.Items("fldNote").Value = "free range"
                        Program.Press(e.tbarMain, 1)
                    End Sub,
                    AddressOf Expand,
                    Sub(m) Program.Later(m, Sub() Program.Tap(modMain.frmMain.ladvList, 1, 2)),
                    Sub(d)
                        Dim e As frm_Enter = CType(d, frm_Enter)
                        ' This choice, together with the new note, must end in a completed task
                        ' whose body is that note.
                        CType(e.detViewInsEditDetails.Items(2), Resco.Controls.ItemComboBox).SelectedIndex = 1
                        e.detViewInsEditDetails.Items("fldNote").Value = "brown"
                        Program.Press(e.tbarMain, 1)
                    End Sub,
                    Sub(m) Program.Later(m, Sub() Program.Tap(modMain.frmMain.ladvList, 0, 3)),
                    Sub(d)
                        Dim e As frm_Enter = CType(d, frm_Enter)
                        e.detViewInsEdit.Items(0).Value = "Flour"
                        ' cmdSave stores Flour and its task while the dialog stays open;
                        ' cancelling after that asks, and Yes removes both.
                        e.cmdSave.PerformClick()
                        Assert.That(Tasks().Count, [Is].EqualTo(2))
                        Program.Later(d, Sub() Program.Press(e.tbarMain, 0))
                    End Sub,
                    Sub(box) Program.Answer(box, "Yes"))
        Dim t As Task = TaskOf(Oid("Eggs"))
        ' The category is the folder, Work, and the subject adds the list name.
        Assert.That(t.Subject & "|" & t.Categories & "|" & t.Importance.ToString & "|" & t.StartDate & "|" & t.DueDate, [Is].EqualTo("Eggs (Shop)|Work|High|" & #3/2/2026# & "|" & #3/5/2026#))
        Assert.That(t.Body = "brown" And t.Complete)
        Assert.That(Tasks().Count, [Is].EqualTo(1))
        Assert.That(Oid("Flour"), [Is].Null)
    End Sub

    <Test> Public Sub TaskImportIsRefusedUnregisteredAndBehindTheLicenceImportsTickedTasks()
        Prepare(Unlink, 1, "Apples")
        Dim call1 As Integer = Store("Call Bob", True)
        Store("Pay rent", False)
        ' Row 1 of the data menu is the import, refused here with a message box; the next step
        ' opens the dialog directly.
        Program.Run(Sub(m) Program.Choose(modMain.frmMain.sysMenuData, 1),
                    Program.Reply("msgInf_NoTasksImpInShareware", "OK"),
                    AddressOf OpenTaskImport,
                    Sub(d)
                        Dim f As frm_TaskImport = CType(d, frm_TaskImport)
                        ' Two tasks are offered, Call Bob first; Apples' task is linked already
                        ' and is not offered.
                        Assert.That(f.dtvItems.Items.Count, [Is].EqualTo(2))
                        CType(f.dtvItems.Items(0), Resco.Controls.ItemCheckBox).Checked = True
                        f.cmdSave.PerformClick()
                        ' The imported task leaves the dialog's list at once.
                        Assert.That(f.dtvItems.Items.Count, [Is].EqualTo(1))
                        Program.Press(f.tbarMain, 0)
                    End Sub)
        ' Imported into Shop of Work: High gives priority 2, the completed task fldBilled 1, and
        ' the body becomes the note.
        Assert.That(Program.Scalar("SELECT fldListName || fldCat || fldItem || fldPriority || fldBilled || fldNote FROM tblListContent WHERE fldOID = @p0", call1), [Is].EqualTo("ShopWorkCall Bob21note of Call Bob"))
        Assert.That(Program.Scalar("SELECT COUNT(*) FROM tblListContent WHERE fldOID = @p0 AND fldInsert = @p1 AND fldEnds = @p2 AND fldFinish = @p3", call1, #3/2/2026#, #3/6/2026#, TaskOf(call1).DateCompleted), [Is].EqualTo(1))
        Assert.That(Program.Count("tblListContent"), [Is].EqualTo(2))
    End Sub

    <Test> Public Sub TaskImportSaysWhenThereAreNoTasksOrNoLists()
        Prepare(Unlink, 0)
        ' The dialog opens after the message with Save disabled, and Close ends it.
        Dim check As Action(Of Form) = Sub(d)
                                           Assert.That(CType(d, frm_TaskImport).cmdSave.Enabled, [Is].False)
                                           d.Close()
                                       End Sub
        Program.Run(AddressOf OpenTaskImport, Program.Reply("msgInf_NoTasksForImport", "OK"), check,
                    Sub(m)
                        ' Now a task exists but no list, so the second opening shows the other
                        ' message.
                        Store("Call Bob", False)
                        Program.Execute("DELETE FROM tblLists")
                    End Sub,
                    AddressOf OpenTaskImport, Program.Reply("msgInf_NoListForImport", "OK"), check)
    End Sub

    <Test> Public Sub TaskImportOfATaskGoneMeanwhileSaysSoKeepsTheRestAndReloads()
        Prepare(Unlink, 0)
        Store("Call Bob", False)
        Dim rent As Integer = Store("Pay rent", False)
        Program.Run(AddressOf OpenTaskImport,
                    Sub(d)
                        Dim f As frm_TaskImport = CType(d, frm_TaskImport)
                        CType(f.dtvItems.Items(0), Resco.Controls.ItemCheckBox).Checked = True
                        CType(f.dtvItems.Items(1), Resco.Controls.ItemCheckBox).Checked = True
                        ' Pay rent leaves the store after it was ticked; Save runs through Later
                        ' because it opens message boxes.
                        TaskOf(rent).Delete()
                        Program.Later(d, Sub() f.cmdSave.PerformClick())
                    End Sub,
                    Sub(box) Program.Answer(box, "OK"),
                    Program.Reply("msgInf_NoTasksForImport", "OK"),
                    Sub(d)
                        ' Task events must be on again after the import.
                        Assert.That(modMain.TaskEventEnabled)
                        Program.Press(CType(d, frm_TaskImport).tbarMain, 0)
                    End Sub)
        ' Call Bob is imported although Pay rent failed.
        Assert.That(Program.Scalar("SELECT fldItem FROM tblListContent"), [Is].EqualTo("Call Bob"))
        Assert.That(Program.Count("tblListContent"), [Is].EqualTo(1))
    End Sub

    <Test> Public Sub StartSyncTakesChangedTasksAndDeletesItemsOfDeletedTasks()
        Prepare(Del, 2, "Apples", "Bread", "Milk")
        ' The store changes before the start, so the start's sync must take them over.
        Dim t As Task = TaskOf(1)
        t.Complete = True
        t.Body = "ripe"
        t.Importance = Importance.High
        t.DueDate = #3/9/2026#
        t.Update()
        TaskOf(2).Delete()
        ' Bread's task is deleted and fldDelItemByTask is 0, so its row is gone by the first step.
        Program.Run(Sub(m) Assert.That(Row("Bread"), [Is].Null))
        ' Complete becomes fldBilled 1, the body the note and High priority 2; the due date
        ' becomes fldEnds and the completion date fldFinish.
        Assert.That(Program.Scalar("SELECT fldBilled || fldNote || fldPriority FROM tblListContent WHERE fldOID = 1"), [Is].EqualTo("1ripe2"))
        Assert.That(Program.Scalar("SELECT fldEnds FROM tblListContent WHERE fldOID = 1"), [Is].EqualTo(#3/9/2026#))
        Assert.That(Program.Scalar("SELECT fldFinish FROM tblListContent WHERE fldOID = 1"), [Is].EqualTo(TaskOf(1).DateCompleted))
        Assert.That(Program.Count("tblListContent"), [Is].EqualTo(2))
    End Sub

    <Test> Public Sub MenuSyncShowsItsPanelAndUnlinksItemsOfDeletedTasksWhenSetSo()
        Prepare(Unlink, 2, "Apples", "Bread")
        Dim shown As Boolean = False
        Program.Run(Sub(m)
                        ' Ticks every millisecond and records whether the sync panel was visible
                        ' at any tick while the step runs.
                        Dim watch As New Timer With {.Interval = 1}
                        AddHandler watch.Tick, Sub() shown = shown Or modMain.frmMain.pnlSyncOut.Visible
                        watch.Start()
                        Forget(1)
                        modMain.frmMain.sysMenuData.PerformClick()
                        ' Row 2 of the data menu runs the sync within this step.
                        Program.Tap(modMain.frmMain.advL_MenuSys, 2, 1)
                        watch.Dispose()
                    End Sub)
        Assert.That(shown, "shown")
        Assert.That(modMain.frmMain.pnlSyncOut.Visible, [Is].False)
        ' Apples' task left the store without an event, and with fldDelItemByTask 1 its row stays,
        ' unlinked.
        Assert.That(Program.Count("tblListContent WHERE fldOID = 0"), [Is].EqualTo(1))
        Assert.That(Program.Count("tblListContent"), [Is].EqualTo(2))
    End Sub

    <Test> Public Sub DeviceTaskChangesAndDeletionsReachTheRowsAndTheScreen()
        Prepare(Del, 2, "Apples", "Bread")
        Program.Run(AddressOf Expand,
                    Sub(m)
                        Dim t As Task = TaskOf(1)
                        t.Complete = True
                        t.Body = "ripe"
                        t.Update()
                        ' The store's event reaches the screen within this step: cell 0 of the row
                        ' shows 1, completed.
                        Assert.That(Row("Apples")(0), [Is].EqualTo(1))
                        TaskOf(2).Delete()
                        ' With fldDelItemByTask 0 the deletion removes Bread's row from the screen
                        ' and, as checked below, from the table.
                        Assert.That(Row("Bread"), [Is].Null)
                    End Sub)
        Assert.That(Program.Scalar("SELECT fldBilled || fldNote FROM tblListContent WHERE fldOID = 1"), [Is].EqualTo("1ripe"))
        Assert.That(Program.Count("tblListContent"), [Is].EqualTo(1))
    End Sub

    <Test> Public Sub OwnTaskChangeIsSkippedOnceAndDeviceDeletionUnlinksWhenSetSo()
        Prepare(Unlink, 1, "Apples")
        Program.Run(Sub(m) Program.Execute("UPDATE tblListContent SET fldNote = 'mine'"),
                    AddressOf Expand,
                    Sub(m)
                        ' Cell 0 of Apples' row ticks it; the program completes the task itself
                        ' and must skip that change, so the note stays 'mine'.
                        Program.Tap(modMain.frmMain.ladvList, 1, 0)
                        Assert.That(TaskOf(1).Complete And modMain.TaskEventEnabled)
                        Assert.That(Program.Scalar("SELECT fldNote FROM tblListContent"), [Is].EqualTo("mine"))
                        ' An update from outside is taken: the task's body, empty here, overwrites
                        ' the note.
                        TaskOf(1).Update()
                        Assert.That(Program.Scalar("SELECT fldNote FROM tblListContent"), [Is].EqualTo(""))
                        TaskOf(1).Delete()
                        ' With fldDelItemByTask 1, cell 5 of the row falls to 0, as fldOID does
                        ' below.
                        Assert.That(Row("Apples")(5), [Is].EqualTo(0))
                    End Sub)
        Assert.That(Program.Count("tblListContent WHERE fldOID = 0"), [Is].EqualTo(1))
    End Sub

    ' Deleting a list or a folder deletes the tasks of its items.
    <Test> Public Sub DeletingAListOrAFolderDeletesItsItemsTasks()
        Prepare(Del, 3, "Apples", "Bread", "Milk")
        Program.Run(Sub(m)
                        ' Bread and Milk move into list Trip of a new folder Home, while Apples
                        ' stays in Shop.
                        Program.Execute("INSERT INTO tblCategory (fldCatName) VALUES ('Home')")
                        Program.Execute("INSERT INTO tblLists (fldListName, fldCat) VALUES ('Trip', 'Home')")
                        Program.Execute("UPDATE tblListContent SET fldCat = 'Home', fldListName = 'Trip' WHERE fldItem <> 'Apples'")
                    End Sub,
                    Sub(m) Program.Later(m, Sub() Program.Tap(modMain.frmMain.ladvList, 0, 5)),
                    Sub(box) Program.Answer(box, "Yes"),
                    Sub(m)
                        Assert.That(Tasks().Count, [Is].EqualTo(2))
                        ' Shows the folders in ladvChoice; cell 4 of its row 0 then deletes a
                        ' folder after Yes.
                        modMain.frmMain.cmdCategory.PerformClick()
                    End Sub,
                    Sub(m) Program.Later(m, Sub() Program.Tap(modMain.frmMain.ladvChoice, 0, 4)),
                    Sub(box) Program.Answer(box, "Yes"))
        Assert.That(Tasks(), [Is].Empty)
        ' A single row is left across the three tables.
        Assert.That(Program.Scalar("SELECT (SELECT COUNT(*) FROM tblListContent) + (SELECT COUNT(*) FROM tblLists) + (SELECT COUNT(*) FROM tblCategory)"), [Is].EqualTo(1))
    End Sub
End Class
