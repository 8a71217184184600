''' <summary>
''' Shows a help dialog that fills a two-column list with localized help entries chosen by the
''' HelpType passed to the constructor. The constructor only stores that type. The Load handler
''' applies the shared theme colours and image list, turns off the soft input panel, and then calls
''' GetHelp. GetHelp sets up the toolbar and menu for that screen and loads its entries from the
''' "CIHelp" language set. Any toolbar click ends the dialog with OK, closing plays a menu sound,
''' and each resize picks one of three fixed layouts from the height-to-width ratio.
''' </summary>
Public Class frm_Help

    ''' <summary>
    ''' Stores TypeHelp and renders nothing itself. The list is filled only when the Load handler
    ''' calls GetHelp, so the help type must be chosen here, before the form is shown.
    ''' </summary>
    Public Sub New(ByVal TypeHelp As HelpType)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Help = TypeHelp
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Each member selects one branch of GetHelp, and every member currently has a Case there. A
    ''' member added without a matching Case would show the form with an empty list, an unchanged
    ''' toolbar and no header text.
    ''' </summary>
    Public Enum HelpType
        FirstSteps
        Main_List
        Main_Category
        Main_ToDo
        Enter_List
        Enter_Category
        Enter_ToDo
        Register
        Settings
        Task
        TaskImport
    End Enum
    ''' <summary>
    ''' Set once by the constructor and read only by GetHelp.
    ''' </summary>
    Private Help As HelpType
