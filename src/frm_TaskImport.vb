' Lists the Pocket Outlook tasks that have no row in tblListContent yet and copies the checked
' ones into a list the user picks. Load builds the toolbar, captions and colors and then calls
' LoadData. LoadData fills the list combo from tblLists and fills the checkbox list with tasks
' whose ItemId is not yet stored as fldOID. SaveData inserts one row per checked task, using the
' list name and category from the combo. It runs from the Import button, after which LoadData
' refreshes the screen, and from Closing whenever the DialogResult is not Cancel.
Imports Resco.Controls
Imports InTheHand.WindowsMobile.PocketOutlook
Imports System.Data.SqlServerCe
Imports System.Data.Common
Imports OpenNETCF.Windows.Forms

Public Class frm_TaskImport

    Dim dset As New DataSet
    ''' <summary>
    ''' Shared by LoadData and its error handler; SaveData declares a local rs that hides this
    ''' field.
    ''' </summary>
    Dim rs As SqlCeCommand
    ''' <summary>
    ''' Becomes True only after the first LoadData has finished in Load; the combo's ItemChanged
    ''' handler tests it.
    ''' </summary>
    Dim swLoaded As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frm_TaskImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        modMain.MakeToolbar(tbarMain, modMain.tbarType.choice)
        ' Index 1 is the button tbarMain_ButtonClick maps to DialogResult.OK, so with it hidden a
        ' save runs through cmdSave or through closing the form.
        tbarMain.Buttons(1).Visible = False 'Bild IDX24=SAVE
        SetCaptions()
        SetColors()
        ' The return value is ignored; LoadData shows its own messages and disables cmdSave when
        ' there is nothing to import.
        LoadData()
        Cursor.Current = Cursors.Default
        swLoaded = True
    End Sub

    Private Sub SetCaptions()
        With modMain.int_pW_LanguageText
            Me.lblHeader.Text = .getMessage("lbl_Header_TasksImport")
            Me.cmdSave.Text = .getMessage("cmd_Import")
            Me.lblTaskDescr.Text = .getMessage("lbl_TaskImportDescr")
            Me.dtvListName.Items(0).Label = .getMessage("lbl_YourLists")
        End With
    End Sub

    Private Sub SetColors()
        Me.pnlControl.BackColor = modMain.wkBackColor
        Me.pnlHeader.BackColor = modMain.wkMenuBackColor
        Me.cmdSave.BackColor = modMain.wkButtonColor
        Me.cmdSave.Image = modMain.frmMain.lstimg16.Images(24)
        Me.dtvListName.BackColor = modMain.wkTabHeadColor
        Me.dtvItems.BackColor = modMain.wkBackColor
    End Sub


    ''' <summary>
    ''' Returns True on each early exit (no tasks, no lists, nothing left to import); the other
    ''' paths reach End Function without a Return and give the default False.
    ''' </summary>
    Private Function LoadData() As Boolean
        Dim sql As String
        Dim rwItem As SqlCeDataReader = Nothing
        Cursor.Current = Cursors.WaitCursor
        Me.dtvItems.Items.Clear()
        Try
            Dim adp As SqlCeDataAdapter
            Dim tsk As InTheHand.WindowsMobile.PocketOutlook.Task
            Dim fld As InTheHand.WindowsMobile.PocketOutlook.TaskFolder = modMain.clsTask.po.Tasks
            ' An empty task folder ends the load before any database access, and the combo keeps
            ' whatever it held before.
            If fld.Items.Count = 0 Then
                MessageBox.Show(modMain.int_pW_LanguageText.getMessage("msgInf_NoTasksForImport"), modMain.int_pW_LanguageText.getMessage("msgCapt_Info"), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                Me.cmdSave.Enabled = False
                Return True
            End If
            ' Sorting by name makes SelectedIndex 0 below pick the alphabetically first list.
            sql = "SELECT * FROM tblLists ORDER BY fldListName"
            Me.rs = New SqlCeCommand(sql, intConDatabase)
            rwItem = Me.rs.ExecuteReader
            CType(Me.dtvListName.Items(0), Resco.Controls.ItemComboBox).Clear()
            ' Set by the first row read, so it stays False only when tblLists is empty.
            Dim sw As Boolean = False
            Do While rwItem.Read = True
                With Me.dtvListName
                    Dim DVArtCat As New cboItem
                    DVArtCat.Text = rwItem.Item("fldListName")
                    DVArtCat.Category = rwItem.Item("fldCat")
                    CType(.Items(0), Resco.Controls.ItemComboBox).Add(DVArtCat)
                    ' The combo shows cboItem.Text and uses Category as its value; SaveData reads
                    ' these back as Items(0).Text and Items(0).Value for @ListName and @Cat.
                    CType(.Items(0), Resco.Controls.ItemComboBox).DisplayMember = "Text"
                    CType(.Items(0), Resco.Controls.ItemComboBox).ValueMember = "Category"
                    sw = True
                End With
            Loop
            rwItem.Close()
            rwItem.Dispose()
            Me.rs.Dispose()
            If sw = True Then
                CType(Me.dtvListName.Items(0), Resco.Controls.ItemComboBox).SelectedIndex = 0
            Else
                MessageBox.Show(modMain.int_pW_LanguageText.getMessage("msgInf_NoListForImport"), modMain.int_pW_LanguageText.getMessage("msgCapt_Info"), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                Me.cmdSave.Enabled = False
                Return True
            End If

            ' Every stored OID is loaded once into memory so that each task can be checked with
            ' DataTable.Select instead of a separate query per task.
            sql = "SELECT fldOID FROM tblListContent"
            rs = New SqlCeCommand(sql, intConDatabase)
            adp = New SqlCeDataAdapter(Me.rs)
            Dim ds As New DataSet
            adp.Fill(ds, "tblOIDs")
            Me.rs.Dispose()

            Dim sw2 As Boolean = False
            For Each tsk In fld.Items
                ' A task with ItemId 42 builds the filter "fldOID = '42'"; no matching row means
                ' the task was not imported before, so it is offered.
                Dim rws As DataRow() = ds.Tables("tblOIDs").Select("fldOID = '" & tsk.ItemId.ToString & "'")
                If rws.Length < 1 Then
                    With Me.dtvItems
                        Dim DVItemcb As New Resco.Controls.ItemCheckBox
                        DVItemcb.CheckState = CheckState.Unchecked
                        DVItemcb.ThreeState = False
                        DVItemcb.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
                        DVItemcb.QuickChange = True
                        ' Text mit Kategorie
                        DVItemcb.Text = tsk.Subject & " (" & tsk.Categories.ToString & ")"
                        DVItemcb.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
                        DVItemcb.ThreeState = False
                        ' SaveData turns this string back into an ItemId with CInt, so the Tag
                        ' must hold the numeric id text.
                        DVItemcb.Tag = tsk.ItemId.ToString
                        .Items.Add(DVItemcb)
                        sw2 = True
                    End With
                End If
            Next
            ' Tasks exist but every one already has a row, so there is nothing to import.
            If sw2 = False Then
                MessageBox.Show(modMain.int_pW_LanguageText.getMessage("msgInf_NoTasksForImport"), modMain.int_pW_LanguageText.getMessage("msgCapt_Info"), MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
                Me.cmdSave.Enabled = False
                Return True
            End If

        Catch ex As Exception
            ' Both objects may still be open when an exception interrupts the reads, so they are
            ' released here before the message.
            If rwItem IsNot Nothing Then rwItem.Close()
            If Me.rs IsNot Nothing Then Me.rs.Dispose()
            MessageBox.Show(ex.Message, modMain.int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Returns False after the first failed task and True otherwise.
    ''' </summary>
    Private Function SaveData() As Boolean
        Cursor.Current = Cursors.WaitCursor
        ' This flag stays off for the whole insert loop and is set back when it ends, also on a
        ' failure.
        modMain.TaskEventEnabled = False
        Dim strSQL As String
        Dim rs As SqlCeCommand = Nothing
        Try
            ' The cast relies on LoadData adding only ItemCheckBox items to dtvItems.
            For Each dvitm As Resco.Controls.ItemCheckBox In Me.dtvItems.Items
                If dvitm.Checked = True Then
                    Dim tsk As InTheHand.WindowsMobile.PocketOutlook.Task
                    ' Rebuilds the task from the numeric id kept in the item's Tag.
                    tsk = InTheHand.WindowsMobile.PocketOutlook.PimItem.FromItemId(New InTheHand.WindowsMobile.PocketOutlook.ItemId(CInt(dvitm.Tag)))
                    strSQL = "INSERT INTO tblListContent (fldListName, fldItem, fldPriority, fldInsert, fldEnds, fldBilled, fldFinish, fldOID, fldCat, fldNote) VALUES (@ListName, @Item, @Priority, @Insert, @Ends, @Billed, @Finish, @OID, @Cat, @Note)"
                    rs = New SqlCeCommand(strSQL, intConDatabase)
                    rs.Parameters.Add(New SqlCeParameter("@ListName", Me.dtvListName.Items(0).Text))
                    rs.Parameters.Add(New SqlCeParameter("@Item", tsk.Subject))
                    rs.Parameters.Add(New SqlCeParameter("@Priority", CInt(tsk.Importance)))
                    ' The time-only literal equals DateTime.MinValue (year 1), meaning the task
                    ' has no date; SQL datetime cannot store that, so SqlDateTime.MinValue (1
                    ' January 1753) is written instead.
                    If tsk.StartDate = #12:00:00 AM# Then
                        rs.Parameters.Add(New SqlCeParameter("@Insert", SqlTypes.SqlDateTime.MinValue.Value))
                    Else
                        rs.Parameters.Add(New SqlCeParameter("@Insert", tsk.StartDate))
                    End If

                    If tsk.DueDate = #12:00:00 AM# Then
                        rs.Parameters.Add(New SqlCeParameter("@Ends", SqlTypes.SqlDateTime.MinValue.Value))
                    Else
                        rs.Parameters.Add(New SqlCeParameter("@Ends", tsk.DueDate))
                    End If

                    ' A completed task is stored as fldBilled = 1, any other as 0.
                    If tsk.Complete = True Then
                        rs.Parameters.Add(New SqlCeParameter("@Billed", 1))
                    Else
                        rs.Parameters.Add(New SqlCeParameter("@Billed", 0))
                    End If
                    If tsk.DateCompleted = #12:00:00 AM# Then
                        rs.Parameters.Add(New SqlCeParameter("@Finish", SqlTypes.SqlDateTime.MinValue.Value))
                    Else
                        rs.Parameters.Add(New SqlCeParameter("@Finish", tsk.DateCompleted))
                    End If

                    ' Stored as an integer; LoadData later matches it against the ItemId text to
                    ' hide this task.
                    rs.Parameters.Add(New SqlCeParameter("@OID", CInt(tsk.ItemId.ToString)))

                    rs.Parameters.Add(New SqlCeParameter("@Cat", Me.dtvListName.Items(0).Value.ToString))
                    rs.Parameters.Add(New SqlCeParameter("@Note", tsk.Body))
                    rs.ExecuteNonQuery()
                    rs.Dispose()
                End If

            Next
        Catch ex As Exception
            ' A failed insert ends the import; the tasks imported before it stay imported.
            If rs IsNot Nothing Then rs.Dispose()
            MessageBox.Show(ex.Message, modMain.int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return False
        Finally
            modMain.TaskEventEnabled = True
            Cursor.Current = Cursors.Default
        End Try
        Return True
    End Function

    Private Sub tbarMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarMain.ButtonClick
        ' Index 0 cancels, 1 accepts, 2 opens help; any other index does nothing.
        Select Case Me.tbarMain.Buttons.IndexOf(e.Button)
            Case 0 'Abbrechen
                DialogResult = DialogResult.Cancel
            Case 1 'Speichern
                ' Setting DialogResult closes the modal form, so Closing runs next and performs
                ' the save.
                DialogResult = DialogResult.OK
            Case 2 'HELP
                Cursor.Current = Cursors.WaitCursor
                Dim frm As New frm_Help(frm_Help.HelpType.TaskImport)
                modMain.PlayMenuSound(Soundtype.MenuPopUp)
                frm.ShowDialog()
        End Select

    End Sub

    ''' <summary>
    ''' Any result other than Cancel, including closing the form directly, triggers SaveData, and
    ''' the result is then set to OK or Cancel to match whether the save succeeded.
    ''' </summary>
    Private Sub frm_TaskImport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If SIPtask.Enabled Then SIPtask.Enabled = False
        If Me.DialogResult <> DialogResult.Cancel Then
            If SaveData() = True Then
                DialogResult = DialogResult.OK
            Else
                DialogResult = DialogResult.Cancel
            End If
        End If
        ' Detaches the handler that keeps SIPtask disabled so it no longer reacts once this form
        ' is gone.
        RemoveHandler SIPtask.EnabledChanged, AddressOf SIP_EnabledChanged
    End Sub

    Private Sub SIP_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SIPtask.EnabledChanged
        ' Any attempt to enable SIPtask while this form is open is undone at once.
        If SIPtask.Enabled = True Then SIPtask.Enabled = False
    End Sub

    Private Sub dtvListName_ItemChanged(ByVal sender As Object, ByVal e As Resco.Controls.ItemEventArgs) Handles dtvListName.ItemChanged
        If swLoaded = True Then

        Else
            Exit Sub
        End If
    End Sub


    ''' <summary>
    ''' Holds one tblLists row for the combo; the properties are typed Object so reader values can
    ''' be assigned directly, and CStr stores them as strings.
    ''' </summary>
    Private Class cboItem
        Private strText As String
        Private strCat As String
        Public Property Text() As Object
            Get
                Return Me.strText
            End Get
            Set(ByVal Value As Object)
                Me.strText = CStr(Value)
            End Set
        End Property
        Public Property Category() As Object
            Get
                Return Me.strCat
            End Get
            Set(ByVal Value As Object)
                Me.strCat = CStr(Value)
            End Set
        End Property
    End Class

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The screen reloads after a save, also a failed one, so the tasks just imported
        ' disappear. LoadData disables the button again if nothing is left.
        If SaveData() = True Then
            LoadData()
            Cursor.Current = Cursors.Default
        Else
            LoadData()
        End If
    End Sub

    Private Sub frm_TaskImport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Height/Width picks the layout: 240 wide by 200 high gives 0.83 (first branch), 240
            ' by 320 gives 1.33 and a square gives 1.0 (second branch), and 320 by 240 gives
            ' exactly 0.75, which falls to the last branch.
            If Me.Height / Me.Width > 0.75 And Me.Height / Me.Width < 1.0 Then
                'Querformat
                Me.pnlHeader.Width = 240
                Me.lblHeader.Width = 240
                Me.pnlControl.Size = New Size(240, 188)
                Me.lblTaskDescr.Size = New Size(240, 48)
                ' The list ends at 95 + 60 = 155, and the button is placed just below it at 158;
                ' the portrait branch uses 95 + 140 = 235 and 238.
                Me.dtvItems.Size = New Size(240, 60)
                Me.dtvItems.Location = New Point(0, 95)
                Me.dtvListName.Width = 240
                Me.dtvListName.Location = New Point(0, 72)
                Me.cmdSave.Location = New Point(8, 158)
                '*********************************************************
            ElseIf Me.Height / Me.Width >= 1.0 Then
                'Hochformat
                Me.pnlHeader.Width = 240
                Me.lblHeader.Width = 240
                Me.pnlControl.Size = New Size(240, 268)
                Me.lblTaskDescr.Size = New Size(240, 48)
                Me.dtvItems.Size = New Size(240, 140)
                Me.dtvItems.Location = New Point(0, 95)
                Me.dtvListName.Width = 240
                Me.dtvListName.Location = New Point(0, 72)
                Me.cmdSave.Location = New Point(8, 238)
                '*********************************************************
            Else
                'Extremes Querformat
                Me.pnlHeader.Width = 320
                Me.lblHeader.Width = 320
                Me.pnlControl.Size = New Size(320, 188)
                ' The shorter description moves the combo up to 56 and the list to 79, so 79 + 76
                ' = 155 again keeps the button at 158.
                Me.lblTaskDescr.Size = New Size(320, 32)
                Me.dtvItems.Size = New Size(320, 76)
                Me.dtvItems.Location = New Point(0, 79)
                Me.dtvListName.Width = 320
                Me.dtvListName.Location = New Point(0, 56)
                Me.cmdSave.Location = New Point(48, 158)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
