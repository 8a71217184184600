' Shows the product version and license state, and lets an unregistered user enter a license key.
' On load, colours and labels are set and a toolbar type is chosen from License.REGISTERED.
' Toolbar buttons set DialogResult, which closes the modal form and runs the Closing handler. On
' any result other than Cancel, that handler tries to register the typed key and keeps the form
' open if it fails. Resizing picks one of three fixed layouts from the height-to-width ratio, and
' sipMain is enabled while the key is being typed.
Imports Resco.Controls
Imports System.ComponentModel
Imports System.Reflection
Imports System.Globalization
Imports System.Resources

Public Class frm_Info

 
    '===================================================================================================================
    ' Begin Form Handling
    '===================================================================================================================

#Region "Form Handling"

    Private Sub frm_Info_Load _
    (ByVal sender As System.Object, _
     ByVal e As System.EventArgs) _
     Handles MyBase.Load

        pnlInfo.BackColor = wkBackColor
        HR_Info.BackColor = wkMenuBackColor
        dtvLicenseKey.BackColor = wkBackColor


        'try to fake Transparency
        pbxLogo.Image = modMain.FakeTransparency(pbxLogo.Image, pnlInfo.BackColor)


        ' Registered: the key controls are hidden and the owner name moves up to y=24.
        ' Unregistered: the key controls show and the name sits at y=59.
        If License.REGISTERED Then
            lblOwnerName.Location = New Point(8, 24)
            lblLicenseInfo.Text = int_pW_LanguageText.getMessage("lbl_Registered")
            lblOwnerName.ForeColor = Color.Black
            lblOwnerName.Text = License.OWNER_NAME
            lblLicenseKey.Visible = False
            dtvLicenseKey.Visible = False
        Else
            lblOwnerName.Location = New Point(8, 59)
            lblLicenseKey.Visible = True
            dtvLicenseKey.Visible = True
            lblLicenseInfo.Text = int_pW_LanguageText.getMessage("lbl_FillLicense")
            ' An empty owner name is replaced by a red warning message instead of a blank label.
            If License.OWNER_NAME = "" Then
                lblOwnerName.ForeColor = Color.Red
                lblOwnerName.Text = int_pW_LanguageText.getMessage("msg_NoOwnerName")
            Else
                lblOwnerName.ForeColor = Color.Black
                lblOwnerName.Text = License.OWNER_NAME
            End If
            lblLicenseKey.Text = int_pW_LanguageText.getMessage("lbl_LicenseKey")
        End If
        ' The second comma-separated field of the assembly's full name is its " Version=..." part,
        ' leading space included, and the current culture name is appended to it.
        lblVersNr.Text = System.Reflection.Assembly.GetExecutingAssembly.FullName.Split(","c)(1) & " " & CultureInfo.CurrentCulture.ToString

        '====================================
        If License.REGISTERED Then
            ' Hiding buttons 1 and 2 leaves button 0, which the click handler maps to Cancel, so a
            ' registered user can only close without the key check.
            modMain.MakeToolbar(tbarMain, tbarType.choice)
            tbarMain.Buttons(1).Visible = False : tbarMain.Buttons(2).Visible = False
        Else
            modMain.MakeToolbar(tbarMain, tbarType.dialog)
        End If

        Cursor.Current = Cursors.Default
    End Sub

    Private Sub dtvLicenseKey_ItemGotFocus _
    (ByVal sender As Object, _
     ByVal e As Resco.Controls.ItemEventArgs) _
     Handles dtvLicenseKey.ItemGotFocus

        ' The soft input panel is switched on when the key field gets focus. The Closing handler
        ' switches it off again.
        If sipMain.Enabled = False Then
            sipMain.Enabled = True
        End If
    End Sub

    Private Sub frm_Info_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any close other than Cancel, including an OK from the toolbar, runs the key validation
        ' below.
        If Me.DialogResult <> DialogResult.Cancel Then
            Cursor.Current = Cursors.WaitCursor
            If dtvLicenseKey.Items("dtvtxtLicenseKey").Text <> "" Then
                ' The current registration is cleared before the typed key is tried.
                License.UnRegister()
                If License.Register(dtvLicenseKey.Items("dtvtxtLicenseKey").Text) = False Then
                    MessageBox.Show(modMain.int_pW_LanguageText.getMessage("msgErr_WrongLicense"), modMain.int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    ' Cancelling the close keeps the dialog open. Selecting the whole key lets the
                    ' user retype it in one go.
                    e.Cancel = True
                    pnlInfo.BringToFront()
                    dtvLicenseKey.Items("dtvtxtLicenseKey").SetFocus()
                    CType(dtvLicenseKey.Items("dtvtxtLicenseKey"), Resco.Controls.ItemTextBox).SelectionStart = 0
                    CType(dtvLicenseKey.Items("dtvtxtLicenseKey"), Resco.Controls.ItemTextBox).SelectionLength = dtvLicenseKey.Items("dtvtxtLicenseKey").Text.Length
                Else
                    If sipMain.Enabled = True Then sipMain.Enabled = False
                End If
            Else
                ' An empty key field is accepted only when a registration already exists.
                ' Otherwise the close is blocked.
                If License.REGISTERED = False Then
                    MessageBox.Show(modMain.int_pW_LanguageText.getMessage("msgErr_NoLicenseKey"), modMain.int_pW_LanguageText.getMessage("msgCapt_Error"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    dtvLicenseKey.Items("dtvtxtLicenseKey").SetFocus()
                    e.Cancel = True
                End If
            End If
            Cursor.Current = Cursors.Default
        Else
            If sipMain.Enabled = True Then sipMain.Enabled = False
        End If
    End Sub

    Private Sub tbarMain_ButtonClick _
    (ByVal sender As Object, _
     ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) _
     Handles tbarMain.ButtonClick
        ' Index 0 means Cancel and index 1 means OK, and each closes the modal form. Index 2 opens
        ' the register help without setting DialogResult, so this form stays open.
        Select Case tbarMain.Buttons.IndexOf(e.Button)
            Case 0
                Me.DialogResult = DialogResult.Cancel
            Case 1
                Me.DialogResult = DialogResult.OK
            Case 2

                Cursor.Current = Cursors.WaitCursor
                Dim fh As New frm_Help(frm_Help.HelpType.Register)
                PlayMenuSound(modMain.Soundtype.MenuPopUp)
                fh.ShowDialog()
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here.
                fh.Dispose()
                
        End Select
    End Sub

    Private Sub frm_Info_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try
 

            ' With integer sizes, / gives a Double ratio. For example, 240x320 gives 1.33, the
            ' portrait branch (268 tall, logo shown). 320x240 gives exactly 0.75, which fails the
            ' strict > test and falls to the 320-wide landscape layout. Ratios strictly between
            ' 0.75 and 1 get the 240x188 layout with the logo hidden.
            If (Me.Height / Me.Width) > 0.75 And (Me.Height / Me.Width) < 1 Then
                pnlInfo.Size = New Size(240, 188)
                lblLicenseInfo.Width = 224
                lblOwnerName.Width = 240
                dtvLicenseKey.Width = 124
                HR_Info.Width = 224
                pbxLogo.Visible = False
                lblProduct.Width = 240
                lblVersNr.Width = 240
                lblVersNr.Location = New System.Drawing.Point(0, 168)
            ElseIf (Me.Height / Me.Width) >= 1 Then
                pnlInfo.Size = New Size(240, 268)
                lblLicenseInfo.Width = 224
                lblOwnerName.Width = 240
                dtvLicenseKey.Width = 124
                HR_Info.Width = 224
                pbxLogo.Visible = True
                lblProduct.Width = 240
                lblVersNr.Width = 240
                lblVersNr.Location = New System.Drawing.Point(0, 248)
            Else
                pnlInfo.Size = New Size(320, 188)
                lblLicenseInfo.Width = 304
                lblOwnerName.Width = 320
                dtvLicenseKey.Width = 204
                HR_Info.Width = 304
                pbxLogo.Visible = False
                lblProduct.Width = 320
                lblVersNr.Width = 320
                lblVersNr.Location = New System.Drawing.Point(0, 168)
            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region
    '===================================================================================================================
    ' End Form Handling
    '===================================================================================================================

End Class
