' Edits application-wide settings in a dialog. On load it fills the captions and the font-size
' list, applies colors, then copies the current global settings into the detail view's check boxes
' and combo box. Closing with any result other than Cancel runs SaveData, which writes the values
' to one configuration row and then updates the globals; if the write fails, the result becomes
' Cancel. The toolbar sets the dialog result or opens help, and the soft input panel is kept
' disabled while the form is open.
Imports cylaRia.int.ColorSelector

Public Class frm_Settings

    Private dset As New DataSet
    Private rs As SqlServerCe.SqlCeCommand

    Private swLoaded As Boolean = False

    Private Sub frm_Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call MakeToolbar(Me.tbarMain, tbarType.dialog)

        Call SetCaptions()
        Call SetColors()

        ' Must follow SetCaptions, which fills the font-size combo; LoadData selects an entry by
        ' index and needs the four entries to exist.
        Call LoadData()
    
        Cursor.Current = Cursors.Default

    End Sub
    
    Private Sub SetCaptions()

        Me.lblHeader.Text = int_pW_LanguageText.getMessage("lbl_Header_Settings")

        With Me.detVSettings

            .Items("chbxAutoTask").Label = int_pW_LanguageText.getMessage("lbl_AutoTask")
            .Items("chbxAutoTask").Text = int_pW_LanguageText.getMessage("chbx_AutoTask")
            .Items("chbxDelTask").Label = int_pW_LanguageText.getMessage("lbl_DelTask")
            .Items("chbxDelTask").Text = int_pW_LanguageText.getMessage("chbx_DelTask")
            .Items("chbxShowDetails").Label = int_pW_LanguageText.getMessage("lbl_ShowDetails")
            .Items("chbxShowDetails").Text = int_pW_LanguageText.getMessage("chbx_ShowDetails")

            .Items("cbxFontSize").Label = int_pW_LanguageText.getMessage("lbl_FontSize")

            .Items("chbxTaskCompletedOV").Label = int_pW_LanguageText.getMessage("lbl_TasksCompleted")
            .Items("chbxTaskCompletedOV").Text = int_pW_LanguageText.getMessage("lbl_TasksCompletedOV")
            .Items("chbxTaskCompletedExp").Text = int_pW_LanguageText.getMessage("lbl_TasksCompletedExp")

            ' Clearing first leaves exactly four entries in the order tiny, small, normal, large,
            ' so indexes 0 to 3 match the font offsets used in LoadData and SaveData.
            CType(.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).Clear()
            CType(.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).Add(int_pW_LanguageText.getMessage("cbx_FontTiny"))
            CType(.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).Add(int_pW_LanguageText.getMessage("cbx_FontSmall"))
            CType(.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).Add(int_pW_LanguageText.getMessage("cbx_FontNormal"))
            CType(.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).Add(int_pW_LanguageText.getMessage("cbx_FontLarge"))

        End With

    End Sub
   
    Private Sub SetColors()

        pnlControl.BackColor = wkBackColor
        pnlHeader.BackColor = wkMenuBackColor
        

    End Sub

    Private Sub LoadData()

        CType(Me.detVSettings.Items("chbxAutoTask"), ResCo.Controls.ItemCheckBox).Checked = setAutoTask
        CType(Me.detVSettings.Items("chbxDelTask"), ResCo.Controls.ItemCheckBox).Checked = setDelItemByTask
        CType(Me.detVSettings.Items("chbxShowDetails"), ResCo.Controls.ItemCheckBox).Checked = swShowDetails

        CType(Me.detVSettings.Items("chbxTaskCompletedOV"), ResCo.Controls.ItemCheckBox).Checked = excludeCompleteTaskOV
        CType(Me.detVSettings.Items("chbxTaskCompletedExp"), ResCo.Controls.ItemCheckBox).Checked = excludeCompleteTaskExport

        ' Maps the stored font offset to a combo index: -2 gives 0, -1 gives 1, 0 gives 2 and 1
        ' gives 3. Any other value matches no case and leaves the selection unchanged.
        Select Case wkFontSize
            Case -2
                CType(Me.detVSettings.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).SelectedIndex = 0
            Case -1
                CType(Me.detVSettings.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).SelectedIndex = 1
            Case 0
                CType(Me.detVSettings.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).SelectedIndex = 2
            Case 1
                CType(Me.detVSettings.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).SelectedIndex = 3

        End Select


    End Sub
    
    Private Function SaveData() As Boolean

        Dim strComplete As String
        Dim rs As SqlServerCe.SqlCeCommand


        With Me.detVSettings

            ' This is the inverse of the mapping in LoadData; with no entry selected (index -1),
            ' wkFontSize keeps its value. wkFontSize is assigned here, before the database write,
            ' so it holds the new value even when the update later fails.
            Select Case CType(Me.detVSettings.Items("cbxFontSize"), ResCo.Controls.ItemComboBox).SelectedIndex
                Case 0
                    wkFontSize = -2
                Case 1
                    wkFontSize = -1
                Case 2
                    wkFontSize = 0
                Case 3
                    wkFontSize = 1
            End Select

            ' Joins two CheckState integers as text, export first and overview second. For
            ' example, export checked (1) and overview unchecked (0) give "10".
            strComplete = CInt(CType(.Items("chbxTaskCompletedExp"), ResCo.Controls.ItemCheckBox).CheckState) _
                         & CInt(CType(.Items("chbxTaskCompletedOV"), ResCo.Controls.ItemCheckBox).CheckState)


            ' Only the row with fldID 0 is updated; if no such row exists, the statement changes
            ' nothing and raises no error. fldAdd1 to fldAdd3 receive strings: the show-details
            ' state, the font offset and the two-digit completion code.
            Dim strSQL As String = "UPDATE tblConfigs SET fldAutoTask = @AutoTask, fldDelItemByTask = @DelItemByTask, fldAdd1 = @Add1, fldAdd2 = @Add2, fldAdd3 = @Add3 WHERE fldID = 0"
            rs = New SqlServerCe.SqlCeCommand(strSQL, intConDatabase)
            ' The check boxes are stored as their CheckState integer values, not as Booleans.
            rs.Parameters.AddWithValue("@AutoTask", CInt(CType(.Items("chbxAutoTask"), ResCo.Controls.ItemCheckBox).CheckState))
            rs.Parameters.AddWithValue("@DelItemByTask", CInt(CType(.Items("chbxDelTask"), ResCo.Controls.ItemCheckBox).CheckState))
            rs.Parameters.AddWithValue("@Add1", CStr(CInt(CType(.Items("chbxShowDetails"), ResCo.Controls.ItemCheckBox).CheckState)))
            rs.Parameters.AddWithValue("@Add2", CStr(wkFontSize))
            rs.Parameters.AddWithValue("@Add3", strComplete)
            ' On an exception the message is shown and False is returned. Finally disposes the
            ' command on both paths.
            Try
                rs.ExecuteNonQuery()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return False
            Finally
                rs.Dispose()
            End Try

            ' The in-memory settings change only after ExecuteNonQuery returns. If the update
            ' throws, the error is shown and they keep their old values.
            setAutoTask = CType(.Items("chbxAutoTask"), ResCo.Controls.ItemCheckBox).Checked
            setDelItemByTask = CType(.Items("chbxDelTask"), ResCo.Controls.ItemCheckBox).Checked
            swShowDetails = CType(.Items("chbxShowDetails"), ResCo.Controls.ItemCheckBox).Checked


            excludeCompleteTaskExport = CType(.Items("chbxTaskCompletedExp"), ResCo.Controls.ItemCheckBox).Checked
            excludeCompleteTaskOV = CType(.Items("chbxTaskCompletedOV"), ResCo.Controls.ItemCheckBox).Checked

        End With

        Return True

    End Function

    Private Sub tbarMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbarMain.ButtonClick

        ' Buttons are identified by their position in the toolbar, so these cases depend on the
        ' button order that MakeToolbar creates.
        Select Case tbarMain.Buttons.IndexOf(e.Button)


            Case 0 'Verlassen
                ' Setting DialogResult on a modal form closes it, which raises Closing, where
                ' Cancel skips saving and OK saves.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case 1 'Sichern & Verlassen
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case 2 'Hilfe

                ' Help opens as a nested modal dialog. Exit Sub leaves DialogResult untouched, so
                ' the settings form stays open.
                Cursor.Current = Cursors.WaitCursor
                Dim frmHelp As New frm_Help(frm_Help.HelpType.Settings)

                Call PlayMenuSound(Soundtype.MenuPopUp)

                frmHelp.ShowDialog()
                frmHelp.Dispose()
                Exit Sub

        End Select

    End Sub

    Private Sub frm_Settings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Me.SIP.Enabled = True Then Me.SIP.Enabled = False

        ' Every result except Cancel saves, including a close that set no result. A failed save
        ' turns the result into Cancel, so the caller does not treat the dialog as saved.
        If Me.DialogResult <> Windows.Forms.DialogResult.Cancel Then

            If SaveData() Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If

        End If


        ' Detaches the handler that keeps turning the input panel off, so it stops acting once
        ' this form closes.
        RemoveHandler SIP.EnabledChanged, AddressOf SIP_EnabledChanged

    End Sub
    
    Private Sub SIP_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SIP.EnabledChanged

        ' Turns the panel off again whenever something enables it. Setting Enabled to False raises
        ' this event again, but the check stops the repetition.
        If Me.SIP.Enabled = True Then Me.SIP.Enabled = False

    End Sub

    Private Sub frm_Settings_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' Any exception during layout is ignored, and the controls keep their previous sizes.
        Try
            ' "/" divides as Double. A 320 by 240 landscape form has a ratio of exactly 0.75,
            ' which fails the first test and takes the 320-wide layout. A 240-wide, 200-high form
            ' (about 0.83) takes the short layout, and a portrait or square form (ratio 1 or more)
            ' takes the tall one.
            If (Me.Height / Me.Width > 0.75) And (Me.Height / Me.Width < 1) Then
                pnlHeader.Width = 240
                lblHeader.Width = 240
                pnlControl.Size = New System.Drawing.Size(240, 188)
                detVSettings.Location = New System.Drawing.Point(-6, 24)
                detVSettings.Size = New System.Drawing.Size(246, 164)

            ElseIf (Me.Height / Me.Width >= 1) Then
                pnlHeader.Width = 240
                lblHeader.Width = 240
                pnlControl.Size = New System.Drawing.Size(240, 268)
                detVSettings.Location = New System.Drawing.Point(-6, 24)
                detVSettings.Size = New System.Drawing.Size(246, 244)

            Else
                pnlHeader.Width = 320
                lblHeader.Width = 320
                pnlControl.Size = New System.Drawing.Size(320, 188)
                detVSettings.Location = New System.Drawing.Point(-6, 24)
                detVSettings.Size = New System.Drawing.Size(326, 164)

            End If

        Catch ex As Exception

        End Try


    End Sub
End Class
