Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace XMLeditor
''' <summary>
''' Keeps a separate VScrollBar and an ExRichTextBox in step, one scroll bar unit per line of text.
''' </summary>
Public Class SCINFO
    Const WM_USER As Int32 = &H400&
    Const EM_GETLINECOUNT As Int32 = 186
    ''' <summary>
    ''' WM_USER + 222 = 1246; it takes a POINT in pixels.
    ''' </summary>
    Const EM_SETSCROLLPOS As Int32 = WM_USER + 222
    Const EM_GETFIRSTVISIBLELINE As Int32 = 206
    Private Const SBM_SETSCROLLINFO As Int32 = &HE9S
    'Structures as documented on MSDN
    Public Structure SCROLLINFO
        Dim cbSize As Integer
        Dim fMask As Integer
        Dim nMin As Integer
        Dim nMax As Integer
        Dim nPage As Integer
        Dim nPos As Integer
        Dim nTrackPos As Integer
    End Structure

    Public Structure SCPOINT
        Dim x As Integer
        Dim y As Integer
    End Structure

    'Constants which can be passed as the 'bar' value into the API functions below
    Private Const SB_HORZ As Int32 = 0
    Private Const SB_VERT As Int32 = 1
    Private Const SB_CTL As Int32 = 2
    Private Const SB_BOTH As Int32 = 3

    'Constants which can be passed as the 'fMask' in a SCROLLINFO structure
    Private Enum SIF_MASK
        SIF_RANGE = &H1
        SIF_PAGE = &H2
        SIF_POS = &H4
        SIF_DISABLENOSCROLL = &H8
        SIF_TRACKPOS = &H10
        SIF_ALL = (SIF_RANGE Or SIF_PAGE Or SIF_POS)
    End Enum

    Dim Rich As New RichTextBox()
    'Windows API calls - used to communicate with Windows to detect and set scrollinfo. 

    <DllImport("user32", SetLastError:=True)> Private Shared Function GetScrollInfo(ByVal hWnd As IntPtr, ByVal fnBar As Int32, ByRef lpScrollInfo As SCROLLINFO) As Int32
    End Function

    <DllImport("user32", SetLastError:=True)> Private Shared Function SetScrollInfo(ByVal hWnd As IntPtr, ByVal n As Int32, ByRef lpcScrollInfo As SCROLLINFO, ByVal bool As Int32) As Int32
    End Function

    <DllImport("user32", SetLastError:=True)> Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByRef lParam As SCPOINT) As Int32
    End Function

    <DllImport("user32", SetLastError:=True)> Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    End Function

    <DllImport("user32", SetLastError:=True)> Private Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByRef lParam As SCROLLINFO) As Int32
    End Function

    Dim RichTextSCINFO As SCROLLINFO 'A new scrollinfo structure for the richtextbox control
    Dim ScrollBarSCINFO As SCROLLINFO 'A new scrollinfo structure for the scrollbar control
    Dim RTHandle As IntPtr 'This will be the handle (or index) to our RichTextBox
    Dim SBHandle As IntPtr ' The handle to our scrollbar control. 
    Public IsGet As Int32
    Public IsSet As Int32


    Public Sub New()
        ' Len gives 28 for seven Integer fields, the byte count the scroll info APIs expect in
        ' cbSize.
        RichTextSCINFO.cbSize = Len(RichTextSCINFO) 'Fill the scrollinfo structure with the correct info for using the API's
        ScrollBarSCINFO.fMask = SIF_MASK.SIF_RANGE Or SIF_MASK.SIF_PAGE Or SIF_MASK.SIF_POS
    End Sub

    'Need to expose the handles as properties so that we can easily set them at runtime...
    Public Property hRichText() As IntPtr
        Get
            Return RTHandle
        End Get
        Set(ByVal value As IntPtr)
            RTHandle = value
        End Set
    End Property

    'Need to expose the handles as properties so that we can easily set them at runtime...
    Public Property hScrollBar() As IntPtr
        Get
            Return SBHandle
        End Get
        Set(ByVal value As IntPtr)
            SBHandle = value
        End Set
    End Property

    'This sub will set the max property of the scroll bar.
    Public Sub SetScrollMax(ByRef RichText As ExRichTextBox, ByRef VScroll As VScrollBar)

        VScroll.Minimum = 0 'We set the minimum so it doesn't return whacked out values
        ' Example: 100 lines gives Maximum 108; with the default LargeChange of 10 the highest
        ' reachable Value is 108 - 10 + 1 = 99.
        VScroll.Maximum = RichText.LineCount + 8

    End Sub

    Public Sub SetScroll(ByRef RichText As ExRichTextBox, ByRef VScroll As VScrollBar)

        Dim RichTextScPoint As SCPOINT
        RichTextScPoint.x = 0
        ' Treats every line as LineHeight pixels tall; Value 12 with LineHeight 16 scrolls to y =
        ' 192.
        RichTextScPoint.y = VScroll.Value * RichText.LineHeight

        ' Sent to RTHandle, not RichText, so hRichText must be set to the same control first.
        SendMessage(RTHandle, EM_SETSCROLLPOS, 0, RichTextScPoint)  'Change the scroll position in the RichTextBox. 

    End Sub

    Public Sub SetScrollPos(ByRef RichText As ExRichTextBox, ByRef VScroll As VScrollBar)
        ' Setting Value outside Minimum..Maximum throws ArgumentOutOfRangeException, so
        ' SetScrollMax must run first whenever the line count changes.
        VScroll.Value = RichText.VisibleFirstLine

    End Sub

End Class
End Namespace
