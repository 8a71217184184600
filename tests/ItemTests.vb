Imports Resco.Controls

''' <summary>Set-up and step helpers of ItemTests and FolderTests.</summary>
Friend Module ItemSteps
    ''' <summary>A step on frm_Enter: the name typed (when given), then Save clicked.</summary>
    Function Saves(ByVal name As String) As Action(Of Form)
        ' Unlike Presses, the name is always written, so Nothing is written too rather than
        ' skipped; only the Save click goes through Program.Later.
        Return Sub(f)
                   SetName(f, name)
                   Program.Later(f, Sub() CType(f, frm_Enter).cmdSave.PerformClick())
               End Sub
    End Function

    ''' <summary>A step on frm_Enter: the name typed (when given), then a toolbar button pressed (0 back, 1 OK).</summary>
    Function Presses(ByVal button As Integer, Optional ByVal name As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   ' A Nothing name leaves the field as it is, while an empty string is written,
                   ' as the unregistered test does before pressing OK.
                   If name IsNot Nothing Then SetName(f, name)
                   Program.Later(f, Sub() Program.Press(CType(f, frm_Enter).tbarMain, button))
               End Sub
    End Function

    Function Screen() As frm_Main
        ' Reads modMain.frmMain anew on each call, so a step always gets the form held at that
        ' moment.
        Return modMain.frmMain
    End Function

    ''' <summary>The index of the row of the main list whose cell 1 shows this name.</summary>
    Function RowOf(ByVal list As AdvancedList, ByVal name As String) As Integer
        ' Scans the data rows in order and returns the first match; -1 means no row shows the
        ' name.
        For i As Integer = 0 To list.DataRows.Count - 1
            If CStr(list.DataRows(i)(1)) = name Then Return i
        Next
        Return -1
    End Function

    Function Dates(ByVal f As Form) As ItemCollection
        ' In the tests below, items 0 and 1 hold the start and due dates, 2 the status combo, 3
        ' the finish date, and the note is found by its name fldNote.
        Return CType(f, frm_Enter).detViewInsEditDetails.Items
    End Function

    Sub SetName(ByVal f As Form, ByVal text As String)
        ' The name is always the first item of the main edit view.
        CType(f, frm_Enter).detViewInsEdit.Items(0).Value = text
    End Sub

    ''' <summary>No text of the form, its detail lines or its list rows is a missing-text marker.</summary>
    Sub NoTextErrors(ByVal c As Control)
        ' The control's own text is checked whatever its type; detail items add label and text,
        ' list rows their string cells.
        Dim texts As New List(Of String) From {c.Text}
        If TypeOf c Is DetailView Then
            For Each it As Item In CType(c, DetailView).Items
                texts.Add(it.Label)
                texts.Add(it.Text)
            Next
        ElseIf TypeOf c Is AdvancedList Then
            For Each r As Row In CType(c, AdvancedList).DataRows
                ' Cells 0 to 8 are tried on each row; on a shorter row the
                ' IndexOutOfRangeException is swallowed, so only the cells it has are checked, and
                ' cells that are not strings are skipped.
                For i As Integer = 0 To 8
                    Try
                        If TypeOf r(i) Is String Then texts.Add(CStr(r(i)))
                    Catch ex As IndexOutOfRangeException
                    End Try
                Next
            Next
        End If
        For Each t As String In texts
            Assert.That(t, Does.Not.Contain("***ERR"), c.Name)
        Next
        ' Recursion through the child controls reaches every nested detail view and list on the
        ' form.
        For Each child As Control In c.Controls
            NoTextErrors(child)
        Next
    End Sub

    ''' <summary>
    ''' The list and every item from ItemRow carry the same start and due dates, which the item
    ''' tests compare against.
    ''' </summary>
    Friend Const ListRow As String = "INSERT INTO tblLists (fldListName, fldCat, fldInsert, fldEnds) VALUES ('Shopping', 'Work', '2026-03-10', '2026-03-20')"
    Friend Const FolderRow As String = "INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Work', 1)"

    Function ItemRow(ByVal name As String, Optional ByVal done As Integer = 0) As String
        ' done goes into fldBilled, and a done item gets a finish date two days after the start.
        ' For example, ItemRow("Bread") inserts Bread with 0 and the fixed early finish date. The
        ' name is placed in the SQL literal as it is, so the names used hold no single quote.
        Return "INSERT INTO tblListContent (fldListName, fldCat, fldItem, fldBilled, fldInsert, fldEnds, fldFinish) VALUES ('Shopping', 'Work', '" &
            name & "', " & done & ", '2026-03-10', '2026-03-20', '" & If(done = 1, "2026-03-12", "1753-01-01") & "')"
    End Function

    ''' <summary>
    ''' Shop() gives only the folder and the list; Shop("Milk", "Bread") adds two open items after
    ''' them, in that order.
    ''' </summary>
    Function Shop(ByVal ParamArray items() As String) As String()
        Dim all As New List(Of String) From {FolderRow, ListRow}
        For Each i As String In items
            all.Add(ItemRow(i))
        Next
        Return all.ToArray
    End Function
End Module

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ItemTests

    <Test> Public Sub CellThreeOfAListAddsAnItemWithPriorityDatesStatusAndNote()
        Program.Seed(Shop())
        Dim values As New List(Of Object)
        Program.Run(
            Sub(m) Program.Later(m, Sub() Program.Tap(Screen.ladvList, 0, 3)),
            Sub(f)
                Dim e As frm_Enter = CType(f, frm_Enter)
                ' Tapping cell 3 of the list row must open the editor in its item-edit mode.
                Assert.That(e.lblHeader_Edit.Text, [Is].EqualTo(Program.Text("lbl_Header_EditItem")))
                SetName(f, "Milk")
                e.cmdPriorHigh.PerformClick()
                ' Status index 1 marks the item done, which is why fldBilled reads True and
                ' fldFinish reads today below.
                CType(Dates(f)(2), ItemComboBox).SelectedIndex = 1
                Dates(f)("fldNote").Value = "Two bottles"
                NoTextErrors(f)
                ' OK (button 1) commits; no name is passed, so the name set above stays.
                Presses(1)(f)
            End Sub,
            Sub(m)
                ' The fields are read in a fixed order that matches the expected array below.
                For Each field As String In {"fldPriority", "fldInsert", "fldEnds", "fldBilled", "fldFinish", "fldNote", "fldOID"}
                    values.Add(Program.Scalar("SELECT " & field & " FROM tblListContent WHERE fldItem = 'Milk' AND fldListName = 'Shopping' AND fldCat = 'Work'"))
                Next
                ' Priority 2 follows from cmdPriorHigh, the two dates come from the list, and
                ' fldOID stays 0.
                Assert.That(values, [Is].EqualTo(New Object() {2, #3/10/2026#, #3/20/2026#, True, Today, "Two bottles", 0}))
                ' With its only item done, the list row counts 0 open and 1 in total.
                Assert.That(Screen.ladvList.DataRows(0)(6), [Is].EqualTo("0 " & Program.Text("lbl_Open")))
                Assert.That(Screen.ladvList.DataRows(0)(7), [Is].EqualTo("1 " & Program.Text("lbl_SumCount")))
            End Sub)
    End Sub

    <Test> Public Sub StartAndDueDatesFollowTheRulesAndTheStatusSetsOnlyTheFinishDate()
        Program.Seed(Shop())
        Program.Run(
            Sub(m) Program.Later(m, Sub() Program.Tap(Screen.ladvList, 0, 3)),
            Sub(f)
                Dim d As ItemCollection = Dates(f)
                ' A new item starts with the list's start and due dates.
                Assert.That({d(0).Value, d(1).Value}, [Is].EqualTo({#3/10/2026#, #3/20/2026#}), "taken from the list")
                d(1).Value = #3/5/2026#
                Assert.That(d(0).Value, [Is].EqualTo(#3/5/2026#), "a due date before the start pulls the start back")
                d(0).Value = #3/8/2026#
                Assert.That(d(1).Value, [Is].EqualTo(#3/8/2026#), "a start after the due date pushes the due date")
                d(0).Value = Nothing
                Assert.That(d(1).Value, [Is].EqualTo(ItemDateTime.NoneDateTime), "clearing one clears both")
                d(1).Value = #3/12/2026#
                Assert.That(d(0).Value, [Is].EqualTo(#3/12/2026#), "a date set alone is copied across")
                ' Choosing done (1) fills the finish date with today; going back to 0 clears it
                ' but leaves the start and due dates untouched.
                CType(d(2), ItemComboBox).SelectedIndex = 1
                Assert.That(d(3).Value, [Is].EqualTo(Today))
                CType(d(2), ItemComboBox).SelectedIndex = 0
                Assert.That({d(0).Value, d(1).Value, d(3).Value}, [Is].EqualTo({#3/12/2026#, #3/12/2026#, ItemDateTime.NoneDateTime}))
                ' Back (0) leaves without saving.
                Presses(0)(f)
            End Sub)
    End Sub

    <Test> Public Sub AnItemNameTakenInTheListIsRefusedWhenAddingAndWhenRenaming()
        Program.Seed(Shop("Milk", "Bread"))
        Program.Run(
            Sub(m) Program.Later(m, Sub() Program.Tap(Screen.ladvList, 0, 3)),
            Saves("milk"),
            Program.Reply("msgErr_ToDoExists", "OK"),
            Presses(0),
            Sub(m)
                ' The lower-case milk was refused, so only the two seeded items remain; the name
                ' check ignores case.
                Assert.That(Program.Count("tblListContent"), [Is].EqualTo(2))
                ' Cell 0 of the list row is tapped first so its item rows are listed and RowOf can
                ' find Bread.
                Program.Tap(Screen.ladvList, 0, 0)
                ' Cell 2 of an item row opens it for renaming, where upper-case MILK is refused as
                ' well.
                Program.Later(m, Sub() Program.Tap(Screen.ladvList, RowOf(Screen.ladvList, "Bread"), 2))
            End Sub,
            Presses(1, "MILK"),
            Program.Reply("msgErr_ToDoExists", "OK"),
            Presses(0),
            Sub(m) Assert.That(Program.Count("tblListContent WHERE fldItem = 'Bread'"), [Is].EqualTo(1)))
    End Sub

    <Test> Public Sub ARefusedDuplicateItemMakesNoDeviceTask()
        ' With fldAutoTask set, a saved item would make a device task, so the refused duplicate
        ' must leave the Outlook task store empty.
        Program.Seed(FolderRow, ListRow, ItemRow("Bread"), "UPDATE tblConfigs SET fldAutoTask = 1")
        Program.Run(
            Sub(m) Program.Later(m, Sub() Program.Tap(Screen.ladvList, 0, 3)),
            Saves("Bread"),
            Program.Reply("msgErr_ToDoExists", "OK"),
            Presses(0))
        Assert.That(New InTheHand.WindowsMobile.PocketOutlook.OutlookSession().Tasks.Items, [Is].Empty)
    End Sub

    <Test> Public Sub UnregisteredTheThirdItemWarnsAndAFourthIsRefusedEverywhere()
        ' With two items seeded, the third save shows the last-item warning and the fourth the
        ' limit message, and afterwards each path that adds an item shows the limit message again.
        Program.Seed(Shop("Milk", "Bread"))
        Program.Run(
            Sub(m) Program.Later(m, Sub() Program.Tap(Screen.ladvList, 0, 3)),
            Saves("Eggs"),
            Program.Reply("msgInf_LastMaxItems", "OK"),
            Saves("Butter"),
            Program.Reply("msgInf_MaxItems", "OK"),
            Presses(1, ""),
            Sub(m) Program.Later(m, Sub() Program.Tap(Screen.ladvList, 0, 3)),
            Program.Reply("msgInf_MaxItems", "OK"),
            Sub(m)
                ' Cell 2 opens the list's to-do screen, whose New button is the third path that
                ' must be refused.
                Program.Tap(Screen.ladvList, 0, 2)
                Program.Later(m, Sub() Screen.cmdChoiceNew.PerformClick())
            End Sub,
            Program.Reply("msgInf_MaxItems", "OK"),
            Sub(m) Assert.That(Program.Count("tblListContent"), [Is].EqualTo(3)))
    End Sub

    <Test> Public Sub ItemRowsUnderAListAreTickedDoneAndBackEditedAndDeleted()
        Program.Seed(Shop("Milk", "Bread"))
        Dim list As AdvancedList = Nothing
        Program.Run(
            Sub(m)
                list = Screen.ladvList
                ' The list is expanded first so the item rows exist; bread keeps the Row object,
                ' whose cell 8 is read again after each tap to see it updated in place.
                Program.Tap(list, 0, 0)
                Dim bread As Row = list.DataRows(RowOf(list, "Bread"))
                ' The first tap on cell 0 ticks Bread done: fldBilled becomes true, the finish
                ' date today, cell 8 shows that date, and the open count drops from 2 to 1.
                Program.Tap(list, RowOf(list, "Bread"), 0)
                Assert.That(Program.Scalar("SELECT fldBilled FROM tblListContent WHERE fldItem = 'Bread'"), [Is].True)
                Assert.That(CDate(Program.Scalar("SELECT fldFinish FROM tblListContent WHERE fldItem = 'Bread'")).Date, [Is].EqualTo(Today))
                Assert.That(bread(8), [Is].EqualTo(Program.Text("lbl_FinishDate") & " " & Format(Today, modMain.intDateFormatShort)))
                Assert.That(list.DataRows(0)(6), [Is].EqualTo("1 " & Program.Text("lbl_Open")))
                ' A second tap unticks Bread, and cell 8 shows the start date again.
                Program.Tap(list, RowOf(list, "Bread"), 0)
                Assert.That(Program.Scalar("SELECT fldBilled FROM tblListContent WHERE fldItem = 'Bread'"), [Is].False)
                Assert.That(bread(8), Does.StartWith(Program.Text("lbl_StartDate") & " " & Format(#3/10/2026#, modMain.intDateFormatShort)))
                Assert.That(list.DataRows(0)(6), [Is].EqualTo("2 " & Program.Text("lbl_Open")))
                Program.Later(m, Sub() Program.Tap(list, RowOf(list, "Bread"), 2))
            End Sub,
            Sub(f)
                Assert.That(CType(f, frm_Enter).detViewInsEdit.Items(0).Value, [Is].EqualTo("Bread"))
                Presses(1, "Rye bread")(f)
            End Sub,
            Sub(m)
                ' GreaterThan(0), because row 0 is the list row itself.
                Assert.That(RowOf(list, "Rye bread"), [Is].GreaterThan(0))
                ' Cell 3 of an item row deletes it once the yes/no question is answered Yes.
                Program.Later(m, Sub() Program.Tap(list, RowOf(list, "Milk"), 3))
            End Sub,
            Program.Reply("msgQ_DelToDo", "Yes"),
            Sub(m)
                Assert.That(Program.Scalar("SELECT group_concat(fldItem) FROM tblListContent"), [Is].EqualTo("Rye bread"))
                ' Two rows remain, the list row and Rye bread.
                Assert.That({RowOf(list, "Milk"), list.DataRows.Count}, [Is].EqualTo({-1, 2}))
                Assert.That(list.DataRows(0)(7), [Is].EqualTo("1 " & Program.Text("lbl_SumCount")))
            End Sub)
    End Sub

    <Test> Public Sub TheToDoScreenHidesCompletedItemsTogglesDoneAndDetailsAddsAndGoesBack()
        ' Milk is seeded done, so the to-do screen must hide it; Bread is open.
        Program.Seed(FolderRow, ListRow, ItemRow("Bread"), ItemRow("Milk", 1), "UPDATE tblConfigs SET fldAdd3 = '01'")
        Program.Run(
            Sub(m)
                ' Cell 2 of the list row opens the to-do screen for Shopping.
                Program.Tap(Screen.ladvList, 0, 2)
                Dim rows As RowCollection = Screen.ladvList.DataRows
                Assert.That(Screen.lblHeader.Text, [Is].EqualTo(Program.Text("lbl_Header_List") & "Shopping"))
                Assert.That({rows.Count, rows(0)(1)}, [Is].EqualTo({1, "Bread"}), "completed hidden")
                Program.Tap(Screen.ladvList, 0, 0)
                Assert.That(Program.Scalar("SELECT fldBilled FROM tblListContent WHERE fldItem = 'Bread'"), [Is].True)
                ' On this screen the finish date ends cell 5 rather than filling cell 8.
                Assert.That(rows(0)(5), Does.EndWith(Format(Today, modMain.intDateFormatShort)))
                Program.Tap(Screen.ladvList, 0, 0)
                Assert.That(Program.Scalar("SELECT fldBilled FROM tblListContent WHERE fldItem = 'Bread'"), [Is].False)
                ' Cell 2 of an item row here toggles its details, switching the row template
                ' between 3 and 4.
                Program.Tap(Screen.ladvList, 0, 2)
                Assert.That(rows(0).CurrentTemplateIndex, [Is].EqualTo(4), "details on")
                NoTextErrors(m)
                Program.Tap(Screen.ladvList, 0, 2)
                Assert.That(rows(0).CurrentTemplateIndex, [Is].EqualTo(3), "details off")
                ' New on this screen adds into Shopping; with Bread and the hidden Milk, Juice is
                ' the third item and brings the last-item warning.
                Program.Later(m, Sub() Screen.cmdChoiceNew.PerformClick())
            End Sub,
            Presses(1, "Juice"),
            Program.Reply("msgInf_LastMaxItems", "OK"),
            Sub(m)
                ' Juice comes right after Bread, the only other row shown.
                Assert.That(RowOf(Screen.ladvList, "Juice"), [Is].EqualTo(1))
                Screen.cmdChoiceBack.PerformClick()
                Assert.That(Screen.pnlMenu.Visible And Not Screen.pnlChoiceMenu.Visible)
                ' Back returns to the lists, where Shopping now counts all three items, the hidden
                ' one included.
                Assert.That(Screen.ladvList.DataRows(0)(7), [Is].EqualTo("3 " & Program.Text("lbl_SumCount")))
            End Sub)
    End Sub
End Class
