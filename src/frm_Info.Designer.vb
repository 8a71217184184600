Partial Class frm_Info
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents HR_Info As System.Windows.Forms.Panel
    Friend WithEvents lblVersNr As System.Windows.Forms.Label
    Friend WithEvents lblOwnerName As System.Windows.Forms.Label
    Friend WithEvents lblLicenseKey As System.Windows.Forms.Label
    Friend WithEvents lblLicenseInfo As System.Windows.Forms.Label
    Public Sub New()
        MyBase.New()

        '==============================
        'dieser Aufruf ist für den Designer erforderlich
        InitializeComponent()
        'Initialisierungen sind nach dem Aufruf hinzuzufügen
        '==============================

    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub 'Dispose
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents pbxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents sipMain As Microsoft.WindowsCE.Forms.InputPanel
    Public WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents tbarMain As System.Windows.Forms.ToolBar
    Friend WithEvents dtvLicenseKey As Resco.Controls.DetailView
    Friend WithEvents SIP As Microsoft.WindowsCE.Forms.InputPanel
    <System.Diagnostics.DebuggerStepThrough()> Private  _
    Sub InitializeComponent() 
Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_Info))
Dim rescoitemtextbox1 As New Resco.Controls.ItemTextBox()
Me.pnlInfo = New System.Windows.Forms.Panel
Me.dtvLicenseKey = New Resco.Controls.DetailView
Me.HR_Info = New System.Windows.Forms.Panel
Me.lblVersNr = New System.Windows.Forms.Label
Me.lblOwnerName = New System.Windows.Forms.Label
Me.lblLicenseKey = New System.Windows.Forms.Label
Me.lblLicenseInfo = New System.Windows.Forms.Label
Me.lblProduct = New System.Windows.Forms.Label
Me.pbxLogo = New System.Windows.Forms.PictureBox
Me.sipMain = New Microsoft.WindowsCE.Forms.InputPanel
Me.mnuMain = New System.Windows.Forms.MainMenu
Me.tbarMain = New System.Windows.Forms.ToolBar
Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel
'
'pnlInfo
'
Me.pnlInfo.Controls.Add(Me.dtvLicenseKey)
Me.pnlInfo.Controls.Add(Me.HR_Info)
Me.pnlInfo.Controls.Add(Me.lblVersNr)
Me.pnlInfo.Controls.Add(Me.lblOwnerName)
Me.pnlInfo.Controls.Add(Me.lblLicenseKey)
Me.pnlInfo.Controls.Add(Me.lblLicenseInfo)
Me.pnlInfo.Controls.Add(Me.lblProduct)
Me.pnlInfo.Controls.Add(Me.pbxLogo)
Me.pnlInfo.Size = New System.Drawing.Size(240, 270)
'
'dtvLicenseKey
'
Me.dtvLicenseKey.ForeColor = System.Drawing.SystemColors.ControlText
rescoitemtextbox1.Name = "dtvtxtLicenseKey"
rescoitemtextbox1.TextFont = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular)
Me.dtvLicenseKey.Items.Add(rescoitemtextbox1)
Me.dtvLicenseKey.LabelWidth = 0
Me.dtvLicenseKey.Location = New System.Drawing.Point(112, 86)
Me.dtvLicenseKey.ScrollbarWidth = 1
Me.dtvLicenseKey.SeparatorWidth = 0
Me.dtvLicenseKey.Size = New System.Drawing.Size(124, 18)
'
'HR_Info
'
Me.HR_Info.Location = New System.Drawing.Point(8, 112)
Me.HR_Info.Size = New System.Drawing.Size(224, 2)
'
'lblVersNr
'
Me.lblVersNr.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Bold)
Me.lblVersNr.Location = New System.Drawing.Point(16, 248)
Me.lblVersNr.Size = New System.Drawing.Size(208, 20)
Me.lblVersNr.Text = "lblVersNr"
Me.lblVersNr.TextAlign = System.Drawing.ContentAlignment.TopCenter
'
'lblOwnerName
'
Me.lblOwnerName.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Bold)
Me.lblOwnerName.Location = New System.Drawing.Point(8, 59)
Me.lblOwnerName.Size = New System.Drawing.Size(224, 20)
Me.lblOwnerName.Text = "lblOwner"
Me.lblOwnerName.TextAlign = System.Drawing.ContentAlignment.TopCenter
'
'lblLicenseKey
'
Me.lblLicenseKey.Location = New System.Drawing.Point(8, 88)
Me.lblLicenseKey.Text = "lblLicenseKey"
'
'lblLicenseInfo
'
Me.lblLicenseInfo.Location = New System.Drawing.Point(8, 0)
Me.lblLicenseInfo.Size = New System.Drawing.Size(224, 56)
Me.lblLicenseInfo.Text = "lblRegister"
'
'lblProduct
'
Me.lblProduct.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Bold)
Me.lblProduct.Location = New System.Drawing.Point(8, 120)
Me.lblProduct.Size = New System.Drawing.Size(224, 20)
Me.lblProduct.Text = "cylaRia - CheckIt"
Me.lblProduct.TextAlign = System.Drawing.ContentAlignment.TopCenter
'
'pbxLogo
'
Me.pbxLogo.Image = CType(resources.GetObject("pbxLogo.Image"), System.Drawing.Image)
Me.pbxLogo.Location = New System.Drawing.Point(14, 144)
Me.pbxLogo.Size = New System.Drawing.Size(216, 104)
Me.pbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
'
'frm_Info
'
Me.ClientSize = New System.Drawing.Size(266, 273)
Me.Controls.Add(Me.pnlInfo)
Me.Controls.Add(Me.tbarMain)
Me.Font = New System.Drawing.Font("Tahoma", 9!, System.Drawing.FontStyle.Regular)
Me.MaximizeBox = False
Me.Menu = Me.mnuMain
Me.MinimizeBox = False
Me.Text = "CheckIt"

End Sub

End Class
