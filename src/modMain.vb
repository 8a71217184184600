Imports System.Data.SqlServerCe

''' <summary>
''' Shared state of the program and its start: Sub Main opens the database, reads the settings row
''' and the colours, and runs the main form.
''' </summary>
Public Module modMain
    Public int_pW_LanguageText As int_pW_LanguageText
    Public intConDatabase As SqlCeConnection
    Public frmMain As frm_Main
    Public clsTask As cls_Tasks
    Public License As cylaRia.dev.License
    ''' <summary>The licence component's third argument; it holds no key.</summary>
    Public arr() As Byte

    Public wkCurrCat As String
    Public wkCurrListName As String
    Public swFirstRun As Boolean
    Public swDBEventEnabled As Boolean
    Public TaskEventEnabled As Boolean = True
    Public setAutoTask As Boolean
    Public setDelItemByTask As Boolean
    Public swShowDetails As Boolean
    Public excludeCompleteTaskOV As Boolean
    Public excludeCompleteTaskExport As Boolean
    Public wkFontSize As Integer
    Public wkOldFontSize As Integer
    Public intDecimal As String
    Public intDateFormatShort As String

    Public wkBackColor As Color
    Public wkMenuBackColor As Color
    Public wkButtonColor As Color
    Public wkTabBackColor As Color
    Public wkTabHeadColor As Color
    Public wkTabSelColor As Color

    ''' <summary>Keeps the desktop sync's file watcher alive for the life of the program.</summary>
    Private clsExchange As cls_Exchange

    Public Enum tbarType
        dialog
        choice
    End Enum

    Public Enum Soundtype
        MenuPopUp
        MenuSelect
    End Enum

    ''' <summary>Cell indices of the folder row template.</summary>
    Public Enum ColumnCat
        OID = 0
        Category = 1
        [Default] = 2
        ListImg = 3
        DeleteImg = 4
    End Enum

    ''' <summary>Cell indices of the list row template.</summary>
    Public Enum ColumnList
        ListName = 1
        CompletedImg = 2
        AddItemImg = 3
        ListImg = 4
        DeleteImg = 5
        CompletedSumOpen = 6
        CompletedSumAll = 7
        TaskImg = 8
    End Enum

    Public Sub Main()
        With Globalization.CultureInfo.CurrentCulture
            intDecimal = .NumberFormat.NumberDecimalSeparator
            intDateFormatShort = .DateTimeFormat.ShortDatePattern
        End With

        intConDatabase = New int_pW_DatabaseHandling().conDatabase
        ReadSettings()
        LoadColors()

        frmMain = New frm_Main
        clsTask = New cls_Tasks(frmMain)
        clsExchange = New cls_Exchange(frmMain)
        Application.Run(frmMain)
    End Sub

    ''' <summary>
    ''' Reads the settings row of tblConfigs; fldAdd3 holds the export digit, then the overview
    ''' digit, as frm_Settings writes them. Without a last folder the default folder is shown.
    ''' </summary>
    Private Sub ReadSettings()
        Dim rs As New SqlCeCommand("SELECT * FROM tblConfigs WHERE fldID = 0", intConDatabase)
        Dim rsData As SqlCeDataReader = rs.ExecuteReader
        If rsData.Read Then
            setAutoTask = CBool(rsData("fldAutoTask"))
            setDelItemByTask = CBool(rsData("fldDelItemByTask"))
            swShowDetails = rsData("fldAdd1").ToString = "1"
            wkFontSize = CInt(Val(rsData("fldAdd2").ToString))
            Dim strComplete As String = rsData("fldAdd3").ToString & "00"
            excludeCompleteTaskExport = strComplete.Substring(0, 1) = "1"
            excludeCompleteTaskOV = strComplete.Substring(1, 1) = "1"
            wkCurrCat = rsData("fldLastCatID").ToString
        End If
        rsData.Close()
        If wkCurrCat = "" Then
            rs = New SqlCeCommand("SELECT fldCatName FROM tblCategory WHERE fldDefault = 1", intConDatabase)
            wkCurrCat = CStr(rs.ExecuteScalar)
        End If
        rs.Dispose()
    End Sub

    ''' <summary>The folder the program runs from.</summary>
    Public Function AppPath() As String
        Return Path.GetDirectoryName(New Uri(Reflection.Assembly.GetExecutingAssembly.GetName().CodeBase).LocalPath)
    End Function

    Public Function GetVersion() As String
        Return Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString
    End Function

    ''' <summary>
    ''' Fills a toolbar with its three buttons: 0 back (choice) or cancel (dialog), 1 new (choice)
    ''' or save (dialog), 2 help. It sits at the bottom, where the device shows it.
    ''' </summary>
    Public Sub MakeToolbar(ByVal tbar As ToolBar, ByVal type As tbarType)
        tbar.Buttons.Clear()
        ' The first time, the form grows by the toolbar below its content, as on the device. It grows
        ' through ClientSize, which Mono restores whenever Me.Menu is set, and the layout is redone
        ' so that the docked toolbar follows such a change.
        If tbar.Dock <> DockStyle.Bottom Then tbar.Parent.ClientSize += New Size(0, tbar.Height)
        tbar.Dock = DockStyle.Bottom
        tbar.BringToFront()
        tbar.Parent.PerformLayout()
        tbar.ImageList = frmMain.lstimg16
        Dim images() As Integer
        If type = tbarType.choice Then
            images = New Integer() {4, 6, 7}
        Else
            images = New Integer() {5, 8, 7}
        End If
        For Each index As Integer In images
            Dim button As New ToolBarButton
            button.ImageIndex = index
            tbar.Buttons.Add(button)
        Next
    End Sub

    Public Sub PlayMenuSound(ByVal type As Soundtype)
        frmMain.SoundPlayer1.SoundLocation = AppPath() & "\" & type.ToString & ".wav"
        frmMain.SoundPlayer1.Play()
    End Sub

    ''' <summary>
    ''' A copy of the image with its transparent colour (the colour of its top left pixel) painted
    ''' in the given colour.
    ''' </summary>
    Public Function FakeTransparency(ByVal img As Image, ByVal col As Color) As Image
        Dim bmp As New Bitmap(img.Width, img.Height)
        Dim key As Color = CType(img, Bitmap).GetPixel(0, 0)
        Dim attributes As New Imaging.ImageAttributes
        attributes.SetColorKey(key, key)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(col)
            g.DrawImage(img, New Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attributes)
        End Using
        Return bmp
    End Function

    ''' <summary>Reads the colours from int_colorcfg.xml beside the program.</summary>
    Public Sub LoadColors()
        Dim doc As New Xml.XmlDocument
        Using stream As Stream = File.OpenRead(AppPath() & "\int_colorcfg.xml")
            doc.Load(stream)
        End Using
        For Each node As Xml.XmlElement In doc.DocumentElement.GetElementsByTagName("color")
            Dim col As Color = ColorTranslator.FromHtml(node.GetAttribute("value"))
            Select Case node.GetAttribute("name")
                Case "BackColor" : wkBackColor = col
                Case "MenuBackColor" : wkMenuBackColor = col
                Case "ButtonColor" : wkButtonColor = col
                Case "TabBackColor" : wkTabBackColor = col
                Case "TabHeadColor" : wkTabHeadColor = col
                Case "TabSelColor" : wkTabSelColor = col
            End Select
        Next
    End Sub
End Module
