Partial Class frm_TaskImport
    Inherits System.Windows.Forms.Form

#Region " Windows Form-Designer generierter Code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis: Der folgende Prozeduraufruf ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten kann mit dem Windows Form-Designer erfolgen. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_TaskImport))
        Dim ItemComboBox2 As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        Dim ItemCheckBox1 As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.ctxMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.tbarMain = New System.Windows.Forms.ToolBar
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.SIPtask = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.dtvListName = New Resco.Controls.DetailView
        Me.pnlControl = New System.Windows.Forms.Panel
        Me.lblTaskDescr = New System.Windows.Forms.Label
        Me.dtvItems = New Resco.Controls.DetailView
        Me.cmdSave = New OpenNETCF.Windows.Forms.ButtonEx
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        '
        'pnlHeader
        '
        Me.pnlHeader.Size = New System.Drawing.Size(240, 24)
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Location = New System.Drawing.Point(0, 4)
        Me.lblHeader.Size = New System.Drawing.Size(240, 16)
        Me.lblHeader.Text = "Aufgaben anlegen"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ctxMenu
        '
        Me.ctxMenu.MenuItems.Add(Me.MenuItem1)
        Me.ctxMenu.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Kopieren"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Einfügen"
        '
        'dtvListName
        '
        Me.dtvListName.ForeColor = System.Drawing.SystemColors.ControlText
        ItemComboBox2.DropDownStyle = Resco.Controls.RescoComboBoxStyle.DropDownList
        ItemComboBox2.Label = "ListNames"
        ItemComboBox2.LabelAlignment = System.Windows.Forms.HorizontalAlignment.Left
        ItemComboBox2.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemComboBox2.LabelWidth = 100
        ItemComboBox2.Name = "ListNames"
        Me.dtvListName.Items.Add(ItemComboBox2)
        Me.dtvListName.LabelWidth = 100
        Me.dtvListName.Location = New System.Drawing.Point(0, 72)
        Me.dtvListName.SeparatorWidth = 2
        Me.dtvListName.Size = New System.Drawing.Size(240, 16)
        '
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.cmdSave)
        Me.pnlControl.Controls.Add(Me.lblTaskDescr)
        Me.pnlControl.Controls.Add(Me.dtvItems)
        Me.pnlControl.Controls.Add(Me.dtvListName)
        Me.pnlControl.Controls.Add(Me.pnlHeader)
        Me.pnlControl.Size = New System.Drawing.Size(240, 270)
        '
        'lblTaskDescr
        '
        Me.lblTaskDescr.Location = New System.Drawing.Point(0, 24)
        Me.lblTaskDescr.Size = New System.Drawing.Size(240, 48)
        Me.lblTaskDescr.Text = "Label1"
        '
        'dtvItems
        '
        Me.dtvItems.ForeColor = System.Drawing.SystemColors.ControlText
        ItemCheckBox1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox1.QuickChange = True
        ItemCheckBox1.Text = "Listennamen"
        ItemCheckBox1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox1.ThreeState = False
        Me.dtvItems.Items.Add(ItemCheckBox1)
        Me.dtvItems.LabelWidth = 0
        Me.dtvItems.Location = New System.Drawing.Point(0, 95)
        Me.dtvItems.SeparatorWidth = 2
        Me.dtvItems.Size = New System.Drawing.Size(240, 140)
        '
        'cmdSave
        '
        Me.cmdSave.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSave.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(8, 238)
        Me.cmdSave.Size = New System.Drawing.Size(224, 28)
        Me.cmdSave.Text = "cmdSave"
        '
        'frm_TaskImport
        '
        Me.ClientSize = New System.Drawing.Size(282, 305)
        Me.Controls.Add(Me.pnlControl)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "CheckIt"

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
    Friend WithEvents SIPtask As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cmdSave As OpenNETCF.Windows.Forms.ButtonEx

#End Region

End Class
