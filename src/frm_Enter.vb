' Add-and-edit dialog for categories, lists and list entries kept in a SQL Server Compact
' database, with optional Pocket Outlook tasks mirrored for entries. The constructor fixes the
' kind of record and whether the dialog edits one existing row or adds several; Load then builds
' the detail view for that kind. In add mode Load opens a transaction that stays open for the
' whole dialog: each save in cmdSave_Click inserts into it, and Closing commits it on OK or, after
' DelTasks has removed the tasks made in this session, rolls it back on Cancel. In edit mode
' LoadData fills the fields from one row and Closing calls SaveData, which writes the changes in
' its own short transaction. The chosen priority is kept in cmdPriorNorm.Tag by all three priority
' buttons and read by every write.
Option Explicit On

Imports InTheHand.WindowsMobile.PocketOutlook
Imports System.Data.Sqlserverce
Imports System.Data.SqlTypes
Imports Resco.Controls
''' <summary>
''' The toolbar and the Apply button end the dialog by setting DialogResult; Closing reads that
''' value to decide between commit, save and rollback, and can keep the form open through e.Cancel.
''' </summary>
Public Class frm_Enter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Type picks category, list or entry, and EditMode picks editing one existing row instead of
    ''' adding new ones. ItemName is the name of the row to edit. SortName is the list name, used
    ''' with the current category wkCurrCat to find a list row or the list an entry belongs to.
    ''' </summary>
    Public Sub New(ByVal Type As SectType, ByVal EditMode As Boolean, Optional ByVal ItemName As String = "", Optional ByVal SortName As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The values are only stored here; Load reads them once InitializeComponent has created
        ' the controls.
        currtype = Type
        swEditMode = EditMode
        wkListName = SortName
        wkItemName = ItemName
    End Sub

#Region "Deklarationen"
    ''' <summary>
    ''' Kind of record the dialog works on. It selects the table (tblCategory, tblLists or
    ''' tblListContent), the header text, which detail fields remain and which help page opens.
    ''' </summary>
    Enum SectType

        Category = 0

        List = 1

        Item = 2

    End Enum

    Private dset As New DataSet
    Private rs As SqlCeCommand
    ''' <summary>
    ''' Stays False until Load has filled every field, so the date rules in ItemChanged ignore the
    ''' values that Load, LoadData and SetListData set themselves.
    ''' </summary>
    Private swLoaded As Boolean = False

    Private currtype As SectType
    ''' <summary>
    ''' Name of the record as passed in; LoadData uses it as the key of the row to show in edit
    ''' mode.
    ''' </summary>
    Private wkItemName As String
    ''' <summary>
    ''' List name passed as SortName; it finds an existing list or, for entries, the list whose
    ''' dates prefill each new entry.
    ''' </summary>
    Private wkListName As String
    Private swEditMode As Boolean

    ''' <summary>
    ''' Add-mode transaction opened in Load and held until Closing commits or rolls it back. Every
    ''' insert in cmdSave_Click and the lookup in DelTasks run inside it; SaveData declares its own
    ''' local transaction of the same name instead.
    ''' </summary>
    Private trans As SqlCeTransaction

    ''' <summary>
    ''' Becomes True after the first successful save in add mode. From then on Back asks before
    ''' discarding, and Closing accepts an empty name field on OK because something has already been
    ''' saved.
    ''' </summary>
    Private swNewEntries As Boolean = False
    ''' <summary>
    ''' Start and due date of the parent list, read once in Load and copied into the date fields by
    ''' SetListData before each new entry.
    ''' </summary>
    Private lstStartDate As Date
    Private lstDueDate As Date
#End Region

    ''' <summary>
    ''' Builds the form for the chosen kind and mode. SetCaptions must run while the detail view
    ''' still holds all its items, because the List and edit branches below remove items 5 to 7,
    ''' after which those indexes no longer exist.
    ''' </summary>
    Private Sub frm_Enter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Notwendige Buttons hinzufügen
        modMain.MakeToolbar(tbarMain, modMain.tbarType.dialog)

        'Captions setzen
        SetCaptions()

        'Farben setzen
        SetColors()

        'Add or Edit?
        If Not swEditMode Then
            'Rendertransaktion starten
            SizeInsertPanel(False)
            ' Started before any insert can happen and kept open until Closing, so every record
            ' added in this dialog can still be undone by Cancel.
            trans = modMain.intConDatabase.BeginTransaction()
            Select Case currtype
                Case SectType.Category
                    ' Category add mode fills the status combo as well, although SizeInsertPanel
                    ' keeps the details closed and the Details button hidden for categories.
                    LoadComboData(False)
                Case SectType.Item
                    ' Fills the Open/Done combo before the list row is read, so a new entry starts
                    ' as Open.
                    LoadComboData(False)
                    Dim sqlString As String
                    Dim rs As SqlCeCommand

                    ' Reads the parent list's row so its start and due dates become the default
                    ' dates of new entries.
                    sqlString = "SELECT * FROM tblLists WHERE fldListName = @ListName"
                    sqlString &= " AND fldCat = @Cat"

                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Parameters.AddWithValue("@ListName", wkListName)
                    rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                    Dim rsData As SqlCeDataReader
                    rsData = rs.ExecuteReader
                    While rsData.Read
                        ' A NULL date and SqlDateTime.MinValue both mean no date. MinValue is what
                        ' every write in this form stores for an empty date, so either form reads
                        ' back as an empty field. The MinValue test compares the string forms of
                        ' the two values.
                        If TypeOf rsData.Item("fldInsert") Is DBNull Then
                            lstStartDate = ItemDateTime.NoneDateTime
                        Else
                            Select Case rsData.Item("fldInsert").ToString
                                Case SqlDateTime.MinValue.ToString
                                    lstStartDate = ItemDateTime.NoneDateTime
                                Case Else
                                    lstStartDate = CDate(rsData.Item("fldInsert"))
                            End Select
                        End If
                        If TypeOf rsData.Item("fldEnds") Is DBNull Then
                            lstDueDate = ItemDateTime.NoneDateTime
                        Else
                            Select Case rsData.Item("fldEnds").ToString
                                Case SqlDateTime.MinValue.ToString
                                    lstDueDate = ItemDateTime.NoneDateTime
                                Case Else
                                    lstDueDate = CDate(rsData.Item("fldEnds"))
                            End Select
                        End If
                        ' The list priority is applied through the buttons, which record it in
                        ' cmdPriorNorm.Tag: 0 clicks Low, 2 clicks High, any other value Normal.
                        If rsData.Item("fldPriority") = 0 Then
                            Me.cmdPriorLow.PerformClick()
                        ElseIf rsData.Item("fldPriority") = 2 Then
                            Me.cmdPriorHigh.PerformClick()
                        Else
                            Me.cmdPriorNorm.PerformClick()
                        End If
                        ' Clears the note field for the first new entry; cmdSave_Click clears it
                        ' again after each save.
                        Me.detViewInsEditDetails.Items("fldNote").Value = ""
                    End While
                    rsData.Close()
                    rsData.Dispose()
                    rs.Dispose()
                    ' Writes the list dates into the start and due fields. swLoaded is still False
                    ' here, so ItemChanged does not adjust them.
                    SetListData()
                Case SectType.List
                    ' Lists have no note, so items 7, 6 and 5 are removed from the highest index
                    ' down. Removing 5 first would shift 6 and 7 down to 5 and 6, and the later
                    ' calls would remove the wrong items or fail.
                    Me.detViewInsEditDetails.Items.RemoveAt(7)
                    Me.detViewInsEditDetails.Items.RemoveAt(6)
                    Me.detViewInsEditDetails.Items.RemoveAt(5)
                    ' For lists the combo at index 2 holds category names instead of a status; the
                    ' current category is preselected below.
                    LoadComboData(True)
                    'Kategorienname setzen
                    CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedItem = modMain.wkCurrCat
            End Select

            ' Runs after the Select, so each new record of any kind starts at Normal priority (Tag
            ' 1), including an entry whose list priority was applied above.
            cmdPriorNorm.PerformClick()
        Else
            'Edit
            If currtype <> SectType.Item Then
                ' In edit mode only entries keep the note items; removing from the highest index
                ' down keeps 6 and 5 valid for the calls that follow.
                Me.detViewInsEditDetails.Items.RemoveAt(7)
                Me.detViewInsEditDetails.Items.RemoveAt(6)
                Me.detViewInsEditDetails.Items.RemoveAt(5)
            End If
            ' Edit mode opens with the details visible; LoadData closes them again for categories.
            SizeInsertPanel(True)
            LoadData()
        End If

        Cursor.Current = Cursors.Default
        ' From here on ItemChanged applies its date rules, which should only react to the user's
        ' edits.
        swLoaded = True
        ' The dialog starts with the cursor in the name field.
        Me.detViewInsEdit.Items.Item(0).SetFocus()
    End Sub

    ''' <summary>
    ''' Copies the list's dates into the start and due fields. Called in Load and after each saved
    ''' entry, so every new entry starts with the dates of its list unless the user changes them.
    ''' </summary>
    Private Sub SetListData()
        Me.detViewInsEditDetails.Items(0).Value = lstStartDate
        Me.detViewInsEditDetails.Items(1).Value = lstDueDate
    End Sub

    ''' <summary>
    ''' Fills labels, images and texts from the language table. Detail indexes 0 to 3 are start
    ''' date, due date, the status or category combo and the finish date; 5 takes the Details text,
    ''' 6 the note label and 7 the note text, so these three must still exist when this runs.
    ''' </summary>
    Private Sub SetCaptions()
        Me.detViewInsEdit.Items(0).Label = int_pW_LanguageText.getMessage("lbl_Name")

        ' The three priority buttons get images only, centered, and no text.
        Me.cmdPriorHigh.Image = frmMain.lstimg16.Images(19)
        Me.cmdPriorHigh.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorNorm.Image = frmMain.lstimg16.Images(20)
        Me.cmdPriorNorm.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorLow.Image = frmMain.lstimg16.Images(21)
        Me.cmdPriorLow.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter

        Me.cmdDetails.Text = int_pW_LanguageText.getMessage("cmd_Details")
        Me.cmdDetails.Image = frmMain.lstimg16.Images(9)
        Me.cmdDetails.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft

        With Me.detViewInsEditDetails
            .Items(0).Label = int_pW_LanguageText.getMessage("lbl_StartDate")
            CType(.Items(0), ItemDateTime).NoneText = int_pW_LanguageText.getMessage("lbl_NoneDate")
            .Items(1).Label = int_pW_LanguageText.getMessage("lbl_DueDate")
            CType(.Items(1), ItemDateTime).NoneText = int_pW_LanguageText.getMessage("lbl_NoneDate")
            .Items(2).Label = int_pW_LanguageText.getMessage("lbl_Status")
            .Items(3).Label = int_pW_LanguageText.getMessage("lbl_FinishDate")
            CType(.Items(3), ItemDateTime).NoneText = int_pW_LanguageText.getMessage("lbl_NoneDate")
            .Items(5).Text = int_pW_LanguageText.getMessage("cmd_Details")
            .Items(6).Label = int_pW_LanguageText.getMessage("lbl_Note") & ":"
            .Items(7).Text = int_pW_LanguageText.getMessage("lbl_Note")
        End With


        Me.cmdBack.Text = int_pW_LanguageText.getMessage("cmd_Apply")
        Me.cmdBack.Image = frmMain.lstimg16.Images(2)
        Me.cmdBack.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft

        Me.cmdSave.Text = int_pW_LanguageText.getMessage("cmd_Save")
        Me.cmdSave.Image = frmMain.lstimg16.Images(6)
        Me.cmdSave.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' In add mode the outer entry panel takes the menu color, in edit mode the normal background;
    ''' the inner panels and detail views use the background color in both modes.
    ''' </summary>
    Private Sub SetColors()
        If swEditMode Then
            Me.pnlInsEditOut.BackColor = wkBackColor
        Else
            Me.pnlInsEditOut.BackColor = wkMenuBackColor
        End If
        Me.pnlInsEdit.BackColor = wkBackColor
        Me.detViewInsEditDetails.BackColor = wkBackColor
        Me.detViewInsEdit.BackColor = wkBackColor

        Me.pnlHeader.BackColor = wkMenuBackColor
        Me.pnlControl.BackColor = wkBackColor
        Me.lblHeader_Edit.BackColor = wkMenuBackColor
        Me.detViewInsEdit.BackColor = wkBackColor
        Me.detViewInsEditDetails.BackColor = wkBackColor
        ' advList shows the names saved in this session; its row template gets the same tab color
        ' so rows and list background match.
        Me.advList.BackColor = wkTabBackColor
        Me.advList.Templates(0).BackColor = wkTabBackColor

    End Sub

    ''' <summary>
    ''' Sets the header text and lays out the entry panel with the details open (Details True) or
    ''' closed. advList always starts where the outer panel ends and fills the rest of a
    ''' 270-pixel-high area: 210+60, 186+84 and 107+163 each give 270.
    ''' </summary>
    Private Sub SizeInsertPanel(ByVal Details As Boolean)
        Select Case currtype
            Case SectType.Category
                Me.lblHeader_Edit.Text = int_pW_LanguageText.getMessage("lbl_Header_EditCat")
            Case SectType.List
                Me.lblHeader_Edit.Text = int_pW_LanguageText.getMessage("lbl_Header_EditList")
            Case SectType.Item
                Me.lblHeader_Edit.Text = int_pW_LanguageText.getMessage("lbl_Header_EditItem")
        End Select

        If currtype = SectType.Category Then
            Me.cmdDetails.Visible = False
        Else
            Me.cmdDetails.Visible = True
        End If

        If Details Then
            Select Case currtype
                Case SectType.Item
                    ' The entry layout is 24 pixels taller than the other open layout (210 against
                    ' 186) and also fixes the detail view at 100 pixels. The outer panel is 22
                    ' pixels taller than the inner one in each layout.
                    Me.pnlInsEditOut.Height = 210
                    Me.pnlInsEdit.Height = 188
                    ' Save and Apply sit 32 pixels above the bottom of the inner panel in every
                    ' layout: 188-156, 164-132 and 85-53.
                    Me.cmdBack.Location = New Point(124, 156)
                    Me.cmdSave.Location = New Point(4, 156)
                    Me.detViewInsEditDetails.Height = 100
                    Me.detViewInsEditDetails.Visible = True
                    Me.advList.Height = 60
                    Me.advList.Location = New Point(0, 210)
                    ' A flat border, the menu color and a different image show the Details button
                    ' as pressed while the details are open.
                    Me.cmdDetails.BorderStyle = BorderStyle.FixedSingle
                    Me.cmdDetails.BackColor = wkMenuBackColor
                    Me.cmdDetails.Image = frmMain.lstimg16.Images(10)
                Case Else
                    Me.pnlInsEditOut.Height = 186
                    Me.pnlInsEdit.Height = 164
                    Me.cmdBack.Location = New Point(124, 132)
                    Me.cmdSave.Location = New Point(4, 132)
                    Me.detViewInsEditDetails.Visible = True
                    Me.advList.Height = 84
                    Me.advList.Location = New Point(0, 186)
                    Me.cmdDetails.BorderStyle = BorderStyle.FixedSingle
                    Me.cmdDetails.BackColor = wkMenuBackColor
                    Me.cmdDetails.Image = frmMain.lstimg16.Images(10)
            End Select
        Else
            ' Closed layout: the details are hidden and advList gets the freed height, 163 instead
            ' of 60 or 84, with the Details button drawn raised again.
            Me.pnlInsEditOut.Height = 107
            Me.pnlInsEdit.Height = 85
            Me.cmdBack.Location = New Point(124, 53)
            Me.cmdSave.Location = New Point(4, 53)
            Me.detViewInsEditDetails.Visible = False
            Me.advList.Height = 163
            Me.advList.Location = New Point(0, 107)
            Me.cmdDetails.BorderStyle = BorderStyle.Fixed3D
            Me.cmdDetails.BackColor = wkButtonColor
            Me.cmdDetails.Image = frmMain.lstimg16.Images(9)
        End If

        Me.pnlInsEditOut.BringToFront()
        ' Edit mode saves only when the dialog closes, so the Save and Apply buttons and the
        ' session list are hidden there.
        If swEditMode Then
            Me.cmdBack.Visible = False
            Me.cmdSave.Visible = False
            Me.advList.Visible = False
        Else
            Me.cmdBack.Visible = True
            Me.cmdSave.Visible = True
            Me.advList.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Fills the combo at detail index 2. With Categories True it lists the categories and hides
    ''' the finish date; otherwise it offers Open and Done and shows the finish date. Both paths end
    ''' by selecting index 0, so callers set the combo from stored data only after this has run.
    ''' </summary>
    Private Sub LoadComboData(ByVal Categories As Boolean)
        Dim sqlString As String
        Dim rs As SqlCeCommand

        If Categories Then
            ' The row with the highest fldDefault comes first, then the rest by name, so selecting
            ' index 0 below picks that first category.
            sqlString = "SELECT fldCatName FROM tblCategory ORDER BY fldDefault DESC, fldCatName ASC"

            rs = New SqlCeCommand(sqlString, intConDatabase)

            Dim rsData As SqlCeDataReader
            rsData = rs.ExecuteReader
            ' The category header text is used as the label, trimmed of trailing spaces.
            Me.detViewInsEditDetails.Items(2).Label = int_pW_LanguageText.getMessage("lbl_Header_Cat").TrimEnd(" "c)
            CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).Clear()
            Do While rsData.Read()
                CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).Add(rsData.Item("fldCatName"))
            Loop
            rsData.Close()
            rsData.Dispose()
            rs.Dispose()
            CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedIndex = 0
            Me.detViewInsEditDetails.Items(3).Visible = False
        Else
            With Me.detViewInsEditDetails
                .Items(2).Label = int_pW_LanguageText.getMessage("lbl_Status")
                CType(.Items(2), ItemComboBox).Clear()
                ' Index 0 is Open and 1 is Done; SaveData and cmdSave_Click store this index
                ' directly as fldBilled.
                CType(.Items(2), ItemComboBox).Add(int_pW_LanguageText.getMessage("lbl_Open"))
                CType(.Items(2), ItemComboBox).Add(int_pW_LanguageText.getMessage("lbl_Done"))
                CType(.Items(2), ItemComboBox).SelectedIndex = 0
                ' The finish date only applies to the Open/Done status, so it is shown here and
                ' hidden in the category branch.
                .Items(3).Visible = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Edit mode: reads the one row named by the constructor arguments and shows it. The loaded
    ''' name is also put in the name item's Tag; SaveData compares Tag with Value to see whether the
    ''' name changed and uses Tag as the key of the row to update.
    ''' </summary>
    Private Sub LoadData()
        '**Naja, jetzt wird es komplizierter...
        'Die entsprechenden Daten laden und anzeigen
        Dim sqlString As String
        Dim rs As SqlCeCommand

        Select Case currtype
            Case SectType.Category
                ' Fills the status combo even for categories; the details holding it are closed
                ' again below.
                LoadComboData(False)
                sqlString = "SELECT * FROM tblCategory WHERE fldCatName = @CatName"
                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Parameters.AddWithValue("@CatName", wkItemName)
                Dim rsData As SqlCeDataReader
                rsData = rs.ExecuteReader
                ' Each matching row is shown in turn, so with several matches only the last one
                ' read stays on screen.
                While rsData.Read
                    Me.detViewInsEdit.Items(0).Value = rsData.Item("fldCatName")
                    Me.detViewInsEdit.Items(0).Tag = rsData.Item("fldCatName")
                    ' Priority 0 clicks Low, 2 clicks High, anything else Normal; the click
                    ' handler records the number in cmdPriorNorm.Tag.
                    If rsData.Item("fldPriority") = 0 Then
                        Me.cmdPriorLow.PerformClick()
                    ElseIf rsData.Item("fldPriority") = 2 Then
                        Me.cmdPriorHigh.PerformClick()
                    Else
                        Me.cmdPriorNorm.PerformClick()
                    End If
                End While
                rsData.Close()
                rsData.Dispose()
                rs.Dispose()
                ' Load has just opened the details panel with SizeInsertPanel(True). It is closed
                ' again, since a category has nothing to show there.
                SizeInsertPanel(False)
            Case SectType.Item
                LoadComboData(False)
                ' An entry is identified by list name, entry name and category together, so the
                ' same name may appear in other lists or categories.
                sqlString = "SELECT * FROM tblListContent WHERE fldListName = @ListName"
                sqlString &= " AND fldItem = @Item"
                sqlString &= " AND fldCat = @Cat"
                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Parameters.AddWithValue("@ListName", wkListName)
                rs.Parameters.AddWithValue("@Item", wkItemName)
                rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                Dim rsData As SqlCeDataReader
                rsData = rs.ExecuteReader
                While rsData.Read
                    Me.detViewInsEdit.Items(0).Value = rsData.Item("fldItem")
                    Me.detViewInsEdit.Items(0).Tag = rsData.Item("fldItem")
                    ' Stores the list name in the module-wide wkCurrListName, which SaveData then
                    ' uses as the list part of this entry's key.
                    wkCurrListName = CStr(rsData.Item("fldListName"))
                    If TypeOf rsData.Item("fldInsert") Is DBNull Then
                        Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime
                    Else
                        Select Case rsData.Item("fldInsert").ToString
                            Case SqlDateTime.MinValue.ToString
                                Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime
                            Case Else
                                Me.detViewInsEditDetails.Items(0).Value = rsData.Item("fldInsert")
                        End Select
                    End If

                    If TypeOf rsData.Item("fldEnds") Is DBNull Then
                        Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime
                    Else
                        Select Case rsData.Item("fldEnds").ToString
                            Case SqlDateTime.MinValue.ToString
                                Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime
                            Case Else
                                Me.detViewInsEditDetails.Items(1).Value = rsData.Item("fldEnds")
                        End Select
                    End If
                    ' fldBilled True selects Done (index 1), anything else Open (index 0).
                    If rsData.Item("fldBilled") = True Then
                        CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedIndex = 1
                    Else
                        CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedIndex = 0
                    End If
                    ' The finish date uses the same NULL or MinValue test as the other two dates.
                    If TypeOf rsData.Item("fldFinish") Is DBNull Then
                        Me.detViewInsEditDetails.Items(3).Value = ItemDateTime.NoneDateTime
                    Else
                        Select Case rsData.Item("fldFinish").ToString
                            Case SqlDateTime.MinValue.ToString
                                Me.detViewInsEditDetails.Items(3).Value = ItemDateTime.NoneDateTime
                            Case Else
                                Me.detViewInsEditDetails.Items(3).Value = rsData.Item("fldFinish")
                        End Select
                    End If
                    If rsData.Item("fldPriority") = 0 Then
                        Me.cmdPriorLow.PerformClick()
                    ElseIf rsData.Item("fldPriority") = 2 Then
                        Me.cmdPriorHigh.PerformClick()
                    Else
                        Me.cmdPriorNorm.PerformClick()
                    End If
                    ' ToString turns a NULL note into an empty string, so the note field never
                    ' receives DBNull.
                    Me.detViewInsEditDetails.Items("fldNote").Value = rsData.Item("fldNote").ToString
                    ' Keeps the linked task id on the Details button's Tag; SaveData updates a
                    ' Pocket Outlook task only when this Tag is not "0".
                    Me.cmdDetails.Tag = rsData.Item("fldOID").ToString
                End While
                rsData.Close()
                rsData.Dispose()
                rs.Dispose()
            Case SectType.List
                ' For lists the combo shows categories, so editing can move the list to another
                ' category.
                LoadComboData(True)
                sqlString = "SELECT * FROM tblLists WHERE fldListName = @ListName"
                sqlString &= " AND fldCat = @Cat"
                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Parameters.AddWithValue("@ListName", wkListName)
                rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                Dim rsData As SqlCeDataReader
                rsData = rs.ExecuteReader
                While rsData.Read
                    Me.detViewInsEdit.Items(0).Value = rsData.Item("fldListName")
                    Me.detViewInsEdit.Items(0).Tag = rsData.Item("fldListName")

                    If TypeOf rsData.Item("fldInsert") Is DBNull Then
                        Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime
                    Else
                        Select Case rsData.Item("fldInsert").ToString
                            Case SqlDateTime.MinValue.ToString
                                Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime
                            Case Else
                                Me.detViewInsEditDetails.Items(0).Value = rsData.Item("fldInsert")
                        End Select
                    End If

                    If TypeOf rsData.Item("fldEnds") Is DBNull Then
                        Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime
                    Else
                        Select Case rsData.Item("fldEnds").ToString
                            Case SqlDateTime.MinValue.ToString
                                Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime
                            Case Else
                                Me.detViewInsEditDetails.Items(1).Value = rsData.Item("fldEnds")
                        End Select
                    End If

                    'Kategorienname setzen
                    CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedItem = rsData.Item("fldCat")

                    If rsData.Item("fldPriority") = 0 Then
                        Me.cmdPriorLow.PerformClick()
                    ElseIf rsData.Item("fldPriority") = 2 Then
                        Me.cmdPriorHigh.PerformClick()
                    Else
                        Me.cmdPriorNorm.PerformClick()
                    End If
                End While
                rsData.Close()
                rsData.Dispose()
                rs.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Writes the edited record back. It returns False after a message when the name is empty, the
    ''' new name already exists or a database step throws, and Closing then keeps the dialog open;
    ''' True means the change was committed.
    ''' </summary>
    Private Function SaveData() As Boolean
        Dim sqlString As String
        Dim rs As SqlCeCommand

        'Focuswechsel erzwingen
        Me.detViewInsEditDetails.Items("Focus").SetFocus()

        ' An empty name is refused before anything is read or written.
        If Me.detViewInsEdit.Items(0).Text = "" Then
            MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_NoName"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return False
        End If


        Select Case currtype
            Case SectType.Category
                '**Nachsehen, ob die Kategorie schon vorhanden ist
                If Not Me.detViewInsEdit.Items(0).Tag = Me.detViewInsEdit.Items(0).Value Then
                    ' Checked only when the name changed (Tag holds the loaded name), so saving an
                    ' unchanged category does not find its own row as a duplicate.
                    sqlString = "SELECT * FROM tblCategory WHERE fldCatName = @CatName"

                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Parameters.AddWithValue("@CatName", Me.detViewInsEdit.Items(0).Value.ToString)

                    If rs.ExecuteScalar IsNot Nothing Then
                        MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_CatExists"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Return False
                    End If

                End If
                ' Local transaction covering the three updates, so lists, entries and the category
                ' row change together or not at all.
                Dim trans As SqlCeTransaction = intConDatabase.BeginTransaction()
                Try
                    ' Lists and entries refer to their category by name, so a rename is carried
                    ' into tblLists and tblListContent before the category row itself. Example:
                    ' renaming Work to Office updates every list and entry with fldCat Work, then
                    ' the tblCategory row named Work.
                    sqlString = "Update tblLists SET fldCat = @NewCat"
                    sqlString &= " WHERE fldCat = @OldCat"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    rs.Parameters.AddWithValue("@NewCat", Me.detViewInsEdit.Items(0).Value.ToString)
                    ' @OldCat comes from Tag, the name LoadData read, not from the edited field.
                    rs.Parameters.AddWithValue("@OldCat", Me.detViewInsEdit.Items(0).Tag.ToString)
                    rs.ExecuteNonQuery()

                    sqlString = "Update tblListContent SET fldCat = @NewCat"
                    sqlString &= " WHERE fldCat = @OldCat"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    rs.Parameters.AddWithValue("@NewCat", Me.detViewInsEdit.Items(0).Value.ToString)
                    rs.Parameters.AddWithValue("@OldCat", Me.detViewInsEdit.Items(0).Tag.ToString)
                    rs.ExecuteNonQuery()

                    sqlString = "UPDATE tblCategory SET fldCatName = @NewCat"
                    sqlString &= ", fldPriority = @Priority WHERE fldCatName = @OldCat"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    rs.Parameters.AddWithValue("@NewCat", Me.detViewInsEdit.Items(0).Value.ToString)
                    ' The priority is written with every save, even when only the name or nothing
                    ' changed.
                    rs.Parameters.AddWithValue("@Priority", Me.cmdPriorNorm.Tag)
                    rs.Parameters.AddWithValue("@OldCat", Me.detViewInsEdit.Items(0).Tag.ToString)
                    rs.ExecuteNonQuery()
                    rs.Dispose()
                    trans.Commit()
                    trans.Dispose()
                    ' If the renamed category is the current one, wkCurrCat follows the new name
                    ' and the stored last category in tblConfigs row 0 is updated as well; this
                    ' runs after the commit, outside the transaction.
                    If wkCurrCat = Me.detViewInsEdit.Items(0).Tag Then
                        wkCurrCat = CStr(Me.detViewInsEdit.Items(0).Value)
                        rs = New SqlCeCommand("UPDATE tblConfigs SET fldLastCatID = @LastCat WHERE fldID = 0", intConDatabase)
                        rs.Parameters.AddWithValue("@LastCat", wkCurrCat)
                        rs.ExecuteNonQuery()
                        rs.Dispose()
                    End If
                Catch exp As Exception
                    MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_UpdateCat"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    trans.Rollback()
                    rs.Dispose()
                    Return False
                End Try
            Case SectType.List
                '**Nachsehen, ob die Liste schon vorhanden ist
                If Not (Me.detViewInsEdit.Items(0).Tag = Me.detViewInsEdit.Items(0).Value And wkCurrCat = Me.detViewInsEditDetails.Items(2).Value) Then
                    ' The duplicate check is skipped only when both the name and the chosen
                    ' category are unchanged; moving a list to another category checks for a list
                    ' of the same name there.
                    sqlString = "SELECT * FROM tblLists WHERE fldListName = @ListName"
                    sqlString &= " AND fldCat = @Cat"

                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Parameters.AddWithValue("@ListName", Me.detViewInsEdit.Items(0).Value.ToString)
                    rs.Parameters.AddWithValue("@Cat", Me.detViewInsEditDetails.Items(2).Value.ToString)

                    If rs.ExecuteScalar IsNot Nothing Then
                        MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_ListExists"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Return False
                    End If

                End If
                ' Local transaction so the entries and their list row are renamed and moved
                ' together.
                Dim trans As SqlCeTransaction = intConDatabase.BeginTransaction()
                Try
                    ' Entries are updated first, found by the old list name from Tag and the
                    ' current category wkCurrCat, and take the new name and category; the list row
                    ' is then updated by the same old key.
                    sqlString = "Update tblListContent SET fldListName = @NewName"
                    sqlString &= ", fldCat = @NewCat WHERE fldListName = @OldName"
                    sqlString &= " AND fldCat = @Cat"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    rs.Parameters.AddWithValue("@NewName", Me.detViewInsEdit.Items(0).Value.ToString)
                    rs.Parameters.AddWithValue("@NewCat", Me.detViewInsEditDetails.Items(2).Text)
                    rs.Parameters.AddWithValue("@OldName", Me.detViewInsEdit.Items(0).Tag.ToString)
                    rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                    rs.ExecuteNonQuery()
                    sqlString = "UPDATE tblLists SET fldListName = @NewName"
                    sqlString &= ", fldPriority = @Priority"
                    sqlString &= ", fldCat = @NewCat"
                    sqlString &= ", fldInsert = @Insert, fldEnds = @Ends"
                    sqlString &= " WHERE fldListName = @OldName"
                    sqlString &= " AND fldCat = @Cat"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    rs.Parameters.AddWithValue("@NewName", Me.detViewInsEdit.Items(0).Value.ToString)
                    rs.Parameters.AddWithValue("@Priority", Me.cmdPriorNorm.Tag)
                    rs.Parameters.AddWithValue("@NewCat", Me.detViewInsEditDetails.Items(2).Value.ToString)
                    ' An empty date field is stored as SqlDateTime.MinValue, which Load and
                    ' LoadData read back as no date.
                    If Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime Then
                        rs.Parameters.AddWithValue("@Insert", SqlDateTime.MinValue.Value)
                    Else
                        rs.Parameters.AddWithValue("@Insert", CDate(Me.detViewInsEditDetails.Items(0).Value))
                    End If
                    If Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime Then
                        rs.Parameters.AddWithValue("@Ends", SqlDateTime.MinValue.Value)
                    Else
                        rs.Parameters.AddWithValue("@Ends", CDate(Me.detViewInsEditDetails.Items(1).Value))
                    End If
                    rs.Parameters.AddWithValue("@OldName", Me.detViewInsEdit.Items(0).Tag.ToString)
                    rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                    rs.ExecuteNonQuery()
                    rs.Dispose()
                    trans.Commit()
                    trans.Dispose()
                Catch exp As Exception
                    MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_UpdateList"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    trans.Rollback()
                    rs.Dispose()
                    Return False
                End Try
                ' Keeps the module-wide current list name in step when the list being shown was
                ' renamed.
                If wkCurrListName = Me.detViewInsEdit.Items(0).Tag Then
                    wkCurrListName = CStr(Me.detViewInsEdit.Items(0).Value)
                End If
            Case SectType.Item
                '**Nachsehen, ob der Eintrag schon vorhanden ist
                If Me.detViewInsEdit.Items(0).Tag.ToString.ToLower <> Me.detViewInsEdit.Items(0).Value.ToString.ToLower Then
                    ' The duplicate check ignores changes of case only: renaming milk to Milk
                    ' compares equal after ToLower and skips it, while milk to bread checks
                    ' whether bread already exists in this list and category.
                    sqlString = "SELECT * FROM tblListContent WHERE fldListName = @ListName AND fldItem = @Item"
                    sqlString &= " AND fldCat = @Cat"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Parameters.AddWithValue("@ListName", wkCurrListName)
                    rs.Parameters.AddWithValue("@Item", Me.detViewInsEdit.Items(0).Value.ToString)
                    rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                    If rs.ExecuteScalar IsNot Nothing Then
                        MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_ToDoExists"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        Return False
                    End If

                End If
                ' Local transaction around the entry update. The task update below also runs
                ' before the commit, so an exception there rolls the row change back too.
                Dim trans As SqlCeTransaction = intConDatabase.BeginTransaction()
                Try
                    ' The row is found by the current list name, the loaded entry name from Tag
                    ' and wkCurrCat.
                    sqlString = "UPDATE tblListContent SET fldItem = @NewItem"
                    sqlString &= ", fldPriority = @Priority"
                    sqlString &= ", fldInsert = @Insert, fldEnds = @Ends"
                    sqlString &= ", fldBilled = @Billed"
                    sqlString &= ", fldFinish = @Finish"
                    sqlString &= ", fldNote = @Note"
                    sqlString &= " WHERE fldListName = @ListName AND fldItem = @OldItem"
                    sqlString &= " AND fldCat = @Cat"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    rs.Parameters.AddWithValue("@NewItem", Me.detViewInsEdit.Items(0).Value.ToString)
                    rs.Parameters.AddWithValue("@Priority", Me.cmdPriorNorm.Tag)
                    If Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime Then
                        rs.Parameters.AddWithValue("@Insert", SqlDateTime.MinValue.Value)
                    Else
                        rs.Parameters.AddWithValue("@Insert", CDate(Me.detViewInsEditDetails.Items(0).Value))
                    End If
                    If Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime Then
                        rs.Parameters.AddWithValue("@Ends", SqlDateTime.MinValue.Value)
                    Else
                        rs.Parameters.AddWithValue("@Ends", CDate(Me.detViewInsEditDetails.Items(1).Value))
                    End If
                    ' The status index, 0 for Open or 1 for Done, is stored as fldBilled.
                    rs.Parameters.AddWithValue("@Billed", CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedIndex)
                    If Me.detViewInsEditDetails.Items(3).Value = ItemDateTime.NoneDateTime Then
                        rs.Parameters.AddWithValue("@Finish", SqlDateTime.MinValue.Value)
                    Else
                        rs.Parameters.AddWithValue("@Finish", CDate(Me.detViewInsEditDetails.Items(3).Value))
                    End If
                    rs.Parameters.AddWithValue("@Note", Me.detViewInsEditDetails.Items("fldNote").Text)
                    rs.Parameters.AddWithValue("@ListName", wkCurrListName)
                    rs.Parameters.AddWithValue("@OldItem", Me.detViewInsEdit.Items(0).Tag.ToString)
                    rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                    rs.ExecuteNonQuery()
                    rs.Dispose()

                    '**Den Eintrag an Outlook weitergeben, wenn gewünscht
                    If Not cmdDetails.Tag = "0" Then
                        ' The task id that LoadData saved in cmdDetails.Tag selects the linked
                        ' task, which receives the same subject, dates, status, priority and note
                        ' as the row. The subject is the entry name followed by the list name in
                        ' brackets, for example Milk (Shopping).
                        Dim wkOLItem As Task = CType(PimItem.FromItemId(New ItemId(CType(cmdDetails.Tag, Integer))), Task)
                        'Die Werte auftragen
                        wkOLItem.Subject = Me.detViewInsEdit.Items(0).Value & " (" & wkCurrListName & ")"
                        ' An empty date field clears the task date by setting Date.MinValue.
                        If Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime Then
                            wkOLItem.StartDate = Date.MinValue
                        Else
                            wkOLItem.StartDate = CDate(Me.detViewInsEditDetails.Items(0).Value)
                        End If
                        If Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime Then
                            wkOLItem.DueDate = Date.MinValue
                        Else
                            wkOLItem.DueDate = CDate(Me.detViewInsEditDetails.Items(1).Value)
                        End If
                        If CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedIndex = 0 Then
                            wkOLItem.Complete = False
                        Else
                            wkOLItem.Complete = True
                        End If
                        ' The stored priority number 0, 1 or 2 is cast directly to the Importance
                        ' enum.
                        wkOLItem.Importance = CType(Me.cmdPriorNorm.Tag, Importance)
                        wkOLItem.Body = Me.detViewInsEditDetails.Items("fldNote").Text
                        'Save changes to the item
                        TaskEventEnabled = False
                        wkOLItem.Update()
                        TaskEventEnabled = True
                    End If
                    ' The row change is committed only after the task update has succeeded.
                    trans.Commit()
                    trans.Dispose()
                Catch exp As Exception
                    MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_UpdateToDo"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    trans.Rollback()
                    rs.Dispose()
                    Return False
                End Try
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Handles changes in both detail views. For entries, switching the status combo sets the
    ''' finish date: Open clears it, Done fills in today's date in the short date format.
    ''' </summary>
    Private Sub detViewInsEditDetails_ItemChanged(ByVal sender As Object, ByVal e As Resco.Controls.ItemEventArgs) Handles detViewInsEditDetails.ItemChanged, detViewInsEdit.ItemChanged
        If currtype = SectType.Item AndAlso TypeOf e.item Is ItemComboBox Then
            If CType(e.item, ItemComboBox).SelectedIndex = 0 Then
                Me.detViewInsEditDetails.Items(3).Value = ItemDateTime.NoneDateTime
            Else
                Me.detViewInsEditDetails.Items(3).Value = Format(Date.Now, intDateFormatShort)
            End If
        End If

        ' A text field holding exactly one character is upper-cased, so the first letter typed
        ' becomes a capital: typing m gives M, and later characters are left as typed.
        If TypeOf e.item Is Resco.Controls.ItemTextBox Then
            If CType(e.item, ItemTextBox).Text.Length = 1 Then
                e.item.Value = e.item.Value.ToString.ToUpper
            End If
        End If
        ' Keeps the two dates consistent. Clearing either date clears both. Setting one while the
        ' other is empty copies it across. A start after the due date moves the due date up to it,
        ' and a due date before the start pulls the start back. Example: start 10 Mar and a new
        ' due date of 5 Mar gives start 5 Mar. The finish date (item 3) follows the status and
        ' takes no part, so reopening an item keeps its dates.
        If swLoaded AndAlso TypeOf e.item Is ItemDateTime AndAlso e.index < 3 Then
            If e.item.Value = ItemDateTime.NoneDateTime Then
                Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime
                Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime
            Else
                If e.index = 0 Then
                    '"Beginnt" geändert
                    'Erst nachsehen, ob "Fällig" NoDate ist
                    If Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime Then
                        Me.detViewInsEditDetails.Items(1).Value = Me.detViewInsEditDetails.Items(0).Value
                    Else
                        'prüfen, ob beginn größer als fällig
                        If Me.detViewInsEditDetails.Items(0).Value > Me.detViewInsEditDetails.Items(1).Value Then
                            'Beginndatum ist größer als das Fälligkeitsdatum, also wieder angleichen
                            Me.detViewInsEditDetails.Items(1).Value = Me.detViewInsEditDetails.Items(0).Value
                        End If
                    End If
                ElseIf e.index = 1 Then
                    '"Fällig" geändert
                    'Erst nachsehen, ob "Beginnt" NoDate ist
                    If Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime Then
                        Me.detViewInsEditDetails.Items(0).Value = Me.detViewInsEditDetails.Items(1).Value
                    Else
                        'prüfen, ob fällig kleiner als beginn
                        If Me.detViewInsEditDetails.Items(1).Value < Me.detViewInsEditDetails.Items(0).Value Then
                            'Fälligkeitsdatum ist kleiner als das Beginndatum, also wieder angleichen
                            Me.detViewInsEditDetails.Items(0).Value = Me.detViewInsEditDetails.Items(1).Value
                        End If
                    End If

                End If

            End If
        End If
    End Sub


    ''' <summary>
    ''' Turns the input panel on whenever an item in the name view gets focus; Closing turns it off
    ''' again.
    ''' </summary>
    Private Sub detViewInsEdit_ItemGotFocus(ByVal sender As Object, ByVal e As Resco.Controls.ItemEventArgs) Handles detViewInsEdit.ItemGotFocus
        If Me.SIP.Enabled = False Then
            Me.SIP.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Toolbar buttons by position: 0 Back, 1 OK, 2 Help. Setting DialogResult ends the dialog and
    ''' hands over to Closing.
    ''' </summary>
    Private Sub tbarMain_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarMain.ButtonClick
        Select Case Me.tbarMain.Buttons.IndexOf(e.Button)
            Case 0
                'Back
                If Not swEditMode Then
                    ' With entries already saved, Back asks first with No as the default;
                    ' answering No leaves the dialog and its transaction open.
                    If swNewEntries Then
                        If MessageBox.Show(int_pW_LanguageText.getMessage("msgQ_AbortInsert"), int_pW_LanguageText.getMessage("msgCapt_Cancel"), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        End If
                    Else
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    End If
                Else
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End If

            Case 1
                'ok
                Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Opens the help page that matches the record kind, with a wait cursor and a menu
            ' sound, and disposes it once it closes.
            Case 2
                'Help
                Select Case currtype
                    Case SectType.Category
                        Dim frmHelp As frm_Help
                        Cursor.Current = Cursors.WaitCursor
                        frmHelp = New frm_Help(frm_Help.HelpType.Enter_Category)
                        modMain.PlayMenuSound(Soundtype.MenuPopUp)
                        frmHelp.ShowDialog()
                        frmHelp.Dispose()
                    Case SectType.Item
                        Dim frmHelp As frm_Help
                        Cursor.Current = Cursors.WaitCursor
                        frmHelp = New frm_Help(frm_Help.HelpType.Enter_ToDo)
                        modMain.PlayMenuSound(Soundtype.MenuPopUp)
                        frmHelp.ShowDialog()
                        frmHelp.Dispose()
                    Case SectType.List
                        Dim frmHelp As frm_Help
                        Cursor.Current = Cursors.WaitCursor
                        frmHelp = New frm_Help(frm_Help.HelpType.Enter_List)
                        modMain.PlayMenuSound(Soundtype.MenuPopUp)
                        frmHelp.ShowDialog()
                        frmHelp.Dispose()
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Deletes the organizer tasks for the entries added in this session. Each name shown in
    ''' advList is looked up in tblListContent for its fldOID in the current list and category. This
    ''' has to run before the rollback in Closing, because the rollback removes the very rows this
    ''' lookup reads. When setAutoTask is off, or the entries are folders or lists, no tasks were
    ''' created, so the method returns True at once.
    ''' </summary>
    Private Function DelTasks() As Boolean

        If Not setAutoTask OrElse currtype <> SectType.Item Then
            Return True
        End If
        Dim rs As SqlCeCommand
        Dim sqlString As String
        For Each dRow As Row In Me.advList.DataRows
            sqlString = "SELECT fldOID FROM tblListContent WHERE fldListName = @ListName"
            sqlString &= " AND fldItem = @Item"
            sqlString &= " AND fldCat = @Cat"
            rs = New SqlCeCommand(sqlString, intConDatabase)
            ' Runs inside the add-mode transaction so it can see the rows inserted in this
            ' session, which are not yet committed.
            rs.Transaction = trans
            rs.Parameters.AddWithValue("@ListName", wkCurrListName)
            ' Column 0 of each session row holds a saved entry name.
            rs.Parameters.AddWithValue("@Item", dRow.Item(0).ToString)
            rs.Parameters.AddWithValue("@Cat", wkCurrCat)

            'Planitem auslesen; fldOID 0 is an item whose task could not be made
            Dim wkOID As Integer = CInt(rs.ExecuteScalar)
            ' If no row matches, ExecuteScalar returns Nothing and CInt gives 0, so such names are
            ' skipped like entries without a task.
            If wkOID <> 0 Then
                Dim wkTask As Task = CType(PimItem.FromItemId(New ItemId(wkOID)), Task)

                wkTask.Delete()
            End If
            rs.Dispose()
        Next
        Return True
    End Function

    ''' <summary>
    ''' Finishes the dialog according to DialogResult: Cancel discards, any other value saves.
    ''' Setting e.Cancel keeps the form open so the user can correct the input.
    ''' </summary>
    Private Sub frm_Enter_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'Die Sip ausschalten
        If Me.SIP.Enabled Then Me.SIP.Enabled = False
        ' Cancel in edit mode needs no cleanup, since SaveData has not run and nothing was
        ' written.
        If Me.DialogResult = DialogResult.Cancel Then
            'Hier wird der Dialog abgebrochen
            If swEditMode Then
                'Wenn im EditMode, dann ist gleich anwerten
                Me.DialogResult = DialogResult.Cancel
            Else
                'Wenn im Neueintragsmodus, dann alle Neueinträge wieder löschen
                'Allerdings nur die, die auch so verbunden sind, siehe DB-Constraint
                If DelTasks() Then
                    'im ADD-Mode Rollback starten, damit die Einträge wieder verschwinden
                    trans.Rollback()
                    trans.Dispose()
                    Me.DialogResult = DialogResult.Cancel
                End If
            End If
        Else
            'WICHTIG: Data-OK muss zuerst gesetzt werden, sonst geschieht sonst was
            If swEditMode Then
                ' Edit mode writes the changes now; if SaveData fails, the form stays open with
                ' the user's input still in place.
                If SaveData() Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                Else
                    e.Cancel = True
                End If
            Else
                ' A name still in the field on OK is saved through cmdSave_Click first, so OK
                ' saves the last record and then commits.
                If Not Me.detViewInsEdit.Items(0).Text = "" Then
                    'Wurde scheinbar direkt mit OK verlassen ohne etwas erfasst zu haben
                    'dann einfach den Eintrag speichern und Transaktion abschließen
                    Me.cmdSave.PerformClick()
                Else
                    ' With nothing saved and no name there is nothing to commit, so the user is
                    ' told and the dialog stays open; after earlier saves an empty field is
                    ' accepted.
                    If Not swNewEntries Then
                        MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_NoName"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                        e.Cancel = True
                        Exit Sub
                    End If

                End If
                ' Makes every insert of this session permanent.
                trans.Commit()
                trans.Dispose()
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toggles the details part of the entry panel; when closing them, focus goes back to the name
    ''' field.
    ''' </summary>
    Private Sub cmdDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDetails.Click
        If Me.detViewInsEditDetails.Visible Then
            SizeInsertPanel(False)
            Me.detViewInsEdit.Items(0).SetFocus()
        Else
            SizeInsertPanel(True)
        End If

    End Sub

    ''' <summary>
    ''' Apply ends the dialog with OK, which Closing turns into saving any typed name and
    ''' committing.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Each priority button shows itself pressed with a flat border and the menu color, shows the
    ''' other two raised, and writes its level into cmdPriorNorm.Tag: Low 0, Normal 1, High 2. Every
    ''' write reads the level from there.
    ''' </summary>
    Private Sub cmdPriorNorm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPriorNorm.Click
        Me.cmdPriorNorm.BorderStyle = BorderStyle.FixedSingle
        Me.cmdPriorNorm.BackColor = wkMenuBackColor
        Me.cmdPriorNorm.Tag = 1

        Me.cmdPriorHigh.BorderStyle = BorderStyle.Fixed3D
        Me.cmdPriorHigh.BackColor = wkButtonColor
        Me.cmdPriorLow.BorderStyle = BorderStyle.Fixed3D
        Me.cmdPriorLow.BackColor = wkButtonColor
        ' Focus returns to the name field so typing can go on after picking a priority.
        Me.detViewInsEdit.Items.Item(0).SetFocus()
    End Sub

    ''' <summary>
    ''' Same pattern as Normal, writing level 2.
    ''' </summary>
    Private Sub cmdPriorHigh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPriorHigh.Click
        Me.cmdPriorHigh.BorderStyle = BorderStyle.FixedSingle
        Me.cmdPriorHigh.BackColor = wkMenuBackColor
        Me.cmdPriorNorm.Tag = 2

        Me.cmdPriorNorm.BorderStyle = BorderStyle.Fixed3D
        Me.cmdPriorNorm.BackColor = wkButtonColor
        Me.cmdPriorLow.BorderStyle = BorderStyle.Fixed3D
        Me.cmdPriorLow.BackColor = wkButtonColor
        Me.detViewInsEdit.Items.Item(0).SetFocus()
    End Sub

    ''' <summary>
    ''' Same pattern as Normal, writing level 0.
    ''' </summary>
    Private Sub cmdPriorLow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPriorLow.Click
        Me.cmdPriorLow.BorderStyle = BorderStyle.FixedSingle
        Me.cmdPriorLow.BackColor = wkMenuBackColor
        Me.cmdPriorNorm.Tag = 0

        Me.cmdPriorHigh.BorderStyle = BorderStyle.Fixed3D
        Me.cmdPriorHigh.BackColor = wkButtonColor
        Me.cmdPriorNorm.BorderStyle = BorderStyle.Fixed3D
        Me.cmdPriorNorm.BackColor = wkButtonColor
        Me.detViewInsEdit.Items.Item(0).SetFocus()
    End Sub

    ''' <summary>
    ''' Add mode: checks the name, inserts one record into the open add-mode transaction, shows it
    ''' in advList, then clears the fields for the next record. A refusal returns early and leaves
    ''' the fields as typed.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim sqlString As String
        Dim rs As SqlCeCommand

        'Focuswechsel erzwingen
        Me.detViewInsEditDetails.Items("Focus").SetFocus()

        If Me.detViewInsEdit.Items(0).Text = "" Then
            MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_NoName"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        Select Case currtype
            Case SectType.Category
                '**Nachsehen, ob die Kategorie schon vorhanden ist
                sqlString = "SELECT * FROM tblCategory WHERE fldCatName = @CatName"

                rs = New SqlCeCommand(sqlString, intConDatabase)
                ' Commands here are bound to trans so they see the uncommitted inserts of this
                ' session; a name saved twice in one session is therefore caught as a duplicate.
                rs.Transaction = trans
                rs.Parameters.AddWithValue("@CatName", Me.detViewInsEdit.Items(0).Value.ToString)

                ' ExecuteScalar returns Nothing only when no row matches, and only then does the
                ' save go on.
                If rs.ExecuteScalar IsNot Nothing Then
                    MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_CatExists"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                'Wenn Kategorie noch nicht existiert, dann anlegen
                sqlString = "INSERT INTO tblCategory (fldCatName, fldPriority) VALUES ("
                sqlString &= "@CatName, "
                sqlString &= "@Priority)"
                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Transaction = trans
                rs.Parameters.AddWithValue("@CatName", Me.detViewInsEdit.Items(0).Value.ToString)
                rs.Parameters.AddWithValue("@Priority", Me.cmdPriorNorm.Tag)

                rs.ExecuteNonQuery()
                rs.Dispose()

                'Den Dsatz einfügen
                Dim dr As New Resco.Controls.Row(0, 0, 1)
                ' A one-column row holding the saved name is added to the session list; DelTasks
                ' later reads these names back.
                dr.Item(0) = Me.detViewInsEdit.Items(0).Value
                Me.advList.DataRows.Add(dr)

            Case SectType.List
                sqlString = "SELECT * FROM tblLists WHERE fldListName = @ListName"
                sqlString &= " AND fldCat = @Cat"

                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Transaction = trans
                rs.Parameters.AddWithValue("@ListName", Me.detViewInsEdit.Items(0).Value.ToString)
                ' The duplicate check uses the category chosen in the combo, because the new list
                ' is stored under that category.
                rs.Parameters.AddWithValue("@Cat", Me.detViewInsEditDetails.Items(2).Value.ToString)

                If Not rs.ExecuteScalar Is Nothing Then
                    MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_ListExists"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                'Wenn Liste noch nicht existiert, dann anlegen
                sqlString = "INSERT INTO tblLists (fldListName, fldPriority, fldCat, fldInsert, fldEnds) VALUES ("
                sqlString &= "@ListName, "
                sqlString &= "@Priority, "
                sqlString &= "@Cat, @Insert, @Ends)"
                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Transaction = trans
                rs.Parameters.AddWithValue("@ListName", Me.detViewInsEdit.Items(0).Value.ToString)
                rs.Parameters.AddWithValue("@Priority", Me.cmdPriorNorm.Tag)
                rs.Parameters.AddWithValue("@Cat", Me.detViewInsEditDetails.Items(2).Value.ToString)
                If Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime Then
                    rs.Parameters.AddWithValue("@Insert", SqlDateTime.MinValue.Value)
                Else
                    rs.Parameters.AddWithValue("@Insert", CDate(Me.detViewInsEditDetails.Items(0).Value))
                End If

                If Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime Then
                    rs.Parameters.AddWithValue("@Ends", SqlDateTime.MinValue.Value)
                Else
                    rs.Parameters.AddWithValue("@Ends", CDate(Me.detViewInsEditDetails.Items(1).Value))
                End If

                rs.ExecuteNonQuery()
                rs.Dispose()

                'Den Eintrag einfügen
                Dim dr As New Resco.Controls.Row(0, 0, 1)
                dr.Item(0) = Me.detViewInsEdit.Items(0).Value
                Me.advList.DataRows.Add(dr)

            Case SectType.Item
                ' Without a license the database may hold at most three entries in total, counted
                ' over every list. Example: with three rows already stored, the fourth save is
                ' refused here.
                If Not License.REGISTERED Then
                    'Zahl der Einträge nachsehen
                    sqlString = "SELECT COUNT(*) AS SumItems FROM tblListContent"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    Dim itmCount As Integer = CInt(rs.ExecuteScalar)

                    If itmCount >= 3 Then
                        With int_pW_LanguageText
                            MessageBox.Show(.getMessage("msgInf_MaxItems"), .getMessage("msgCapt_NotRegistered"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        End With
                        Exit Sub
                    End If
                End If

                ' Same key as in LoadData: list name, entry name and category.
                sqlString = "SELECT * FROM tblListContent WHERE fldListName = @ListName AND fldItem = @Item"
                sqlString &= " AND fldCat = @Cat"

                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Transaction = trans
                rs.Parameters.AddWithValue("@ListName", wkCurrListName)
                rs.Parameters.AddWithValue("@Item", Me.detViewInsEdit.Items(0).Value.ToString)
                rs.Parameters.AddWithValue("@Cat", wkCurrCat)

                If rs.ExecuteScalar IsNot Nothing Then
                    MessageBox.Show(int_pW_LanguageText.getMessage("msgErr_ToDoExists"), int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    Exit Sub
                End If

                ' Stays 0 when no task is made or making it throws; the row is then stored with
                ' fldOID 0, which DelTasks skips.
                Dim TaskOID As Integer = 0
                If setAutoTask Then
                    TaskEventEnabled = False
                    Try
                        Dim wkTask As Task
                        ' Creates a task through clsTask.po with the subject name (list) and the
                        ' current category as its category.
                        wkTask = clsTask.po.Tasks.Items.AddNew()
                        wkTask.Subject = Me.detViewInsEdit.Items(0).Value.ToString & " (" & wkCurrListName & ")"
                        wkTask.Categories = wkCurrCat
                        Dim wkStartDate As Date
                        ' Set dates pass through the short date format string and are parsed
                        ' again. Without a due date the task is due on its start date; with
                        ' neither, both are Date.MinValue.
                        If Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime Then
                            wkTask.StartDate = Date.MinValue
                            wkStartDate = Date.MinValue
                        Else
                            wkTask.StartDate = CDate(Format(Me.detViewInsEditDetails.Items(0).Value, intDateFormatShort))
                            wkStartDate = wkTask.StartDate
                        End If
                        If Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime Then
                            wkTask.DueDate = wkStartDate
                        Else
                            wkTask.DueDate = CDate(Format(Me.detViewInsEditDetails.Items(1).Value, intDateFormatShort))
                        End If
                        wkTask.Importance = CType(Me.cmdPriorNorm.Tag, Importance)
                        wkTask.Body = Me.detViewInsEditDetails.Items("fldNote").Text
                        ' Update is called once before Complete is set and once after it; the task
                        ' id is read only after both.
                        wkTask.Update()
                        wkTask.Complete = CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedIndex <> 0
                        wkTask.Update()
                        TaskOID = wkTask.ItemId.Value
                    Catch exp As SystemException
                        MessageBox.Show(exp.Message)
                    End Try
                    TaskEventEnabled = True
                End If


                'Wenn Item noch nicht existiert, dann anlegen
                '--> ohne Insert-Constraint, da hier freies Hinzufügen erlaubt ist
                sqlString = "INSERT INTO tblListContent (fldListName, fldItem, fldPriority, fldInsert, fldEnds, fldBilled, fldFinish, fldOID, fldCat, fldNote) VALUES ("
                ' The row is inserted even when the task failed; fldOID links it to the task for
                ' SaveData and DelTasks.
                sqlString &= "@ListName, @Item, @Priority, @Insert, @Ends, @Billed, @Finish, @OID, @Cat, @Note)"
                rs = New SqlCeCommand(sqlString, intConDatabase)
                rs.Transaction = trans
                rs.Parameters.AddWithValue("@ListName", wkCurrListName)
                rs.Parameters.AddWithValue("@Item", Me.detViewInsEdit.Items(0).Value.ToString)
                rs.Parameters.AddWithValue("@Priority", Me.cmdPriorNorm.Tag)
                If Me.detViewInsEditDetails.Items(0).Value = ItemDateTime.NoneDateTime Then
                    rs.Parameters.AddWithValue("@Insert", SqlDateTime.MinValue.Value)
                Else
                    rs.Parameters.AddWithValue("@Insert", CDate(Me.detViewInsEditDetails.Items(0).Value))
                End If
                If Me.detViewInsEditDetails.Items(1).Value = ItemDateTime.NoneDateTime Then
                    rs.Parameters.AddWithValue("@Ends", SqlDateTime.MinValue.Value)
                Else
                    rs.Parameters.AddWithValue("@Ends", CDate(Me.detViewInsEditDetails.Items(1).Value))
                End If
                rs.Parameters.AddWithValue("@Billed", CType(Me.detViewInsEditDetails.Items(2), ItemComboBox).SelectedIndex)
                If Me.detViewInsEditDetails.Items(3).Value = ItemDateTime.NoneDateTime Then
                    rs.Parameters.AddWithValue("@Finish", SqlDateTime.MinValue.Value)
                Else
                    rs.Parameters.AddWithValue("@Finish", CDate(Me.detViewInsEditDetails.Items(3).Value))
                End If
                rs.Parameters.AddWithValue("@OID", TaskOID)
                rs.Parameters.AddWithValue("@Cat", wkCurrCat)
                rs.Parameters.AddWithValue("@Note", Me.detViewInsEditDetails.Items("fldNote").Text)
                rs.ExecuteNonQuery()
                rs.Dispose()

                'Den Eintrag einfügen
                Dim dr As New Resco.Controls.Row(0, 0, 1)
                dr.Item(0) = Me.detViewInsEdit.Items(0).Value
                Me.advList.DataRows.Add(dr)


                '**Zahl der Items nachsehen, wenn genau 3, dann Warnung, dass ab jetzt Schluss ist
                If Not License.REGISTERED Then
                    'Zahl der Einträge nachsehen
                    sqlString = "SELECT COUNT(*) AS SumItems FROM tblListContent"
                    rs = New SqlCeCommand(sqlString, intConDatabase)
                    rs.Transaction = trans
                    Dim itmCount As Integer = CInt(rs.ExecuteScalar)

                    If itmCount >= 3 Then
                        With int_pW_LanguageText
                            MessageBox.Show(.getMessage("msgInf_LastMaxItems"), .getMessage("msgCapt_NotRegistered"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                        End With
                    End If
                End If

                ' Only entries have a note to clear here.
                Me.detViewInsEditDetails.Items("fldNote").Value = ""

        End Select

        'Notwendige Felder aufräumen
        Me.detViewInsEdit.Items(0).Value = ""
        ' Resets the fields for the next record while the dialog stays open.
        With Me.detViewInsEditDetails
            CType(.Items(0), ItemDateTime).Value = ItemDateTime.NoneDateTime
            CType(.Items(1), ItemDateTime).Value = ItemDateTime.NoneDateTime
            ' When adding lists, the category combo keeps its choice, so the next list goes to the
            ' same category unless changed; the other cases go back to index 0, which is Open for
            ' the status combo.
            If currtype = SectType.List Then
                If Not swEditMode Then
                Else
                    CType(.Items(2), ItemComboBox).SelectedIndex = 0
                End If
            Else
                CType(.Items(2), ItemComboBox).SelectedIndex = 0
            End If
            CType(.Items(3), ItemDateTime).Value = ItemDateTime.NoneDateTime
        End With

        ' From now on Back asks before discarding, and OK with an empty name still commits.
        swNewEntries = True
        'zurück auf das Namens-Item springen
        Me.detViewInsEdit.Items.Item(0).SetFocus()
        ' New entries get their list's dates again as defaults; the date reset above runs first
        ' and is overwritten here.
        If currtype = SectType.Item Then SetListData()
    End Sub

    ''' <summary>
    ''' In add mode Enter in the name view saves the record and keeps the dialog open for the next
    ''' one.
    ''' </summary>
    Private Sub detViewInsEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles detViewInsEdit.KeyDown
        If Not swEditMode AndAlso e.KeyData = Keys.Enter Then
            Me.cmdSave.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Fits panel widths to the screen shape by the height-to-width ratio. Portrait 240x320 gives
    ''' 1.33, at least 1, so widths are 240; landscape 320x240 gives 0.75, not above 0.75, so widths
    ''' become 320 (307 in add mode) and the entry panel moves 35 pixels right. Ratios above 0.75
    ''' and below 1 use 240 or 227.
    ''' </summary>
    Private Sub frm_Enter_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Sinnfreist alles umfülen
        'Nach dene Quadrat-Regel ab 3/4

        Try
            ' Exceptions in this block are caught and ignored, so a failed resize leaves the
            ' previous sizes in place.
            If Me.Height / Me.Width > 0.75 And Me.Height / Me.Width < 1 Then
                ' Add mode uses 13 pixels less width and a taller control panel (268 against 188),
                ' the layout in which the session list is visible.
                If swEditMode Then
                    Me.pnlHeader.Width = 240
                    Me.pnlControl.Size = New Size(240, 188)
                    Me.pnlInsEditOut.Location = New Point(0, 0)
                    advList.Width = 240
                Else
                    Me.pnlHeader.Width = 227
                    Me.pnlControl.Size = New Size(227, 268)
                    Me.pnlInsEditOut.Location = New Point(0, 0)
                    advList.Width = 227
                End If
            ElseIf Me.Height / Me.Width >= 1 Then
                Me.pnlHeader.Width = 240
                Me.pnlControl.Size = New Size(240, 268)
                Me.pnlInsEditOut.Location = New Point(0, 0)
                advList.Width = 240
            Else
                If swEditMode Then
                    Me.pnlHeader.Width = 320
                    Me.pnlControl.Size = New Size(320, 188)
                    Me.pnlInsEditOut.Location = New Point(35, 0)
                    advList.Width = 320
                Else
                    Me.pnlHeader.Width = 307
                    Me.pnlControl.Size = New Size(307, 268)
                    Me.pnlInsEditOut.Location = New Point(35, 0)
                    advList.Width = 307
                End If
            End If
        Catch exp As Exception

        End Try
    End Sub

End Class
