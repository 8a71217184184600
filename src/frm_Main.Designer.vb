Partial Public Class frm_Main
    Inherits System.Windows.Forms.Form

    Private Function InitializeComponent() As Boolean
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_Main))
        Dim RowTemplate1 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate()
        Dim ImageCell1 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell1 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim RowTemplate2 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate()
        Dim ImageCell9 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell9 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim ImageCell10 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell11 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell12 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell13 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell14 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell15 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim RowTemplate5 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate()
        Dim ImageCell16 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell18 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim ImageCell17 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell18 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell19 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell20 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell19 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell20 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim ImageCell21 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim RowTemplate6 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate()
        Dim ImageCell22 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell21 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim ImageCell23 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell24 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell22 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell23 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell24 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell25 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell26 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim RowTemplate7 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate()
        Dim ImageCell25 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell27 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim ImageCell26 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell28 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell29 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell30 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell31 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell32 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim RowTemplate9 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate()
        Dim ImageCell33 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell33 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim ImageCell34 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell34 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell35 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell10 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell11 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell12 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim TextCell13 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim SeparatorCell1 As Resco.Controls.SeparatorCell = New Resco.Controls.SeparatorCell()
        Dim SeparatorCell2 As Resco.Controls.SeparatorCell = New Resco.Controls.SeparatorCell()
        Dim RowTemplate8 As Resco.Controls.RowTemplate = New Resco.Controls.RowTemplate()
        Dim ImageCell2 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim TextCell2 As Resco.Controls.TextCell = New Resco.Controls.TextCell()
        Dim ImageCell3 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell4 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Dim ImageCell5 As Resco.Controls.ImageCell = New Resco.Controls.ImageCell()
        Me.lstimg24 = New System.Windows.Forms.ImageList()
        Me.lstimg16 = New System.Windows.Forms.ImageList()
        Me.imgAdv16 = New System.Windows.Forms.ImageList()
        Me.imgAdv24 = New System.Windows.Forms.ImageList()
        Me.menuMain = New System.Windows.Forms.MainMenu()
        Me.sysMenuData = New System.Windows.Forms.MenuItem()
        Me.sysMenuExtras = New System.Windows.Forms.MenuItem()
        Me.advL_MenuSys = New Resco.Controls.AdvancedList()
        Me.SoundPlayer1 = New OpenNETCF.Windows.Forms.SoundPlayer()
        Me.ladvList = New Resco.Controls.AdvancedList()
        Me.pnlMainControl = New System.Windows.Forms.Panel()
        Me.cmdAddList = New OpenNETCF.Windows.Forms.ButtonEx()
        Me.lblHeader = New Mooseworks.MwLabel()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.cmdCategory = New OpenNETCF.Windows.Forms.ButtonEx()
        Me.pnlChoice = New System.Windows.Forms.Panel()
        Me.ladvChoice = New Resco.Controls.AdvancedList()
        Me.lblChoiceHeader = New Mooseworks.MwLabel()
        Me.pnlChoiceMenu = New System.Windows.Forms.Panel()
        Me.cmdChoiceBack = New OpenNETCF.Windows.Forms.ButtonEx()
        Me.cmdChoiceNew = New OpenNETCF.Windows.Forms.ButtonEx()
        Me.tbarMain = New System.Windows.Forms.ToolBar()
        Me.SIP = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.pnlSyncOut = New System.Windows.Forms.Panel()
        Me.pnlSyncInt = New System.Windows.Forms.Panel()
        Me.pgrBarTaskSync = New OpenNETCF.Windows.Forms.ProgressBarEx()
        Me.lblTaskSync = New System.Windows.Forms.Label()
        Me.pnlDBLocked = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDBLocked = New System.Windows.Forms.Label()
        '
        'lstimg24
        '
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource9"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource10"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource11"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource12"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource13"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource14"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource15"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource16"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource17"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource18"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource19"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource20"), System.Drawing.Image))
        Me.lstimg24.Images.Add(CType(resources.GetObject("resource21"), System.Drawing.Image))
        Me.lstimg24.ImageSize = New System.Drawing.Size(24, 24)
        '
        'lstimg16
        '
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource22"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource23"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource24"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource25"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource26"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource27"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource28"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource29"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource30"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource31"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource32"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource33"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource34"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource35"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource36"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource37"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource38"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource39"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource40"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource41"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource42"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource43"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource44"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource45"), System.Drawing.Image))
        Me.lstimg16.Images.Add(CType(resources.GetObject("resource46"), System.Drawing.Image))
        Me.lstimg16.ImageSize = New System.Drawing.Size(16, 16)
        '
        'imgAdv16
        '
        Me.imgAdv16.Images.Add(CType(resources.GetObject("resource47"), System.Drawing.Image))
        Me.imgAdv16.Images.Add(CType(resources.GetObject("resource48"), System.Drawing.Image))
        Me.imgAdv16.ImageSize = New System.Drawing.Size(16, 16)
        '
        'imgAdv24
        '
        Me.imgAdv24.Images.Add(CType(resources.GetObject("resource49"), System.Drawing.Image))
        Me.imgAdv24.Images.Add(CType(resources.GetObject("resource50"), System.Drawing.Image))
        Me.imgAdv24.ImageSize = New System.Drawing.Size(24, 24)
        '
        'menuMain
        '
        Me.menuMain.MenuItems.Add(Me.sysMenuData)
        Me.menuMain.MenuItems.Add(Me.sysMenuExtras)
        '
        'sysMenuData
        '
        Me.sysMenuData.Text = "mnuFile"
        '
        'sysMenuExtras
        '
        Me.sysMenuExtras.Text = "mnuExt"
        '
        'advL_MenuSys
        '
        Me.advL_MenuSys.GridColor = System.Drawing.Color.LightSlateGray
        Me.advL_MenuSys.Location = New System.Drawing.Point(8, 280)
        Me.advL_MenuSys.ScrollbarWidth = 1
        Me.advL_MenuSys.SelectionMode = Resco.Controls.SelectionMode.MultiSimple
        Me.advL_MenuSys.Size = New System.Drawing.Size(115, 48)
        ImageCell1.Alignment = Resco.Controls.Alignment.MiddleLeft
        ImageCell1.AutoHeight = False
        ImageCell1.AutoTransparent = True
        ImageCell1.Border = Resco.Controls.BorderType.Single
        ImageCell1.Bounds = New System.Drawing.Rectangle(3, 3, 24, 24)
        ImageCell1.CellSource.ColumnIndex = 0
        ImageCell1.ImageList = Me.lstimg24
        ImageCell1.Name = "imgCell"
        TextCell1.AutoHeight = False
        TextCell1.Bounds = New System.Drawing.Rectangle(32, 8, -1, 20)
        TextCell1.Name = "txtCell"
        TextCell1.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        RowTemplate1.CellTemplates.Add(ImageCell1)
        RowTemplate1.CellTemplates.Add(TextCell1)
        RowTemplate1.Height = 30
        RowTemplate1.Name = "systemMenu"
        Me.advL_MenuSys.Templates.Add(RowTemplate1)
        Me.advL_MenuSys.Visible = False
        '
        'SoundPlayer1
        '
        Me.SoundPlayer1.SoundLocation = ""
        '
        'ladvList
        '
        Me.ladvList.BackColor = System.Drawing.Color.Lavender
        Me.ladvList.Border = False
        Me.ladvList.DbConnector.SelectedTemplateIndex = 1
        Me.ladvList.GridColor = System.Drawing.Color.MidnightBlue
        Me.ladvList.Location = New System.Drawing.Point(0, 54)
        Me.ladvList.ScrollbarWidth = 12
        Me.ladvList.SelectedTemplateIndex = 1
        Me.ladvList.SelectionMode = Resco.Controls.SelectionMode.MultiSimple
        Me.ladvList.Size = New System.Drawing.Size(240, 214)
        '
        'ladvList categories
        '
        ImageCell9.AutoHeight = False
        ImageCell9.AutoTransparent = True
        ImageCell9.Bounds = New System.Drawing.Rectangle(0, 1, 16, 16)
        ImageCell9.CellSource.ConstantData = "9"
        ImageCell9.ImageIndex = 9
        ImageCell9.ImageList = Me.lstimg16
        ImageCell9.Name = "imgExp"
        TextCell9.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell9.AutoHeight = False
        TextCell9.Bounds = New System.Drawing.Rectangle(16, 1, 147, 16)
        TextCell9.Name = "txtListName"
        TextCell9.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ImageCell10.AutoHeight = False
        ImageCell10.AutoTransparent = True
        ImageCell10.Bounds = New System.Drawing.Rectangle(163, 1, 16, 16)
        ImageCell10.ImageList = Me.lstimg16
        ImageCell10.Name = "imgView"
        ImageCell11.AutoHeight = False
        ImageCell11.AutoTransparent = True
        ImageCell11.Bounds = New System.Drawing.Rectangle(179, 1, 16, 16)
        ImageCell11.ImageList = Me.lstimg16
        ImageCell11.Name = "imgAddItem"
        ImageCell12.AutoHeight = False
        ImageCell12.AutoTransparent = True
        ImageCell12.Bounds = New System.Drawing.Rectangle(195, 1, 16, 16)
        ImageCell12.ImageList = Me.lstimg16
        ImageCell12.Name = "imgEdit"
        ImageCell13.AutoHeight = False
        ImageCell13.AutoTransparent = True
        ImageCell13.Bounds = New System.Drawing.Rectangle(211, 1, 16, 16)
        ImageCell13.ImageList = Me.lstimg16
        ImageCell13.Name = "imgDel"
        TextCell14.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell14.AutoHeight = False
        TextCell14.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell14.Name = "txtOpen"
        TextCell15.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell15.AutoHeight = False
        TextCell15.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell15.Name = "txtCount"
        RowTemplate2.CellTemplates.Add(ImageCell9)
        RowTemplate2.CellTemplates.Add(TextCell9)
        RowTemplate2.CellTemplates.Add(ImageCell10)
        RowTemplate2.CellTemplates.Add(ImageCell11)
        RowTemplate2.CellTemplates.Add(ImageCell12)
        RowTemplate2.CellTemplates.Add(ImageCell13)
        RowTemplate2.CellTemplates.Add(TextCell14)
        RowTemplate2.CellTemplates.Add(TextCell15)
        RowTemplate2.ForeColor = System.Drawing.Color.Black
        RowTemplate2.Height = 18
        RowTemplate2.Name = "tmplCatNorm"
        '
        'cat_selected
        '
        ImageCell16.AutoHeight = False
        ImageCell16.AutoTransparent = True
        ImageCell16.Bounds = New System.Drawing.Rectangle(0, 0, 16, 16)
        ImageCell16.CellSource.ConstantData = "10"
        ImageCell16.ImageIndex = 10
        ImageCell16.ImageList = Me.lstimg16
        ImageCell16.Name = "imgExp"
        TextCell18.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell18.AutoHeight = False
        TextCell18.Bounds = New System.Drawing.Rectangle(16, 0, 147, 16)
        TextCell18.Name = "txtCatName"
        TextCell18.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        ImageCell17.AutoHeight = False
        ImageCell17.AutoTransparent = True
        ImageCell17.Bounds = New System.Drawing.Rectangle(163, 0, 16, 16)
        ImageCell17.ImageList = Me.lstimg16
        ImageCell17.Name = "imgView"
        ImageCell18.AutoHeight = False
        ImageCell18.AutoTransparent = True
        ImageCell18.Bounds = New System.Drawing.Rectangle(179, 0, 16, 16)
        ImageCell18.ImageList = Me.lstimg16
        ImageCell18.Name = "imgAddItem"
        ImageCell19.AutoHeight = False
        ImageCell19.AutoTransparent = True
        ImageCell19.Bounds = New System.Drawing.Rectangle(195, 0, 16, 16)
        ImageCell19.ImageList = Me.lstimg16
        ImageCell19.Name = "imgEdit"
        ImageCell20.AutoHeight = False
        ImageCell20.AutoTransparent = True
        ImageCell20.Bounds = New System.Drawing.Rectangle(211, 0, 16, 16)
        ImageCell20.ImageList = Me.lstimg16
        ImageCell20.Name = "imgDel"
        TextCell19.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell19.AutoHeight = False
        TextCell19.Bounds = New System.Drawing.Rectangle(16, 16, 111, 16)
        TextCell19.Name = "txtOpen"
        TextCell19.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        TextCell20.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell20.AutoHeight = False
        TextCell20.Bounds = New System.Drawing.Rectangle(127, 16, -1, 16)
        TextCell20.Name = "txtCount"
        TextCell20.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ImageCell21.AutoHeight = False
        ImageCell21.AutoTransparent = True
        ImageCell21.Bounds = New System.Drawing.Rectangle(211, 16, 16, 16)
        ImageCell21.ImageList = Me.lstimg16
        ImageCell21.Name = "imgTask"
        RowTemplate5.CellTemplates.Add(ImageCell16)
        RowTemplate5.CellTemplates.Add(TextCell18)
        RowTemplate5.CellTemplates.Add(ImageCell17)
        RowTemplate5.CellTemplates.Add(ImageCell18)
        RowTemplate5.CellTemplates.Add(ImageCell19)
        RowTemplate5.CellTemplates.Add(ImageCell20)
        RowTemplate5.CellTemplates.Add(TextCell19)
        RowTemplate5.CellTemplates.Add(TextCell20)
        RowTemplate5.CellTemplates.Add(ImageCell21)
        RowTemplate5.Height = 32
        RowTemplate5.Name = "tmplCatSel"
        '
        'items
        '
        ImageCell22.AutoHeight = False
        ImageCell22.AutoTransparent = True
        ImageCell22.Bounds = New System.Drawing.Rectangle(16, 0, 16, 16)
        ImageCell22.ImageList = Me.imgAdv16
        ImageCell22.Name = "imgCheck"
        TextCell21.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell21.AutoHeight = False
        TextCell21.Bounds = New System.Drawing.Rectangle(32, 0, 163, 16)
        TextCell21.Name = "txtItemName"
        TextCell21.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ImageCell23.AutoHeight = False
        ImageCell23.AutoTransparent = True
        ImageCell23.Bounds = New System.Drawing.Rectangle(195, 0, 16, 16)
        ImageCell23.ImageList = Me.lstimg16
        ImageCell23.Name = "imgEdit"
        ImageCell24.AutoHeight = False
        ImageCell24.AutoTransparent = True
        ImageCell24.Bounds = New System.Drawing.Rectangle(211, 0, 16, 16)
        ImageCell24.ImageList = Me.lstimg16
        ImageCell24.Name = "imgDel"
        TextCell22.AutoHeight = False
        TextCell22.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell22.Name = "txtListName"
        TextCell23.AutoHeight = False
        TextCell23.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell23.Name = "txtOID"
        TextCell24.Alignment = Resco.Controls.Alignment.MiddleRight
        TextCell24.AutoHeight = False
        TextCell24.Bounds = New System.Drawing.Rectangle(10, 0, 6, 16)
        TextCell24.ForeColor = System.Drawing.Color.Red
        TextCell24.Name = "txtPriorHigh"
        TextCell24.TextFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        TextCell25.AutoHeight = False
        TextCell25.Bounds = New System.Drawing.Rectangle(10, 0, 6, 16)
        TextCell25.ForeColor = System.Drawing.Color.CornflowerBlue
        TextCell25.Name = "txtPriorLow"
        TextCell25.TextFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        TextCell26.AutoHeight = True
        TextCell26.Bounds = New System.Drawing.Rectangle(32, 16, -1, 16)
        TextCell26.Name = "txtShortInf"
        TextCell26.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        RowTemplate6.CellTemplates.Add(ImageCell22)
        RowTemplate6.CellTemplates.Add(TextCell21)
        RowTemplate6.CellTemplates.Add(ImageCell23)
        RowTemplate6.CellTemplates.Add(ImageCell24)
        RowTemplate6.CellTemplates.Add(TextCell22)
        RowTemplate6.CellTemplates.Add(TextCell23)
        RowTemplate6.CellTemplates.Add(TextCell24)
        RowTemplate6.CellTemplates.Add(TextCell25)
        RowTemplate6.CellTemplates.Add(TextCell26)
        RowTemplate6.Height = 32
        RowTemplate6.Name = "tmplItems"
        '
        'list load
        '
        ImageCell25.AutoHeight = False
        ImageCell25.AutoTransparent = True
        ImageCell25.Bounds = New System.Drawing.Rectangle(0, 0, 24, 24)
        ImageCell25.ImageList = Me.imgAdv24
        ImageCell25.Name = "imgCheck"
        TextCell27.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell27.AutoHeight = False
        TextCell27.Bounds = New System.Drawing.Rectangle(24, 0, 179, 24)
        TextCell27.Name = "txtItem"
        TextCell27.TextFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular)
        ImageCell26.AutoHeight = False
        ImageCell26.AutoTransparent = True
        ImageCell26.Bounds = New System.Drawing.Rectangle(203, 0, 24, 24)
        ImageCell26.CellSource.ConstantData = "17"
        ImageCell26.ImageIndex = 17
        ImageCell26.ImageList = Me.lstimg24
        ImageCell26.Name = "imgDetail"
        TextCell28.AutoHeight = False
        TextCell28.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell28.Name = "txtDescInsert"
        TextCell29.AutoHeight = False
        TextCell29.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell29.Name = "txtFaellig"
        TextCell30.AutoHeight = False
        TextCell30.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell30.Name = "txtErlAm"
        TextCell31.AutoHeight = False
        TextCell31.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell31.Name = "txtOID"
        TextCell32.AutoHeight = False
        TextCell32.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell32.Name = "txtListName"
        RowTemplate7.CellTemplates.Add(ImageCell25)
        RowTemplate7.CellTemplates.Add(TextCell27)
        RowTemplate7.CellTemplates.Add(ImageCell26)
        RowTemplate7.CellTemplates.Add(TextCell28)
        RowTemplate7.CellTemplates.Add(TextCell29)
        RowTemplate7.CellTemplates.Add(TextCell30)
        RowTemplate7.CellTemplates.Add(TextCell31)
        RowTemplate7.CellTemplates.Add(TextCell32)
        RowTemplate7.Height = 24
        RowTemplate7.Name = "tmplListNorm"
        '
        'RowTemplate9
        '
        ImageCell33.AutoHeight = False
        ImageCell33.AutoTransparent = True
        ImageCell33.Bounds = New System.Drawing.Rectangle(0, 0, 24, 24)
        ImageCell33.ImageList = Me.imgAdv24
        ImageCell33.Name = "imgCheck"
        TextCell33.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell33.AutoHeight = False
        TextCell33.Bounds = New System.Drawing.Rectangle(24, 0, 179, 24)
        TextCell33.Name = "txtItem"
        TextCell33.TextFont = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        ImageCell34.AutoHeight = False
        ImageCell34.AutoTransparent = True
        ImageCell34.Bounds = New System.Drawing.Rectangle(203, 0, 24, 24)
        ImageCell34.CellSource.ConstantData = "18"
        ImageCell34.ImageIndex = 18
        ImageCell34.ImageList = Me.lstimg24
        TextCell34.AutoHeight = False
        TextCell34.Bounds = New System.Drawing.Rectangle(24, 24, -1, 16)
        TextCell34.Name = "txtInsert"
        TextCell34.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        TextCell35.AutoHeight = False
        TextCell35.Bounds = New System.Drawing.Rectangle(24, 40, -1, 16)
        TextCell35.Name = "txtFaellig"
        TextCell35.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        TextCell10.AutoHeight = False
        TextCell10.Bounds = New System.Drawing.Rectangle(24, 56, -1, 16)
        TextCell10.Name = "txtDone"
        TextCell10.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        TextCell11.AutoHeight = False
        TextCell11.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell11.Name = "txtOID"
        TextCell12.AutoHeight = False
        TextCell12.Bounds = New System.Drawing.Rectangle(0, 0, 0, 0)
        TextCell12.Name = "txtListName"
        TextCell13.AutoHeight = True
        TextCell13.Bounds = New System.Drawing.Rectangle(24, 73, -1, 0)
        TextCell13.Name = "txtNote"
        TextCell13.TextFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        '
        'SeparatorCell1
        '
        SeparatorCell1.AutoHeight = False
        SeparatorCell1.Bounds = New System.Drawing.Rectangle(0, 24, -1, 1)
        SeparatorCell1.SeparatorType = Resco.Controls.SeparatorType.Shadow
        '
        'SeparatorCell2
        '
        SeparatorCell2.AutoHeight = False
        SeparatorCell2.Bounds = New System.Drawing.Rectangle(24, 72, -1, 1)
        SeparatorCell2.SeparatorType = Resco.Controls.SeparatorType.Shadow
        RowTemplate9.CellTemplates.Add(ImageCell33)
        RowTemplate9.CellTemplates.Add(TextCell33)
        RowTemplate9.CellTemplates.Add(ImageCell34)
        RowTemplate9.CellTemplates.Add(TextCell34)
        RowTemplate9.CellTemplates.Add(TextCell35)
        RowTemplate9.CellTemplates.Add(TextCell10)
        RowTemplate9.CellTemplates.Add(TextCell11)
        RowTemplate9.CellTemplates.Add(TextCell12)
        RowTemplate9.CellTemplates.Add(TextCell13)
        RowTemplate9.CellTemplates.Add(SeparatorCell1)
        RowTemplate9.CellTemplates.Add(SeparatorCell2)
        RowTemplate9.Height = 73
        RowTemplate9.Name = "tmplListSel"
        '
        'ladvList
        '
        Me.ladvList.Templates.Add(RowTemplate2)
        Me.ladvList.Templates.Add(RowTemplate5)
        Me.ladvList.Templates.Add(RowTemplate6)
        Me.ladvList.Templates.Add(RowTemplate7)
        Me.ladvList.Templates.Add(RowTemplate9)
        '
        'pnlMainControl
        '
        Me.pnlMainControl.Controls.Add(Me.ladvList)
        Me.pnlMainControl.Controls.Add(Me.cmdAddList)
        Me.pnlMainControl.Controls.Add(Me.lblHeader)
        Me.pnlMainControl.Controls.Add(Me.pnlMenu)
        Me.pnlMainControl.Size = New System.Drawing.Size(240, 268)
        '
        'cmdAddList
        '
        Me.cmdAddList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cmdAddList.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdAddList.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdAddList.Location = New System.Drawing.Point(211, 37)
        Me.cmdAddList.Size = New System.Drawing.Size(16, 16)
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = False
        Me.lblHeader.BackColor = System.Drawing.Color.Gray
        Me.lblHeader.BorderColor = System.Drawing.Color.Black
        Me.lblHeader.BorderShadowColor = System.Drawing.Color.LightGray
        Me.lblHeader.BorderSize = CType(1, Short)
        Me.lblHeader.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblHeader.Location = New System.Drawing.Point(0, 37)
        Me.lblHeader.MaxLimit = 0.0R
        Me.lblHeader.MinLimit = 0.0R
        Me.lblHeader.Size = New System.Drawing.Size(240, 16)
        Me.lblHeader.Tag = ""
        Me.lblHeader.Text = "head_View"
        Me.lblHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.cmdCategory)
        Me.pnlMenu.Size = New System.Drawing.Size(240, 36)
        '
        'cmdCategory
        '
        Me.cmdCategory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdCategory.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdCategory.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCategory.Location = New System.Drawing.Point(8, 4)
        Me.cmdCategory.Size = New System.Drawing.Size(224, 28)
        Me.cmdCategory.Text = "Load-Cat"
        '
        'pnlChoice
        '
        Me.pnlChoice.BackColor = System.Drawing.Color.LightGray
        Me.pnlChoice.Controls.Add(Me.ladvChoice)
        Me.pnlChoice.Controls.Add(Me.lblChoiceHeader)
        Me.pnlChoice.Location = New System.Drawing.Point(256, 0)
        Me.pnlChoice.Size = New System.Drawing.Size(240, 268)
        Me.pnlChoice.Visible = False
        '
        'ladvChoice
        '
        Me.ladvChoice.Border = False
        Me.ladvChoice.Location = New System.Drawing.Point(0, 54)
        Me.ladvChoice.SelectionMode = Resco.Controls.SelectionMode.MultiSimple
        Me.ladvChoice.Size = New System.Drawing.Size(240, 214)
        ImageCell2.Alignment = Resco.Controls.Alignment.MiddleCenter
        ImageCell2.AutoHeight = False
        ImageCell2.AutoTransparent = True
        ImageCell2.Bounds = New System.Drawing.Rectangle(0, 0, 24, 24)
        ImageCell2.ImageList = Me.lstimg24
        ImageCell2.Name = "imgSel"
        TextCell2.Alignment = Resco.Controls.Alignment.MiddleCenter
        TextCell2.AutoHeight = False
        TextCell2.Bounds = New System.Drawing.Rectangle(24, 0, 155, 24)
        TextCell2.Name = "txtCatName"
        TextCell2.TextFont = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        ImageCell3.Alignment = Resco.Controls.Alignment.MiddleCenter
        ImageCell3.AutoHeight = False
        ImageCell3.AutoTransparent = True
        ImageCell3.Bounds = New System.Drawing.Rectangle(179, 0, 16, 24)
        ImageCell3.ImageList = Me.lstimg16
        ImageCell3.Name = "imgDef"
        ImageCell4.Alignment = Resco.Controls.Alignment.MiddleCenter
        ImageCell4.AutoHeight = False
        ImageCell4.AutoTransparent = True
        ImageCell4.Bounds = New System.Drawing.Rectangle(195, 0, 16, 24)
        ImageCell4.ImageList = Me.lstimg16
        ImageCell4.Name = "imgEdit"
        ImageCell5.Alignment = Resco.Controls.Alignment.MiddleCenter
        ImageCell5.AutoHeight = False
        ImageCell5.AutoTransparent = True
        ImageCell5.Bounds = New System.Drawing.Rectangle(211, 0, 16, 24)
        ImageCell5.ImageList = Me.lstimg16
        ImageCell5.Name = "imgDel"
        RowTemplate8.CellTemplates.Add(ImageCell2)
        RowTemplate8.CellTemplates.Add(TextCell2)
        RowTemplate8.CellTemplates.Add(ImageCell3)
        RowTemplate8.CellTemplates.Add(ImageCell4)
        RowTemplate8.CellTemplates.Add(ImageCell5)
        RowTemplate8.Height = 24
        RowTemplate8.Name = "tmplCat"
        Me.ladvChoice.Templates.Add(RowTemplate8)
        '
        'lblChoiceHeader
        '
        Me.lblChoiceHeader.AutoSize = False
        Me.lblChoiceHeader.BackColor = System.Drawing.Color.Gray
        Me.lblChoiceHeader.BorderColor = System.Drawing.Color.Black
        Me.lblChoiceHeader.BorderShadowColor = System.Drawing.Color.LightGray
        Me.lblChoiceHeader.BorderSize = CType(1, Short)
        Me.lblChoiceHeader.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblChoiceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblChoiceHeader.Location = New System.Drawing.Point(0, 37)
        Me.lblChoiceHeader.MaxLimit = 0.0R
        Me.lblChoiceHeader.MinLimit = 0.0R
        Me.lblChoiceHeader.Size = New System.Drawing.Size(240, 16)
        Me.lblChoiceHeader.Tag = ""
        Me.lblChoiceHeader.Text = "head_Choice"
        Me.lblChoiceHeader.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlChoiceMenu
        '
        Me.pnlChoiceMenu.Controls.Add(Me.cmdChoiceBack)
        Me.pnlChoiceMenu.Controls.Add(Me.cmdChoiceNew)
        Me.pnlChoiceMenu.Location = New System.Drawing.Point(256, 280)
        Me.pnlChoiceMenu.Size = New System.Drawing.Size(240, 36)
        '
        'cmdChoiceBack
        '
        Me.cmdChoiceBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdChoiceBack.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdChoiceBack.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdChoiceBack.Location = New System.Drawing.Point(4, 4)
        Me.cmdChoiceBack.Size = New System.Drawing.Size(112, 28)
        Me.cmdChoiceBack.Text = "cmdBack"
        '
        'cmdChoiceNew
        '
        Me.cmdChoiceNew.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.cmdChoiceNew.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.cmdChoiceNew.ImageAlign = OpenNETCF.Drawing.ContentAlignment.MiddleCenter
        Me.cmdChoiceNew.Location = New System.Drawing.Point(122, 4)
        Me.cmdChoiceNew.Size = New System.Drawing.Size(112, 28)
        Me.cmdChoiceNew.Text = "cmdNew"
        '
        'pnlSyncOut
        '
        Me.pnlSyncOut.Controls.Add(Me.pnlSyncInt)
        Me.pnlSyncOut.Location = New System.Drawing.Point(528, 16)
        Me.pnlSyncOut.Size = New System.Drawing.Size(192, 88)
        Me.pnlSyncOut.Visible = False
        '
        'pnlSyncInt
        '
        Me.pnlSyncInt.Controls.Add(Me.pgrBarTaskSync)
        Me.pnlSyncInt.Controls.Add(Me.lblTaskSync)
        Me.pnlSyncInt.Location = New System.Drawing.Point(2, 2)
        Me.pnlSyncInt.Size = New System.Drawing.Size(188, 84)
        '
        'pgrBarTaskSync
        '
        Me.pgrBarTaskSync.BackColor = System.Drawing.SystemColors.Control
        Me.pgrBarTaskSync.BarColor = System.Drawing.SystemColors.Highlight
        Me.pgrBarTaskSync.BarGradientColor = System.Drawing.Color.White
        Me.pgrBarTaskSync.BorderColor = System.Drawing.Color.Black
        Me.pgrBarTaskSync.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pgrBarTaskSync.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pgrBarTaskSync.GradiantDrawmode = OpenNETCF.Windows.Forms.GradiantDrawMode.Horizontal
        Me.pgrBarTaskSync.Location = New System.Drawing.Point(4, 56)
        Me.pgrBarTaskSync.Maximum = 10
        Me.pgrBarTaskSync.Minimum = 0
        Me.pgrBarTaskSync.ProgressBarExStyle = OpenNETCF.Windows.Forms.ProgressBarExStyle.Twotone
        Me.pgrBarTaskSync.ShowPercentValueText = False
        Me.pgrBarTaskSync.ShowValueText = False
        Me.pgrBarTaskSync.Size = New System.Drawing.Size(180, 23)
        Me.pgrBarTaskSync.Step = 0
        Me.pgrBarTaskSync.Text = "0%"
        Me.pgrBarTaskSync.Value = 0
        '
        'lblTaskSync
        '
        Me.lblTaskSync.Location = New System.Drawing.Point(8, 3)
        Me.lblTaskSync.Size = New System.Drawing.Size(176, 48)
        Me.lblTaskSync.Text = "Aufgaben werden synchronisiert"
        '
        'pnlDBLocked
        '
        Me.pnlDBLocked.BackColor = System.Drawing.Color.Black
        Me.pnlDBLocked.Controls.Add(Me.Panel1)
        Me.pnlDBLocked.Location = New System.Drawing.Point(544, 152)
        Me.pnlDBLocked.Size = New System.Drawing.Size(200, 104)
        Me.pnlDBLocked.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.lblDBLocked)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Size = New System.Drawing.Size(196, 100)
        '
        'lblDBLocked
        '
        Me.lblDBLocked.Size = New System.Drawing.Size(196, 100)
        '
        'frm_Main
        '
        Me.ClientSize = New System.Drawing.Size(826, 354)
        Me.Controls.Add(Me.pnlDBLocked)
        Me.Controls.Add(Me.pnlSyncOut)
        Me.Controls.Add(Me.pnlChoice)
        Me.Controls.Add(Me.advL_MenuSys)
        Me.Controls.Add(Me.pnlMainControl)
        Me.Controls.Add(Me.pnlChoiceMenu)
        Me.Controls.Add(Me.tbarMain)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.menuMain
        Me.Text = "CheckIt"
        Return True
    End Function

End Class
