Imports Resco.Controls

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class InfoTests
    ''' <summary>A kept database: folder Home with a list holding the given number of items.</summary>
    Private Shared Sub Prepare(ByVal items As Integer)
        ' Zeroing this shared module field before each seed gives every test the same starting
        ' value, since a module field otherwise keeps what an earlier test left in it.
        modMain.wkOldFontSize = 0
        Dim sql As New List(Of String) From {
            "INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Home', 1)",
            "INSERT INTO tblLists (fldListName, fldCat) VALUES ('Groceries', 'Home')"}
        ' Prepare(0) never enters the loop, so only the folder and list rows are written;
        ' Prepare(7) adds Item 1 through Item 7.
        For i As Integer = 1 To items
            sql.Add("INSERT INTO tblListContent (fldListName, fldCat, fldItem) VALUES ('Groceries', 'Home', 'Item " & i & "')")
        Next
        Program.Seed(sql.ToArray)
    End Sub

    Private Shared Function Key(ByVal info As Form) As Item
        ' Finds the key's text item by name in the license-key detail view; the cast throws if the
        ' form given is not a frm_Info.
        Return CType(info, frm_Info).dtvLicenseKey.Items("dtvtxtLicenseKey")
    End Function

    <Test> Public Sub InfoShowsTheUnregisteredStateAndRefusesAnyKeyUntilCancel()
        Prepare(1)
        Program.Run(
            Sub(main) Program.Choose(modMain.frmMain.sysMenuExtras, 1),
            Sub(info)
                Dim f = CType(info, frm_Info)
                Assert.That(f.lblLicenseInfo.Text, [Is].EqualTo(Program.Text("lbl_FillLicense")))
                Assert.That(f.lblOwnerName.Text, [Is].EqualTo(Program.Text("msg_NoOwnerName")))
                Assert.That(f.lblVersNr.Text, Does.Contain(modMain.GetVersion()))
                ' A made-up key is typed and the second toolbar button (index 1) is pressed; the
                ' next step expects the wrong-license message.
                Key(info).Text = "ABCD-1234-EFGH"
                Program.Later(f, Sub() Program.Press(f.tbarMain, 1))
            End Sub,
            Program.Reply("msgErr_WrongLicense", "OK"),
            Sub(info)
                ' An empty key is answered with a different message than a wrong one, so both
                ' refusals are checked before button 0 cancels.
                Key(info).Text = ""
                Program.Later(info, Sub() Program.Press(CType(info, frm_Info).tbarMain, 1))
            End Sub,
            Program.Reply("msgErr_NoLicenseKey", "OK"),
            Sub(info) Program.Press(CType(info, frm_Info).tbarMain, 0),
            Sub(main) Assert.That(main, [Is].SameAs(modMain.frmMain)))
        ' Neither refused key may have set the registration flag.
        Assert.That(modMain.License.REGISTERED, [Is].False)
    End Sub

    <Test> Public Sub AStartWithMoreThanSixItemsAsksToRegisterAndCancelQuits()
        ' Seven items is one more than six, enough for the start to show the registered-database
        ' notice before the info form.
        Prepare(7)
        Dim reason As CloseReason = CloseReason.None
        Program.Run(
            Program.Reply("msgInf_RegisteredDatabase", "OK"),
            Sub(info)
                ' Only the first close reason is kept, so later closings during shutdown cannot
                ' overwrite it.
                AddHandler modMain.frmMain.FormClosing, Sub(s, e) If reason = CloseReason.None Then reason = e.CloseReason
                Program.Press(CType(info, frm_Info).tbarMain, 0)
            End Sub)
        ' Cancel on the info form must end the program by an application exit, not by a user
        ' closing the main form.
        Assert.That(reason, [Is].EqualTo(CloseReason.ApplicationExitCall))
    End Sub

    <Test> Public Sub TheListsHelpButtonShowsItsRowsWithTheirIconsAndAnyButtonClosesIt()
        Prepare(1)
        ' The first help line is split on '|' into its icon cell and its text cell, the two values
        ' the first row must show.
        Dim first() As String = New int_pW_LanguageText("CIHelp").getMessage("Help_MainList").Split("|"c)
        Program.Run(
            Sub(main) Program.Later(main, Sub() Program.Press(modMain.frmMain.tbarMain, 2)),
            Sub(help)
                Dim rows As RowCollection = CType(help, frm_Help).ladvHelp.DataRows
                ' The main list's help is expected to hold exactly eleven rows.
                Assert.That(rows.Count, [Is].EqualTo(11))
                Assert.That(rows(0)(0), [Is].EqualTo(first(0)))
                Assert.That(rows(0)(1), [Is].EqualTo(first(1)))
                Program.Press(CType(help, frm_Help).tbarMain, 2)
            End Sub,
            Sub(main) Assert.That(main, [Is].SameAs(modMain.frmMain)))
    End Sub

    ''' <summary>Each screen's help finds all its rows in CIHelp.EN.xml, each with an icon of the toolbar images.</summary>
    <Test> Public Sub EveryScreensHelpFindsItsRowsAndIcons()
        Prepare(0)
        Program.Run(
            Sub(main)
                ' Each HelpType value gets its own frm_Help, disposed by Using before the next one
                ' opens.
                For Each type As frm_Help.HelpType In [Enum].GetValues(GetType(frm_Help.HelpType))
                    Using help As New frm_Help(type)
                        help.Show()
                        Assert.That(help.ladvHelp.DataRows.Count, [Is].GreaterThan(2), type.ToString)
                        For Each row As Row In help.ladvHelp.DataRows
                            ' Rows with an empty text cell are skipped, so their icon cell is not
                            ' checked.
                            If CStr(row(1)) = "" Then Continue For
                            ' Cell 0 holds an icon index, which must address one of the images in
                            ' the main form's lstimg16 list.
                            Assert.That(CInt(row(0)), [Is].InRange(0, modMain.frmMain.lstimg16.Images.Count - 1), type.ToString)
                            ' Three asterisks begin the marker returned for a text the language
                            ' file lacks, as the fallback test in ListTests shows.
                            Assert.That(CStr(row(1)), Does.Not.Contain("***"), type.ToString)
                        Next
                    End Using
                Next
            End Sub)
    End Sub
End Class