#End Region
#Region "Formprocedures"
    ''' <summary>
    ''' Resets the cursor to the default, so a wait cursor set before opening the dialog does not
    ''' remain over it.
    ''' </summary>
    Private Sub frm_Help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor.Current = System.Windows.Forms.Cursors.Default
        ' Turns the soft input panel off if it is showing, because the help screen takes no typed
        ' input.
        If SIP.Enabled = True Then
            SIP.Enabled = False
        End If
        ' Binds the first cell template of the list to frmMain's 16-pixel image list. This has to
        ' happen before GetHelp adds rows, because the first part of every help message is placed
        ' in this image cell.
        CType(Me.ladvHelp.Templates.Item(0).CellTemplates.Item(0), Resco.Controls.ImageCell).ImageList = frmMain.lstimg16
        ' All colours come from the shared wk* values, so the help screen matches the
        ' application's theme.
        Me.BackColor = wkBackColor
        Me.pnlHelp.BackColor = wkBackColor
        Me.pnlHeaderHelp.BackColor = wkMenuBackColor
        Me.ladvHelp.BackColor = wkTabBackColor
        Me.ladvHelp.Templates.Item(0).BackColor = wkBackColor
        ' Called last so the rows are added after the template, image list and colours are
        ' configured.
        GetHelp()
    End Sub
    ''' <summary>
    ''' Every branch follows the same steps: rebuild the toolbar, neutralise buttons 0 and 1, mark
    ''' button 2 as pushed, set the header, clear the list, then add one row per key in key-array
    ''' order. Each message must contain a "|". The text before it goes to the image cell and the
    ''' text after it to the text cell; for "a|b" the cells get "a" and "b". A message without "|"
    ''' yields a one-element array, so langArr(1) raises IndexOutOfRangeException. Text after a
    ''' second "|" is dropped.
    ''' </summary>
    Private Sub GetHelp()
        Select Case Help
            Case HelpType.FirstSteps
                ' Dialog toolbar layout. The code below assumes MakeToolbar creates at least three
                ' buttons, since it indexes buttons 0 to 2.
                MakeToolbar(Me.tbarMain, tbarType.dialog)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                ' Shows button 2 as pressed to mark the current screen. Pressing any button still
                ' just closes the form.
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_FScmdCancel", "Help_FScmdSave", "Help_cmdHelp", _
                                              "Help_cmdPriorHigh", "Help_cmdPriorNorm", _
                                              "Help_cmdPriorLow", "Help_cmdExpand"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                ' Clears existing rows so a second call would not append duplicates to the list.
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Same pattern with the dialog toolbar. The seven keys describe the category entry
            ' screen and its buttons, in display order.
            Case HelpType.Enter_Category
                MakeToolbar(Me.tbarMain, tbarType.dialog)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_EnterCategory", "Help_cmdPriorHigh", "Help_cmdPriorNorm", _
                                              "Help_cmdPriorLow", "Help_cmdSave", "Help_cmdCancel", _
                                              "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Same as Enter_Category, plus an entry for the expand command, giving eight rows.
            Case HelpType.Enter_List
                MakeToolbar(Me.tbarMain, tbarType.dialog)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_EnterList", "Help_cmdPriorHigh", "Help_cmdPriorNorm", _
                                            "Help_cmdPriorLow", "Help_cmdExpand", "Help_cmdSave", _
                                            "Help_cmdCancel", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Uses the same key list as Enter_List except for the opening entry, which is the
            ' to-do description.
            Case HelpType.Enter_ToDo
                MakeToolbar(Me.tbarMain, tbarType.dialog)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_EnterToDo", "Help_cmdPriorHigh", "Help_cmdPriorNorm", _
                                            "Help_cmdPriorLow", "Help_cmdExpand", "Help_cmdSave", _
                                            "Help_cmdCancel", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Uses the choice toolbar layout instead of the dialog layout. The first two buttons
            ' are disabled as in the dialog branches.
            Case HelpType.Main_Category
                MakeToolbar(Me.tbarMain, tbarType.choice)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_MainCategory", "Help_cmdChoice", "Help_cmdDefault", _
                                            "Help_cmdEdit", "Help_cmdDelete", "Help_cmdBack", _
                                            "Help_cmdAdd", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Unlike the other branches, this one hides buttons 0 and 1 rather than disabling
            ' them. It also replaces the whole menu.
            Case HelpType.Main_List
                MakeToolbar(Me.tbarMain, tbarType.choice)
                Me.tbarMain.Buttons(0).Visible = False
                Me.tbarMain.Buttons(1).Visible = False
                Me.tbarMain.Buttons(2).Pushed = True
                ' Builds two menu items that copy only the captions of frmMain's data and extras
                ' menus. The bar therefore looks like the main screen's, but it has no submenus or
                ' handlers.
                Dim uncheckedMenu As MenuItem
                uncheckedMenu = New MenuItem
                uncheckedMenu.Text = frmMain.sysMenuData.Text
                ' Clears the menu before adding, so indexes 0 and 1 below refer to exactly the two
                ' new items.
                Me.MainMenu1.MenuItems.Clear()
                Me.MainMenu1.MenuItems.Add(uncheckedMenu)
                uncheckedMenu = New MenuItem
                uncheckedMenu.Text = frmMain.sysMenuExtras.Text
                Me.MainMenu1.MenuItems.Add(uncheckedMenu)
                ' Disables both copied items so they cannot be opened from the help screen.
                Me.MainMenu1.MenuItems.Item(0).Enabled = False
                Me.MainMenu1.MenuItems.Item(1).Enabled = False
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_MainList", "Help_cmdTaskSync", "Help_Category", _
                                              "Help_cmdAdd", "Help_cmdExpand", "Help_cmdView", _
                                              "Help_cmdEdit", "Help_cmdDelete", "Help_cmdTask", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
                ' After the ten keyed rows, adds an eleventh row with -1 in the image cell and
                ' empty text. No message lookup is done for this row.
                langRow = New Resco.Controls.Row(0, 0, 2)
                langRow.Item(0) = -1
                langRow.Item(1) = ""
                Me.ladvHelp.DataRows.Add(langRow)
            ' Choice layout with five entries for the to-do overview.
            Case HelpType.Main_ToDo
                MakeToolbar(Me.tbarMain, tbarType.choice)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_MainToDo", "Help_cmdZoom", "Help_cmdBack", "Help_cmdAdd", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Dialog layout. The five entries cover the licence key, the version info and the
            ' cancel, save and help buttons.
            Case HelpType.Register
                MakeToolbar(Me.tbarMain, tbarType.dialog)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_LicenceKey", "Help_InfoVersion", "Help_cmdCancel", _
                                              "Help_cmdSave", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Dialog layout with eight entries: the settings screen and its options, followed by
            ' the three buttons.
            Case HelpType.Settings
                MakeToolbar(Me.tbarMain, tbarType.dialog)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_Settings", "Help_SetAutoTask", "Help_SetDelByTask", _
                                              "Help_ShowDetails", "Help_FontSize", "Help_cmdCancel", "Help_cmdSave", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Dialog layout with four entries, the smallest list among the dialog-layout branches.
            Case HelpType.Task
                MakeToolbar(Me.tbarMain, tbarType.dialog)
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(1).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_Tasks", "Help_cmdCancel", "Help_cmdSave", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
            ' Mixes the two styles: button 1 is hidden while button 0 stays visible but disabled.
            ' With three keys, this is the shortest list.
            Case HelpType.TaskImport
                MakeToolbar(Me.tbarMain, tbarType.choice)
                Me.tbarMain.Buttons(1).Visible = False
                Me.tbarMain.Buttons(0).Enabled = False
                Me.tbarMain.Buttons(2).Pushed = True
                Dim HelpText As New int_pW_LanguageText("CIHelp")
                Me.lblHeader_Help.Text = HelpText.getMessage("lbl_Header")
                Dim langTypArr() As String = {"Help_TaskImport", "Help_cmdBack", "Help_cmdHelp"}
                Dim langArr() As String
                Dim langRow As Resco.Controls.Row
                Me.ladvHelp.DataRows.Clear()
                For Each langTyp As String In langTypArr
                    With Me.ladvHelp
                        langRow = New Resco.Controls.Row(0, 0, 2)
                        langArr = HelpText.getMessage(langTyp).Split("|")
                        langRow.Item(0) = langArr(0)
                        langRow.Item(1) = langArr(1)
                        .DataRows.Add(langRow)
                    End With
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Every button sets DialogResult to OK, including the pushed button 2. For a form shown with
    ''' ShowDialog, this ends the dialog.
    ''' </summary>
    Private Sub tbarMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarMain.ButtonClick
        Me.DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Plays the selection sound on every close, whatever caused it. The close is never cancelled
    ''' here.
    ''' </summary>
    Private Sub frm_Help_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        PlayMenuSound(Soundtype.MenuSelect)
    End Sub
    ''' <summary>
    ''' The / operator gives a Double ratio. Height 320 and Width 240 give 1.33, which picks the
    ''' tall 240-wide layout. Height 200 and Width 240 give 0.83, which picks the short 240-wide
    ''' layout. Height 240 and Width 320 give exactly 0.75, which fails "&gt; 0.75" and falls
    ''' through to the 320-wide landscape layout. A zero Width produces Infinity or NaN instead of
    ''' an exception; NaN fails both tests and lands in the landscape branch. In each layout the
    ''' list is 22 pixels shorter than its panel. The Catch swallows any exception raised while the
    ''' controls are resized.
    ''' </summary>
    Private Sub frm_Help_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
            If (Me.Height / Me.Width) > 0.75 And (Me.Height / Me.Width) < 1 Then
                Me.pnlHeaderHelp.Width = 240
                Me.lblHeader_Help.Width = 240
                Me.pnlHelp.Size = New System.Drawing.Size(240, 188)
                Me.ladvHelp.Size = New System.Drawing.Size(240, 166)
            ElseIf (Me.Height / Me.Width) >= 1 Then
                Me.pnlHeaderHelp.Width = 240
                Me.lblHeader_Help.Width = 240
                Me.pnlHelp.Size = New System.Drawing.Size(240, 268)
                Me.ladvHelp.Size = New System.Drawing.Size(240, 246)
            Else
                Me.pnlHeaderHelp.Width = 320
                Me.lblHeader_Help.Width = 320
                Me.pnlHelp.Size = New System.Drawing.Size(320, 188)
                Me.ladvHelp.Size = New System.Drawing.Size(320, 166)
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

End Class
