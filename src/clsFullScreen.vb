' Makes a form fill the screen: the constructor gets the form's window handle, removes its border
' and control box, maximizes it, then has SHFullScreen hide the taskbar, SIP button and Start
' icon.
Imports Microsoft
Imports Microsoft.WindowsCE
Public Class clsFullScreen

    Const SHFS_SHOWTASKBAR = &H1
    Const SHFS_HIDETASKBAR = &H2
    Const SHFS_SHOWSIPBUTTON = &H4
    Const SHFS_HIDESIPBUTTON = &H8
    Const SHFS_SHOWSTARTICON = &H10
    Const SHFS_HIDESTARTICON = &H20
    Private Declare Function SHFullScreen Lib "aygshell.dll" (ByVal hwndRequester As IntPtr, ByVal dwState As Int32) As Int32
    Private Declare Function GetCapture Lib "coredll.dll" () As IntPtr
    Public Sub New(ByRef theForm As Form)
        Dim handle As IntPtr
        With theForm
            ' While the form holds mouse capture, GetCapture returns its handle; capture is
            ' released right after.
            .Capture = True
            handle = GetCapture()
            .Capture = False
            .ControlBox = False
            .MaximizeBox = False
            .FormBorderStyle = FormBorderStyle.None
            .WindowState = FormWindowState.Maximized
        End With

        ' Hide the tray bar.
        SHFullScreen(handle, SHFS_HIDETASKBAR)
        SHFullScreen(handle, SHFS_HIDESIPBUTTON)
        SHFullScreen(handle, SHFS_HIDESTARTICON)
    End Sub

End Class
