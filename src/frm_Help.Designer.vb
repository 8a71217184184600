Partial Public Class frm_Help
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar

    'Erforderlich für den Windows Form Designer
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Kann mit dem Windows Form Designer bearbeitet werden.  
    'Nicht mit dem Code-Editor bearbeiten.
    Friend WithEvents pnlHelp As System.Windows.Forms.Panel
    Friend WithEvents ladvHelp As Resco.Controls.AdvancedList
    Friend WithEvents pnlHeaderHelp As System.Windows.Forms.Panel
    Friend WithEvents lblHeader_Help As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim cTemplate As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim cImage As Resco.Controls.ImageCell = New Resco.Controls.ImageCell
        Dim cText As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Me.tbarMain = New System.Windows.Forms.ToolBar
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.pnlHelp = New System.Windows.Forms.Panel
        Me.ladvHelp = New Resco.Controls.AdvancedList
        Me.pnlHeaderHelp = New System.Windows.Forms.Panel
        Me.lblHeader_Help = New System.Windows.Forms.Label
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.pnlHelp.Controls.Add(Me.ladvHelp)
        Me.pnlHelp.Controls.Add(Me.pnlHeaderHelp)
        Me.pnlHelp.Size = New System.Drawing.Size(240, 270)
        Me.ladvHelp.Location = New System.Drawing.Point(0, 24)
        Me.ladvHelp.Size = New System.Drawing.Size(240, 246)
        cImage.Alignment = Resco.Controls.Alignment.MiddleLeft
        cImage.AutoHeight = False
        cImage.AutoTransparent = True
        cImage.Bounds = New System.Drawing.Rectangle(0, 0, 20, 16)
        cImage.ImageList = Nothing
        cText.AutoHeight = True
        cText.Bounds = New System.Drawing.Rectangle(20, 0, -1, 16)
        cText.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        cTemplate.CellTemplates.Add(cImage)
        cTemplate.CellTemplates.Add(cText)
        cTemplate.Name = "tmplHelp"
        Me.ladvHelp.Templates.Add(cTemplate)
        Me.pnlHeaderHelp.Controls.Add(Me.lblHeader_Help)
        Me.pnlHeaderHelp.Size = New System.Drawing.Size(240, 24)
        Me.lblHeader_Help.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader_Help.Location = New System.Drawing.Point(0, 4)
        Me.lblHeader_Help.Size = New System.Drawing.Size(240, 16)
        Me.lblHeader_Help.Text = "Hilfe"
        Me.lblHeader_Help.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ClientSize = New System.Drawing.Size(250, 281)
        Me.Controls.Add(Me.pnlHelp)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.MainMenu1
        Me.Text = "CheckIt"

    End Sub

#End Region

End Class
