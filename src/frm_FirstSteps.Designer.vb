Partial Class frm_FirstSteps
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents pnlControl As System.Windows.Forms.Panel
    Friend WithEvents pnlInsEditOut As System.Windows.Forms.Panel
    Friend WithEvents pnlInsEdit As System.Windows.Forms.Panel
    Friend WithEvents cmdPriorLow As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar
    Friend WithEvents lbl_As_Program As System.Windows.Forms.Label
    Friend WithEvents pbxCat As System.Windows.Forms.PictureBox
    Friend WithEvents lblCat As System.Windows.Forms.Label
    Friend WithEvents pbxList As System.Windows.Forms.PictureBox
    Friend WithEvents lblList As System.Windows.Forms.Label
    Friend WithEvents cmdPriorHigh As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lblHeader_Edit As Mooseworks.MwLabel
    Friend WithEvents detViewInsEditDetails As Resco.Controls.DetailView
    Friend WithEvents pbxTask As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Header_FirstSteps As Mooseworks.MwLabel
    Friend WithEvents lblAsDescr As System.Windows.Forms.Label
    Friend WithEvents pnlDescr As System.Windows.Forms.Panel
    Friend WithEvents pbxLow As System.Windows.Forms.PictureBox
    Friend WithEvents pbxNorm As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPriorNorm As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents pbxHigh As System.Windows.Forms.PictureBox
    Friend WithEvents lblTask As System.Windows.Forms.Label
    Friend WithEvents cmdDetails As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents detViewInsEdit As Resco.Controls.DetailView

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim ItemDateTime1 As Resco.Controls.ItemDateTime = New Resco.Controls.ItemDateTime
        Dim ItemDateTime2 As Resco.Controls.ItemDateTime = New Resco.Controls.ItemDateTime
        Dim ItemComboBox1 As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        Dim ItemDateTime3 As Resco.Controls.ItemDateTime = New Resco.Controls.ItemDateTime
        Dim Item1 As Resco.Controls.Item = New Resco.Controls.Item
        Dim ItemTextBox1 As Resco.Controls.ItemTextBox = New Resco.Controls.ItemTextBox
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_FirstSteps))
        Me.ctxMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.tbarMain = New System.Windows.Forms.ToolBar
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.pnlControl = New System.Windows.Forms.Panel
        Me.lblAsDescr = New System.Windows.Forms.Label
        Me.lbl_Header_FirstSteps = New Mooseworks.MwLabel
        Me.pnlInsEditOut = New System.Windows.Forms.Panel
        Me.pnlInsEdit = New System.Windows.Forms.Panel
        Me.cmdPriorLow = New OpenNETCF.Windows.Forms.ButtonEx
        Me.cmdPriorNorm = New OpenNETCF.Windows.Forms.ButtonEx
        Me.detViewInsEditDetails = New Resco.Controls.DetailView
        Me.cmdPriorHigh = New OpenNETCF.Windows.Forms.ButtonEx
        Me.cmdDetails = New OpenNETCF.Windows.Forms.ButtonEx
        Me.detViewInsEdit = New Resco.Controls.DetailView
        Me.lblHeader_Edit = New Mooseworks.MwLabel
        Me.pnlDescr = New System.Windows.Forms.Panel
        Me.pbxLow = New System.Windows.Forms.PictureBox
        Me.pbxNorm = New System.Windows.Forms.PictureBox
        Me.lblPriority = New System.Windows.Forms.Label
        Me.pbxHigh = New System.Windows.Forms.PictureBox
        Me.lblTask = New System.Windows.Forms.Label
        Me.pbxTask = New System.Windows.Forms.PictureBox
        Me.lblList = New System.Windows.Forms.Label
        Me.pbxList = New System.Windows.Forms.PictureBox
        Me.lblCat = New System.Windows.Forms.Label
        Me.pbxCat = New System.Windows.Forms.PictureBox
        Me.lbl_As_Program = New System.Windows.Forms.Label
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
        Me.pnlControl.Controls.Add(Me.lblAsDescr)
        Me.pnlControl.Controls.Add(Me.pnlDescr)
        Me.pnlControl.Size = New System.Drawing.Size(240, 208)
        '
        'lblAsDescr
        '
        Me.lblAsDescr.Location = New System.Drawing.Point(0, 24)
        Me.lblAsDescr.Size = New System.Drawing.Size(240, 64)
        Me.lblAsDescr.Text = "In den nächsten 4 Schritten möchten wir Ihnen den Einstieg in das System erleichtern. Sie werden mit dem Assistenten Ihre ersten Einträge erstellen."
        '
        'lbl_Header_FirstSteps
        '
        Me.lbl_Header_FirstSteps.AutoSize = False
        Me.lbl_Header_FirstSteps.BorderColor = System.Drawing.Color.Black
        Me.lbl_Header_FirstSteps.BorderShadowColor = System.Drawing.Color.LightGray
        Me.lbl_Header_FirstSteps.BorderSize = CType(1, Short)
        Me.lbl_Header_FirstSteps.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lbl_Header_FirstSteps.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Header_FirstSteps.MaxLimit = 0
        Me.lbl_Header_FirstSteps.MinLimit = 0
        Me.lbl_Header_FirstSteps.Size = New System.Drawing.Size(240, 20)
        Me.lbl_Header_FirstSteps.Tag = ""
        Me.lbl_Header_FirstSteps.Text = "FirstSteps"
        Me.lbl_Header_FirstSteps.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlInsEditOut
        '
        Me.pnlInsEditOut.Controls.Add(Me.pnlInsEdit)
        Me.pnlInsEditOut.Controls.Add(Me.lblHeader_Edit)
        Me.pnlInsEditOut.Location = New System.Drawing.Point(256, 24)
        Me.pnlInsEditOut.Size = New System.Drawing.Size(240, 160)
        Me.pnlInsEditOut.Visible = False
        '
        'pnlInsEdit
        '
        Me.pnlInsEdit.BackColor = System.Drawing.Color.DarkGray
        Me.pnlInsEdit.Controls.Add(Me.cmdPriorLow)
        Me.pnlInsEdit.Controls.Add(Me.cmdPriorNorm)
        Me.pnlInsEdit.Controls.Add(Me.detViewInsEditDetails)
        Me.pnlInsEdit.Controls.Add(Me.cmdPriorHigh)
        Me.pnlInsEdit.Controls.Add(Me.cmdDetails)
        Me.pnlInsEdit.Controls.Add(Me.detViewInsEdit)
        Me.pnlInsEdit.Location = New System.Drawing.Point(0, 20)
        Me.pnlInsEdit.Size = New System.Drawing.Size(240, 132)
        '
        'cmdPriorLow
        '
        Me.cmdPriorLow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdPriorLow.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPriorLow.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorLow.Location = New System.Drawing.Point(81, 26)
        Me.cmdPriorLow.Size = New System.Drawing.Size(34, 23)
        '
        'cmdPriorNorm
        '
        Me.cmdPriorNorm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdPriorNorm.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPriorNorm.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorNorm.Location = New System.Drawing.Point(42, 26)
        Me.cmdPriorNorm.Size = New System.Drawing.Size(34, 23)
        '
        'detViewInsEditDetails
        '
        Me.detViewInsEditDetails.ForeColor = System.Drawing.SystemColors.ControlText
        ItemDateTime1.AllowNoneDate = True
        ItemDateTime1.DateTimeStyle = Resco.Controls.RescoDateTimePickerStyle.Date
        ItemDateTime1.Height = 18
        ItemDateTime1.Label = "Beginnt:"
        ItemDateTime1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemDateTime1.Name = "fldStarts"
        ItemDateTime1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemDateTime2.AllowNoneDate = True
        ItemDateTime2.DateTimeStyle = Resco.Controls.RescoDateTimePickerStyle.Date
        ItemDateTime2.Height = 18
        ItemDateTime2.Label = "Fällig:"
        ItemDateTime2.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemDateTime2.Name = "fldEnds"
        ItemDateTime2.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemComboBox1.DropDownStyle = Resco.Controls.RescoComboBoxStyle.DropDownList
        ItemComboBox1.Height = 18
        ItemComboBox1.Label = "Status:"
        ItemComboBox1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemComboBox1.Name = "fldChecked"
        ItemComboBox1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemDateTime3.DateTimeStyle = Resco.Controls.RescoDateTimePickerStyle.Date
        ItemDateTime3.Enabled = False
        ItemDateTime3.Height = 18
        ItemDateTime3.Label = "Erledigt am:"
        ItemDateTime3.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemDateTime3.Name = "fldCheckDate"
        ItemDateTime3.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Item1.Height = 1
        Item1.ItemBorder = Resco.Controls.ItemBorder.None
        Item1.Name = "Focus"
        Me.detViewInsEditDetails.Items.Add(ItemDateTime1)
        Me.detViewInsEditDetails.Items.Add(ItemDateTime2)
        Me.detViewInsEditDetails.Items.Add(ItemComboBox1)
        Me.detViewInsEditDetails.Items.Add(ItemDateTime3)
        Me.detViewInsEditDetails.Items.Add(Item1)
        Me.detViewInsEditDetails.LabelWidth = 91
        Me.detViewInsEditDetails.Location = New System.Drawing.Point(0, 52)
        Me.detViewInsEditDetails.Size = New System.Drawing.Size(240, 76)
        '
        'cmdPriorHigh
        '
        Me.cmdPriorHigh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdPriorHigh.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPriorHigh.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorHigh.Location = New System.Drawing.Point(4, 26)
        Me.cmdPriorHigh.Size = New System.Drawing.Size(34, 23)
        '
        'cmdDetails
        '
        Me.cmdDetails.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdDetails.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDetails.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdDetails.Location = New System.Drawing.Point(124, 26)
        Me.cmdDetails.Size = New System.Drawing.Size(112, 23)
        Me.cmdDetails.Text = "cmdDet"
        '
        'detViewInsEdit
        '
        Me.detViewInsEdit.ForeColor = System.Drawing.SystemColors.ControlText
        ItemTextBox1.Label = "Name:"
        ItemTextBox1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemTextBox1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.detViewInsEdit.Items.Add(ItemTextBox1)
        Me.detViewInsEdit.LabelWidth = 90
        Me.detViewInsEdit.Location = New System.Drawing.Point(0, 2)
        Me.detViewInsEdit.Size = New System.Drawing.Size(240, 24)
        '
        'lblHeader_Edit
        '
        Me.lblHeader_Edit.AutoSize = False
        Me.lblHeader_Edit.BorderColor = System.Drawing.Color.Black
        Me.lblHeader_Edit.BorderShadowColor = System.Drawing.Color.LightGray
        Me.lblHeader_Edit.BorderSize = CType(1, Short)
        Me.lblHeader_Edit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblHeader_Edit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeader_Edit.MaxLimit = 0
        Me.lblHeader_Edit.MinLimit = 0
        Me.lblHeader_Edit.Size = New System.Drawing.Size(240, 20)
        Me.lblHeader_Edit.Tag = ""
        Me.lblHeader_Edit.Text = "MwLabel1"
        Me.lblHeader_Edit.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlDescr
        '
        Me.pnlDescr.Controls.Add(Me.pbxLow)
        Me.pnlDescr.Controls.Add(Me.pbxNorm)
        Me.pnlDescr.Controls.Add(Me.lblPriority)
        Me.pnlDescr.Controls.Add(Me.pbxHigh)
        Me.pnlDescr.Controls.Add(Me.lblTask)
        Me.pnlDescr.Controls.Add(Me.pbxTask)
        Me.pnlDescr.Controls.Add(Me.lblList)
        Me.pnlDescr.Controls.Add(Me.pbxList)
        Me.pnlDescr.Controls.Add(Me.lblCat)
        Me.pnlDescr.Controls.Add(Me.pbxCat)
        Me.pnlDescr.Controls.Add(Me.lbl_As_Program)
        Me.pnlDescr.Location = New System.Drawing.Point(0, 88)
        Me.pnlDescr.Size = New System.Drawing.Size(240, 112)
        '
        'pbxLow
        '
        Me.pbxLow.Location = New System.Drawing.Point(40, 96)
        Me.pbxLow.Size = New System.Drawing.Size(16, 16)
        '
        'pbxNorm
        '
        Me.pbxNorm.Location = New System.Drawing.Point(24, 96)
        Me.pbxNorm.Size = New System.Drawing.Size(16, 16)
        '
        'lblPriority
        '
        Me.lblPriority.Location = New System.Drawing.Point(64, 96)
        Me.lblPriority.Size = New System.Drawing.Size(176, 16)
        Me.lblPriority.Text = "Priorität: Hoch / Norm / Niedrig"
        '
        'pbxHigh
        '
        Me.pbxHigh.Location = New System.Drawing.Point(8, 96)
        Me.pbxHigh.Size = New System.Drawing.Size(16, 16)
        '
        'lblTask
        '
        Me.lblTask.Location = New System.Drawing.Point(64, 72)
        Me.lblTask.Size = New System.Drawing.Size(184, 16)
        Me.lblTask.Text = "Aufgabe"
        '
        'pbxTask
        '
        Me.pbxTask.Location = New System.Drawing.Point(40, 72)
        Me.pbxTask.Size = New System.Drawing.Size(16, 16)
        '
        'lblList
        '
        Me.lblList.Location = New System.Drawing.Point(48, 48)
        Me.lblList.Size = New System.Drawing.Size(184, 16)
        Me.lblList.Text = "Listen: Notiert Ihre Aufgaben"
        '
        'pbxList
        '
        Me.pbxList.Location = New System.Drawing.Point(24, 48)
        Me.pbxList.Size = New System.Drawing.Size(16, 16)
        '
        'lblCat
        '
        Me.lblCat.Location = New System.Drawing.Point(32, 24)
        Me.lblCat.Size = New System.Drawing.Size(184, 16)
        Me.lblCat.Text = "Ordner: Verwaltet Listen"
        '
        'pbxCat
        '
        Me.pbxCat.Location = New System.Drawing.Point(8, 24)
        Me.pbxCat.Size = New System.Drawing.Size(16, 16)
        '
        'lbl_As_Program
        '
        Me.lbl_As_Program.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_As_Program.Location = New System.Drawing.Point(8, 0)
        Me.lbl_As_Program.Size = New System.Drawing.Size(128, 20)
        Me.lbl_As_Program.Text = "Programmaufbau:"
        '
        'frm_FirstSteps
        '
        Me.ClientSize = New System.Drawing.Size(570, 305)
        Me.Controls.Add(Me.lbl_Header_FirstSteps)
        Me.Controls.Add(Me.pnlControl)
        Me.Controls.Add(Me.pnlInsEditOut)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "CheckIt"

    End Sub

End Class
