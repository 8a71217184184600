' Builds a splash screen on the main form: the constructor shows a wait cursor, loads a logo image
' from the resources tied to frm_Info, stretches a picture box across the whole form and lays a
' bold loading label over it near the bottom. The remaining fields declare the menus, lists,
' panels, toolbar, input panel and sync progress controls, plus three working-state fields, none
' of which are created in this constructor.
Imports Resco.Controls.AdvancedList
Imports System.Data.SqlServerCe
Imports Microsoft.Win32
Imports Microsoft.WindowsCE.Forms
Imports System.Runtime
Imports System.Data.Common
Imports System.Drawing.Drawing2D
Imports OpenNETCF.Windows.Forms

Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    Friend WithEvents menuMain As System.Windows.Forms.MainMenu
    Friend WithEvents sysMenuExtras As System.Windows.Forms.MenuItem

    Friend WithEvents pbxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()

        Cursor.Current = Cursors.WaitCursor

        pbxLogo = New System.Windows.Forms.PictureBox
        Label1 = New System.Windows.Forms.Label

        ' The resource manager is keyed on frm_Info, so the logo image comes from that form's
        ' resource set, not this one's.
        Dim Resources As New System.Resources.ResourceManager(GetType(frm_Info))
        pbxLogo.Image = CType(Resources.GetObject("pbxLogo.Image"), System.Drawing.Image)
        pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        pbxLogo.Location = New System.Drawing.Point(0, 0)
        ' The size is read from the form's dimensions once, at construction, and is not recomputed
        ' if the form is resized later.
        pbxLogo.Size = New System.Drawing.Size(Me.Width, Me.Height)
        Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ' Centers the 216-pixel-wide label horizontally and places it 80 pixels above the bottom
        ' edge; for a 240-pixel-wide form, (240 - 216) / 2 = 12.
        Label1.Location = New System.Drawing.Point((Me.Width - 216) / 2, Me.Height - 80)
        Label1.Size = New System.Drawing.Size(216, 20)
        Label1.Text = "CheckIt is loading ..."
        Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter

        ' The label is added before the picture box so that it sits in front in the z-order;
        ' reversing these calls would hide the text behind the full-size logo.
        Me.Controls.Add(Label1)
        Me.Controls.Add(pbxLogo)


    End Sub

    ''' <summary>
    ''' Only forwards to the base form's disposal; nothing else is released here.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub


    Friend WithEvents advL_MenuSys As Resco.Controls.AdvancedList
    Friend WithEvents lstimg24 As System.Windows.Forms.ImageList
    Friend WithEvents SoundPlayer1 As OpenNETCF.Windows.Forms.SoundPlayer

    Friend WithEvents pnlChoice As System.Windows.Forms.Panel
    Friend WithEvents cmdChoiceBack As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents cmdChoiceNew As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents ladvChoice As Resco.Controls.AdvancedList
    Friend WithEvents lblChoiceHeader As Mooseworks.MwLabel
    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar
    Friend WithEvents pnlChoiceMenu As System.Windows.Forms.Panel
    Friend WithEvents lstimg16 As System.Windows.Forms.ImageList
    Friend WithEvents sysMenuData As System.Windows.Forms.MenuItem
    Friend WithEvents lblHeader As Mooseworks.MwLabel
    Friend WithEvents cmdCategory As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents ladvList As Resco.Controls.AdvancedList
    Friend WithEvents pnlMenu As System.Windows.Forms.Panel
    Friend WithEvents imgAdv16 As System.Windows.Forms.ImageList
    Friend WithEvents cmdAddList As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents pnlMainControl As System.Windows.Forms.Panel
    Friend WithEvents imgAdv24 As System.Windows.Forms.ImageList
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents pnlSyncOut As System.Windows.Forms.Panel
    Friend WithEvents pnlSyncInt As System.Windows.Forms.Panel
    Friend WithEvents lblTaskSync As System.Windows.Forms.Label
    Friend WithEvents pgrBarTaskSync As OpenNETCF.Windows.Forms.ProgressBarEx

    Friend WithEvents pnlDBLocked As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDBLocked As System.Windows.Forms.Label

    ''' <summary>
    ''' Working state for the current menu and section, and whether editing is active; edit mode
    ''' starts off.
    ''' </summary>
    Private wkMenuIndex As MenuType
    Private wkCurrSection As Sections
    Private wkEditMode As Boolean = False

End Class
