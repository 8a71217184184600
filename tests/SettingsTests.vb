Imports System.Data.SqlServerCe
Imports Resco.Controls

''' <summary>
''' Checks the settings dialog and the colour selector through Program.Run steps: a step on the main
''' window opens the dialog from a menu row, the dialog's step changes it and presses a button, and
''' a last step on the main window reads the settings row and the screen. Prepare seeds the database
''' and keeps the colour file, which RestoreColours writes back after each test. Tests that start
''' the program a second time on the same files check what a later start reads back.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SettingsTests
    ''' <summary>
    ''' The colour file as it was before the test; the colour test saves new colours into it, and
    ''' without the write-back every later test would start with them.
    ''' </summary>
    Private colours As String

    ''' <summary>A kept database (folder Home with one list) whose settings row differs from the one the tests choose.</summary>
    <SetUp> Public Sub Prepare()
        modMain.wkOldFontSize = 0 ' a new process starts with the designer's fonts
        colours = File.ReadAllText(Path.Combine(Program.Folder, "int_colorcfg.xml"))
        ' Each setting here is the opposite of what ChangeAll makes of it: fldAutoTask 0 and
        ' fldDelItemByTask 1 flip to True and False, fldAdd1 '1' (details shown) to '0', fldAdd2
        ' '0' (Normal) to '-2', and fldAdd3 '10' to '01'.
        Program.Seed("INSERT INTO tblCategory (fldCatName, fldDefault) VALUES ('Home', 1)",
                     "INSERT INTO tblLists (fldListName, fldCat) VALUES ('Groceries', 'Home')",
                     "UPDATE tblConfigs SET fldAutoTask = 0, fldDelItemByTask = 1, fldAdd1 = '1', fldAdd2 = '0', fldAdd3 = '10'")
    End Sub

    <TearDown> Public Sub RestoreColours()
        File.WriteAllText(Path.Combine(Program.Folder, "int_colorcfg.xml"), colours)
    End Sub

    Private Shared Function Box(ByVal f As Form, ByVal name As String) As ItemCheckBox
        Return CType(CType(f, frm_Settings).detVSettings.Items(name), ItemCheckBox)
    End Function

    ''' <summary>
    ''' One string for the whole settings row, in the order of the expected strings; the seeded row
    ''' reads "False|True|1|0|10".
    ''' </summary>
    Private Shared Function Config() As String
        Return String.Join("|", Program.Scalar("SELECT fldAutoTask FROM tblConfigs"), Program.Scalar("SELECT fldDelItemByTask FROM tblConfigs"),
                           Program.Scalar("SELECT fldAdd1 FROM tblConfigs"), Program.Scalar("SELECT fldAdd2 FROM tblConfigs"), Program.Scalar("SELECT fldAdd3 FROM tblConfigs"))
    End Function

    Private Shared Function ItemFont() As Single
        Return CType(modMain.frmMain.ladvList.Templates(2).CellTemplates(1), TextCell).TextFont.Size
    End Function

    ''' <summary>Flips every setting of the open dialog: each box and the size (Normal to Tiny).</summary>
    Private Shared Sub ChangeAll(ByVal dlg As Form)
        For Each name As String In {"chbxAutoTask", "chbxDelTask", "chbxShowDetails", "chbxTaskCompletedOV", "chbxTaskCompletedExp"}
            Box(dlg, name).Checked = Not Box(dlg, name).Checked
        Next
        ' Index 0 is Tiny, which is saved as -2 in fldAdd2.
        CType(CType(dlg, frm_Settings).detVSettings.Items("cbxFontSize"), ItemComboBox).SelectedIndex = 0
    End Sub

    <Test> Public Sub SettingsAreSavedAppliedToTheListsAtOnceAndReadAtTheNextStart()
        Dim baseFont, font As Single, height As Integer, saved As String = Nothing
        Program.Run(
            Sub(main)
                baseFont = ItemFont()
                Program.Choose(modMain.frmMain.sysMenuData, 0)
            End Sub,
            Sub(dlg)
                ' The dialog opens with the seeded row: '1' in fldAdd1 shows details, and '10' in
                ' fldAdd3 leaves completed items out of the export but not out of the overview.
                Assert.That(Box(dlg, "chbxShowDetails").Checked And Box(dlg, "chbxTaskCompletedExp").Checked And Not Box(dlg, "chbxTaskCompletedOV").Checked)
                ChangeAll(dlg)
                Program.Press(CType(dlg, frm_Settings).tbarMain, 1)
            End Sub,
            Sub(main)
                saved = Config()
                font = ItemFont()
                height = modMain.frmMain.ladvList.Templates(2).Height
            End Sub)
        ' fldAdd3: the export digit first, then the overview digit
        Assert.That(saved, [Is].EqualTo("True|False|0|-2|01"))
        Assert.That(font, [Is].EqualTo(baseFont - 2))
        ' 16 is the item row without its detail line; with it, as after Cancel, the row is 32.
        Assert.That(height, [Is].EqualTo(16), "no detail line")

        ' Reset again for the second start, which runs in this same process and has only the
        ' database saved above to go by.
        modMain.wkOldFontSize = 0
        Program.Run(Sub(main) font = ItemFont())
        Assert.That(modMain.setAutoTask And Not modMain.setDelItemByTask And Not modMain.swShowDetails)
        Assert.That(modMain.excludeCompleteTaskOV And Not modMain.excludeCompleteTaskExport)
        Assert.That(modMain.wkFontSize, [Is].EqualTo(-2))
        Assert.That(font, [Is].EqualTo(baseFont - 2))
    End Sub

    <Test> Public Sub CancelKeepsTheOldSettings()
        Dim before As String = Nothing, after As String = Nothing, height As Integer
        Program.Run(
            Sub(main)
                before = Config()
                Program.Choose(modMain.frmMain.sysMenuData, 0)
            End Sub,
            Sub(dlg)
                ChangeAll(dlg)
                ' Button 0 cancels: neither the flipped boxes nor the size reach the database or
                ' the module's settings.
                Program.Press(CType(dlg, frm_Settings).tbarMain, 0)
            End Sub,
            Sub(main)
                after = Config()
                height = modMain.frmMain.ladvList.Templates(2).Height
            End Sub)
        Assert.That(after, [Is].EqualTo(before))
        Assert.That(modMain.swShowDetails And Not modMain.setAutoTask And modMain.excludeCompleteTaskExport)
        Assert.That(modMain.wkFontSize, [Is].EqualTo(0))
        Assert.That(height, [Is].EqualTo(32), "detail line kept")
    End Sub

    <Test> Public Sub ColoursChosenInTheSelectorRecolourTheScreensAtOnceAndAfterARestart()
        Dim menu, button As Color
        Program.Run(
            Sub(main) Program.Choose(modMain.frmMain.sysMenuExtras, 0),
            Sub(selector)
                ' The swatch's BackColor is set directly instead of being clicked; OK then takes
                ' the colours from the swatches.
                For Each c As Control In selector.Controls
                    ' the swatch beside each colour's name; a click on it picks its colour
                    If c.Text = "MenuBackColor" Then CType(c.Tag, Panel).BackColor = Color.Yellow
                    If c.Text = "ButtonColor" Then CType(c.Tag, Panel).BackColor = Color.Lime
                Next
                Program.Answer(selector, "OK")
            End Sub,
            Sub(main)
                menu = modMain.frmMain.pnlMenu.BackColor
                ' cmdCategory here and cmdChoiceBack after the restart: both must take the button
                ' colour.
                button = modMain.frmMain.cmdCategory.BackColor
            End Sub)
        ' ToArgb, because Color equality also compares names, so Color.Yellow does not equal a
        ' colour built from the same ARGB value.
        Assert.That(menu.ToArgb, [Is].EqualTo(Color.Yellow.ToArgb))
        Assert.That(button.ToArgb, [Is].EqualTo(Color.Lime.ToArgb))

        ' A second start on the same files: the colours come back from int_colorcfg.xml, which
        ' TearDown restores only after this run.
        Program.Run(
            Sub(main)
                menu = modMain.frmMain.pnlMenu.BackColor
                button = modMain.frmMain.cmdChoiceBack.BackColor
            End Sub)
        Assert.That(menu.ToArgb, [Is].EqualTo(Color.Yellow.ToArgb))
        Assert.That(button.ToArgb, [Is].EqualTo(Color.Lime.ToArgb))
    End Sub
End Class
