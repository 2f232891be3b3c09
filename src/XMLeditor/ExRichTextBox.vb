' Extends RichTextBox with line metrics read from the control and with a fixed line height
' measured once at construction, using the font in effect then. Its WndProc raises VScroll on each
' vertical scroll message. On each key press, it also switches off dual-font mode before the base
' control handles the message. VisibleLineCount divides the control's height by that stored
' height, so it does not follow later font changes.
Namespace XMLeditor
Partial Public Class ExRichTextBox
    Inherits System.Windows.Forms.RichTextBox

    Const IMF_DUALFONT As Int32 = 128
    Const WM_PASTE As Int32 = &H302, WM_USER As Int32 = &H400
    Const EM_SETLANGOPTIONS As Int32 = (WM_USER + 120)
    Const EM_GETLANGOPTIONS As Int32 = (WM_USER + 121)
    Const EM_GETLINECOUNT As Int32 = &HBA, EM_GETFIRSTVISIBLELINE As Int32 = &HCE

    Dim LineH As Int32
    Public ReadOnly Property LineHeight() As Int32
        Get
            Return LineH
        End Get
    End Property

    Public ReadOnly Property LineCount() As Int32
        Get
            ' Asks the control for its line count on every read; nothing is cached.
            Return SendMessage(Me.Handle, EM_GETLINECOUNT, 0, 0)
        End Get
    End Property

    Public ReadOnly Property VisibleLineCount() As Int32
        Get
            ' The / operator yields a Double, which is rounded rather than truncated when
            ' returned. Height 300 and LineHeight 13 give 23.08, hence 23; 306 and 12 give 25.5,
            ' which rounds to even, hence 26.
            Return Me.Height / LineHeight
        End Get
    End Property

    Public ReadOnly Property VisibleFirstLine() As Int32
        Get
            Return SendMessage(Me.Handle, EM_GETFIRSTVISIBLELINE, 0, 0)
        End Get
    End Property

#Region "Windows フォーム デザイナが生成したコード "
    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SendMessageA", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As Int32
    End Function

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        LineH = GetLineHeight(Me.Font)

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' &H115 is WM_VSCROLL. VScroll is raised before the base handles the message, so handlers
        ' see the scroll position from before it.
        If m.Msg = &H115 Then
            OnVScroll(New EventArgs)
        ElseIf m.Msg = &H100 Then
            Dim i As Integer
            i = SendMessage(Me.Handle, EM_GETLANGOPTIONS, 0, i)
            i = i And (Not IMF_DUALFONT)
            SendMessage(Me.Handle, EM_SETLANGOPTIONS, 0, i)
        End If
        MyBase.WndProc(m)
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pe)
    End Sub

    Public Function GetLineHeight(ByVal RichTextFont As System.Drawing.Font) As Int32
        ' A throwaway box with two one-character line breaks, its handle created so positions are
        ' laid out; index 1 is taken as the start of the second line.
        ' For example, Y values of 1 and 13 give a height of 12.
        Dim LineBox As New RichTextBox
        Dim Pt, Pt1 As System.Drawing.Point
        LineBox.Font = RichTextFont
        LineBox.Text = vbLf + vbLf
        LineBox.CreateControl()
        Pt = LineBox.GetPositionFromCharIndex(0)
        Pt1 = LineBox.GetPositionFromCharIndex(1)
        GetLineHeight = Pt1.Y - Pt.Y
        ' Frees the window handle of the temporary control created above.
        LineBox.Dispose()
    End Function


#End Region


End Class
End Namespace
