Imports Microsoft.WindowsCE.Forms

Partial Class frm_Task
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlControl As System.Windows.Forms.Panel
    Friend WithEvents dtvItems As Resco.Controls.DetailView
    Friend WithEvents dtvListName As Resco.Controls.DetailView
    Friend WithEvents lblTaskDescr As System.Windows.Forms.Label
    Friend WithEvents SIPtask As InputPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ItemCheckBox1 As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim ItemCheckBox2 As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_Task))
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.ctxMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.tbarMain = New System.Windows.Forms.ToolBar
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.SIPtask = New InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.dtvListName = New Resco.Controls.DetailView
        Me.pnlControl = New System.Windows.Forms.Panel
        Me.lblTaskDescr = New System.Windows.Forms.Label
        Me.dtvItems = New Resco.Controls.DetailView
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Size = New System.Drawing.Size(240, 24)
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Location = New System.Drawing.Point(0, 4)
        Me.lblHeader.Size = New System.Drawing.Size(240, 16)
        Me.lblHeader.Text = "Aufgaben anlegen"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ctxMenu.MenuItems.Add(Me.MenuItem1)
        Me.ctxMenu.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.Text = "Kopieren"
        Me.MenuItem2.Text = "Einfügen"
        Me.dtvListName.ForeColor = System.Drawing.SystemColors.ControlText
        ItemCheckBox1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox1.QuickChange = True
        ItemCheckBox1.Text = "Listennamen"
        ItemCheckBox1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox1.ThreeState = False
        Me.dtvListName.Items.Add(ItemCheckBox1)
        Me.dtvListName.LabelWidth = 0
        Me.dtvListName.Location = New System.Drawing.Point(0, 72)
        Me.dtvListName.SeparatorWidth = 2
        Me.dtvListName.Size = New System.Drawing.Size(240, 16)
        Me.pnlControl.Controls.Add(Me.lblTaskDescr)
        Me.pnlControl.Controls.Add(Me.dtvItems)
        Me.pnlControl.Controls.Add(Me.dtvListName)
        Me.pnlControl.Controls.Add(Me.pnlHeader)
        Me.pnlControl.Size = New System.Drawing.Size(240, 270)
        Me.lblTaskDescr.Location = New System.Drawing.Point(0, 24)
        Me.lblTaskDescr.Size = New System.Drawing.Size(240, 48)
        Me.lblTaskDescr.Text = "Label1"
        Me.dtvItems.ForeColor = System.Drawing.SystemColors.ControlText
        ItemCheckBox2.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox2.QuickChange = True
        ItemCheckBox2.Text = "Listennamen"
        ItemCheckBox2.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox2.ThreeState = False
        Me.dtvItems.Items.Add(ItemCheckBox2)
        Me.dtvItems.LabelWidth = 17
        Me.dtvItems.Location = New System.Drawing.Point(0, 88)
        Me.dtvItems.SeparatorWidth = 2
        Me.dtvItems.Size = New System.Drawing.Size(240, 182)
        Me.ClientSize = New System.Drawing.Size(282, 305)
        Me.Controls.Add(Me.pnlControl)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "CheckIt"

    End Sub

End Class
