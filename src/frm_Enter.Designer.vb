Partial Class frm_Enter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlControl As System.Windows.Forms.Panel
    Friend WithEvents pnlInsEditOut As System.Windows.Forms.Panel
    Friend WithEvents pnlInsEdit As System.Windows.Forms.Panel
    Friend WithEvents cmdPriorLow As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents cmdPriorNorm As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents detViewInsEditDetails As Resco.Controls.DetailView
    Friend WithEvents cmdPriorHigh As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents cmdDetails As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents cmdBack As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents cmdSave As OpenNETCF.Windows.Forms.ButtonEx
    Friend WithEvents detViewInsEdit As Resco.Controls.DetailView
    Friend WithEvents lblHeader_Edit As Mooseworks.MwLabel
    Friend WithEvents advList As Resco.Controls.AdvancedList
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Es kann mit dem Windows Form-Designer modifiziert werden.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim RowTemplate1 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate
        Dim TextCell1 As Resco.Controls.TextCell = New Resco.Controls.TextCell
        Dim ItemDateTime1 As Resco.Controls.ItemDateTime = New Resco.Controls.ItemDateTime
        Dim ItemDateTime2 As Resco.Controls.ItemDateTime = New Resco.Controls.ItemDateTime
        Dim ItemComboBox1 As Resco.Controls.ItemComboBox = New Resco.Controls.ItemComboBox
        Dim ItemDateTime3 As Resco.Controls.ItemDateTime = New Resco.Controls.ItemDateTime
        Dim Item1 As Resco.Controls.Item = New Resco.Controls.Item
        Dim ItemPageBreak1 As Resco.Controls.ItemPageBreak = New Resco.Controls.ItemPageBreak
        Dim ItemTextBox1 As Resco.Controls.ItemTextBox = New Resco.Controls.ItemTextBox
        Dim ItemPageBreak2 As Resco.Controls.ItemPageBreak = New Resco.Controls.ItemPageBreak
        Dim ItemTextBox2 As Resco.Controls.ItemTextBox = New Resco.Controls.ItemTextBox
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_Enter))
        Me.ctxMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.tbarMain = New System.Windows.Forms.ToolBar
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.pnlControl = New System.Windows.Forms.Panel
        Me.advList = New Resco.Controls.AdvancedList
        Me.pnlInsEditOut = New System.Windows.Forms.Panel
        Me.pnlInsEdit = New System.Windows.Forms.Panel
        Me.cmdPriorLow = New OpenNETCF.Windows.Forms.ButtonEx
        Me.cmdPriorNorm = New OpenNETCF.Windows.Forms.ButtonEx
        Me.detViewInsEditDetails = New Resco.Controls.DetailView
        Me.cmdPriorHigh = New OpenNETCF.Windows.Forms.ButtonEx
        Me.cmdDetails = New OpenNETCF.Windows.Forms.ButtonEx
        Me.cmdBack = New OpenNETCF.Windows.Forms.ButtonEx
        Me.cmdSave = New OpenNETCF.Windows.Forms.ButtonEx
        Me.detViewInsEdit = New Resco.Controls.DetailView
        Me.lblHeader_Edit = New Mooseworks.MwLabel
        Me.pnlHeader = New System.Windows.Forms.Panel
        Me.ctxMenu.MenuItems.Add(Me.MenuItem1)
        Me.ctxMenu.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.Text = "Kopieren"
        Me.MenuItem2.Text = "Einfügen"
        Me.pnlControl.Controls.Add(Me.advList)
        Me.pnlControl.Controls.Add(Me.pnlInsEditOut)
        Me.pnlControl.Controls.Add(Me.pnlHeader)
        Me.pnlControl.Size = New System.Drawing.Size(240, 270)
        Me.advList.Location = New System.Drawing.Point(0, 200)
        Me.advList.Size = New System.Drawing.Size(240, 40)
        TextCell1.AutoHeight = True
        TextCell1.Bounds = New System.Drawing.Rectangle(0, 0, -1, 16)
        TextCell1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        RowTemplate1.CellTemplates.Add(TextCell1)
        Me.advList.Templates.Add(RowTemplate1)
        Me.pnlInsEditOut.Controls.Add(Me.pnlInsEdit)
        Me.pnlInsEditOut.Controls.Add(Me.lblHeader_Edit)
        Me.pnlInsEditOut.Size = New System.Drawing.Size(240, 192)
        Me.pnlInsEdit.BackColor = System.Drawing.Color.DarkGray
        Me.pnlInsEdit.Controls.Add(Me.cmdPriorLow)
        Me.pnlInsEdit.Controls.Add(Me.cmdPriorNorm)
        Me.pnlInsEdit.Controls.Add(Me.detViewInsEditDetails)
        Me.pnlInsEdit.Controls.Add(Me.cmdPriorHigh)
        Me.pnlInsEdit.Controls.Add(Me.cmdDetails)
        Me.pnlInsEdit.Controls.Add(Me.cmdBack)
        Me.pnlInsEdit.Controls.Add(Me.cmdSave)
        Me.pnlInsEdit.Controls.Add(Me.detViewInsEdit)
        Me.pnlInsEdit.Location = New System.Drawing.Point(0, 20)
        Me.pnlInsEdit.Size = New System.Drawing.Size(240, 166)
        Me.cmdPriorLow.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdPriorLow.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPriorLow.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorLow.Location = New System.Drawing.Point(81, 26)
        Me.cmdPriorLow.Size = New System.Drawing.Size(34, 23)
        Me.cmdPriorNorm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdPriorNorm.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPriorNorm.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorNorm.Location = New System.Drawing.Point(42, 26)
        Me.cmdPriorNorm.Size = New System.Drawing.Size(34, 23)
        Me.detViewInsEditDetails.Border = True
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
        ItemPageBreak1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemPageBreak1.Text = "Detaildaten"
        ItemPageBreak1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemTextBox1.Border = True
        ItemTextBox1.Height = 64
        ItemTextBox1.Label = "Notiz:"
        ItemTextBox1.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemTextBox1.MultiLine = True
        ItemTextBox1.Name = "fldNote"
        ItemTextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        ItemTextBox1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemTextBox1.WordWrap = True
        ItemPageBreak2.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemPageBreak2.Text = "Notiz"
        ItemPageBreak2.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.detViewInsEditDetails.Items.Add(ItemDateTime1)
        Me.detViewInsEditDetails.Items.Add(ItemDateTime2)
        Me.detViewInsEditDetails.Items.Add(ItemComboBox1)
        Me.detViewInsEditDetails.Items.Add(ItemDateTime3)
        Me.detViewInsEditDetails.Items.Add(Item1)
        Me.detViewInsEditDetails.Items.Add(ItemPageBreak1)
        Me.detViewInsEditDetails.Items.Add(ItemTextBox1)
        Me.detViewInsEditDetails.Items.Add(ItemPageBreak2)
        Me.detViewInsEditDetails.LabelWidth = 74
        Me.detViewInsEditDetails.Location = New System.Drawing.Point(0, 52)
        Me.detViewInsEditDetails.PagingStyle = Resco.Controls.RescoPageStyle.NavigatorBar
        Me.detViewInsEditDetails.Size = New System.Drawing.Size(240, 76)
        Me.cmdPriorHigh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdPriorHigh.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdPriorHigh.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPriorHigh.Location = New System.Drawing.Point(4, 26)
        Me.cmdPriorHigh.Size = New System.Drawing.Size(34, 23)
        Me.cmdDetails.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdDetails.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdDetails.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdDetails.Location = New System.Drawing.Point(124, 26)
        Me.cmdDetails.Size = New System.Drawing.Size(112, 23)
        Me.cmdDetails.Text = "cmdDet"
        Me.cmdBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdBack.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdBack.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdBack.Location = New System.Drawing.Point(124, 132)
        Me.cmdBack.Size = New System.Drawing.Size(112, 28)
        Me.cmdBack.Text = "cmdBack"
        Me.cmdSave.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdSave.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdSave.Location = New System.Drawing.Point(4, 132)
        Me.cmdSave.Size = New System.Drawing.Size(112, 28)
        Me.cmdSave.Text = "cmdSave"
        Me.detViewInsEdit.ForeColor = System.Drawing.SystemColors.ControlText
        ItemTextBox2.Label = "Name:"
        ItemTextBox2.LabelFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ItemTextBox2.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.detViewInsEdit.Items.Add(ItemTextBox2)
        Me.detViewInsEdit.LabelWidth = 74
        Me.detViewInsEdit.Location = New System.Drawing.Point(0, 2)
        Me.detViewInsEdit.Size = New System.Drawing.Size(240, 24)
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
        Me.pnlHeader.Size = New System.Drawing.Size(240, 20)
        Me.ClientSize = New System.Drawing.Size(282, 305)
        Me.Controls.Add(Me.pnlControl)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Text = "CheckIt"

    End Sub

End Class
