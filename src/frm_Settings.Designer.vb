<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Settings
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlControl As System.Windows.Forms.Panel
    Friend WithEvents detVSettings As ResCo.Controls.DetailView

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Item1 As Resco.Controls.Item
        Dim ItemCheckBox1 As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim ItemCheckBox2 As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Item1 = New Resco.Controls.Item
        Dim ItemCheckBox3 As Resco.Controls.ItemCheckBox = New Resco.Controls.ItemCheckBox
        Dim ItemCheckBox4 As Resco.Controls.ItemCheckBox
        Dim ItemCheckBox5 As Resco.Controls.ItemCheckBox
        Dim ItemComboBox1 As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        ItemCheckBox4 = New Resco.Controls.ItemCheckBox
        ItemCheckBox5 = New Resco.Controls.ItemCheckBox
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_Settings))
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.lblHeader = New System.Windows.Forms.Label
        Me.ctxMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.tbarMain = New System.Windows.Forms.ToolBar
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.pnlControl = New System.Windows.Forms.Panel
        Me.detVSettings = New Resco.Controls.DetailView
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.lblHeader)
        Me.pnlHeader.Size = New System.Drawing.Size(240, 24)
        '
        'lblHeader
        '
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Location = New System.Drawing.Point(0, 4)
        Me.lblHeader.Size = New System.Drawing.Size(240, 16)
        Me.lblHeader.Text = "Systemeinstellungen"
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
        'pnlControl
        '
        Me.pnlControl.Controls.Add(Me.detVSettings)
        Me.pnlControl.Controls.Add(Me.pnlHeader)
        Me.pnlControl.Size = New System.Drawing.Size(240, 270)
        '
        'detVSettings
        '
        Me.detVSettings.ForeColor = System.Drawing.SystemColors.ControlText
        ItemCheckBox1.ItemBorder = Resco.Controls.ItemBorder.None
        ItemCheckBox1.Label = "autotask"
        ItemCheckBox1.LabelAlignment = System.Windows.Forms.HorizontalAlignment.Left
        ItemCheckBox1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox1.LabelHeight = 16
        ItemCheckBox1.Name = "chbxAutoTask"
        ItemCheckBox1.QuickChange = True
        ItemCheckBox1.Style = Resco.Controls.RescoItemStyle.LabelTop
        ItemCheckBox1.Text = ""
        ItemCheckBox1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox1.ThreeState = False
        ItemCheckBox2.ItemBorder = Resco.Controls.ItemBorder.None
        ItemCheckBox2.Label = "deltask"
        ItemCheckBox2.LabelAlignment = System.Windows.Forms.HorizontalAlignment.Left
        ItemCheckBox2.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox2.LabelHeight = 16
        ItemCheckBox2.Name = "chbxDelTask"
        ItemCheckBox2.QuickChange = True
        ItemCheckBox2.Style = Resco.Controls.RescoItemStyle.LabelTop
        ItemCheckBox2.Text = ""
        ItemCheckBox2.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox2.ThreeState = False
        Item1.Enabled = False
        Item1.ItemBorder = Resco.Controls.ItemBorder.None
        Item1.Name = "filler1"
        ItemCheckBox3.ItemBorder = Resco.Controls.ItemBorder.None
        ItemCheckBox3.Label = "Ansicht ToDo's in der Liste:"
        ItemCheckBox3.LabelAlignment = System.Windows.Forms.HorizontalAlignment.Left
        ItemCheckBox3.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox3.LabelHeight = 16
        ItemCheckBox3.Name = "chbxShowDetails"
        ItemCheckBox3.QuickChange = True
        ItemCheckBox3.Style = Resco.Controls.RescoItemStyle.LabelTop
        ItemCheckBox3.Text = "Aufgabendetails anzeigen"
        ItemCheckBox3.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox3.ThreeState = False
        ItemComboBox1.DropDownStyle = Resco.Controls.RescoComboBoxStyle.DropDownList
        ItemComboBox1.Label = "Schriftgrössen:"
        ItemComboBox1.LabelAlignment = System.Windows.Forms.HorizontalAlignment.Left
        ItemComboBox1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemComboBox1.LabelHeight = 16
        ItemComboBox1.Name = "cbxFontSize"
        ItemComboBox1.StringData = New String() {"Normal"}
        ItemComboBox1.Style = Resco.Controls.RescoItemStyle.LabelTop
        ItemComboBox1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox4.ItemBorder = Resco.Controls.ItemBorder.None
        ItemCheckBox4.Label = "fert.Aufg ausbl."
        ItemCheckBox4.LabelAlignment = System.Windows.Forms.HorizontalAlignment.Left
        ItemCheckBox4.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ItemCheckBox4.LabelHeight = 16
        ItemCheckBox4.Name = "chbxTaskCompletedOV"
        ItemCheckBox4.QuickChange = True
        ItemCheckBox4.Style = Resco.Controls.RescoItemStyle.LabelTop
        ItemCheckBox4.Text = "tt"
        ItemCheckBox4.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox4.ThreeState = False
        ItemCheckBox5.Height = 18
        ItemCheckBox5.ItemBorder = Resco.Controls.ItemBorder.None
        ItemCheckBox5.Name = "chbxTaskCompletedExp"
        ItemCheckBox5.QuickChange = True
        ItemCheckBox5.Text = "tt"
        ItemCheckBox5.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemCheckBox5.ThreeState = False
        Me.detVSettings.Items.Add(ItemCheckBox1)
        Me.detVSettings.Items.Add(ItemCheckBox2)
        Me.detVSettings.Items.Add(Item1)
        Me.detVSettings.Items.Add(ItemCheckBox3)
        Me.detVSettings.Items.Add(ItemComboBox1)
        Me.detVSettings.Items.Add(ItemCheckBox4)
        Me.detVSettings.Items.Add(ItemCheckBox5)
        Me.detVSettings.LabelWidth = 0
        Me.detVSettings.Location = New System.Drawing.Point(-6, 24)
        Me.detVSettings.Size = New System.Drawing.Size(246, 244)
        '
        'frm_Settings
        '
        Me.ClientSize = New System.Drawing.Size(282, 305)
        Me.Controls.Add(Me.pnlControl)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "CheckIt"

    End Sub
End Class
