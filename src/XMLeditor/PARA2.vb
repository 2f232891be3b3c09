' Applies paragraph formatting to a native rich edit control by filling one stored PARAFORMAT2
' record and sending it with EM_SETPARAFORMAT. SetRichTextHandle has to be called first, since
' every setter sends to the stored handle. Each setter writes its fields into p2, adds its mask
' bits and calls SetParaFormat. Because p2 persists between calls, settings made earlier are sent
' again with later ones, except that SetBorder replaces the mask outright.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace XMLeditor
Public Class PARA2
    <DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As PARAFORMAT2) As Integer
    End Function

    Private Const EM_GETPARAFORMAT As Integer = &H43D
    Private Const EM_SETPARAFORMAT As Integer = &H447


    ''' <summary>
    ''' Laid out sequentially so its fields line up with the native PARAFORMAT2 record. rgxTabs is
    ''' marshaled inline as 32 integers, which Marshal.SizeOf counts.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
Friend Structure PARAFORMAT2
        Public cbSize As Integer
        Public dwMask As Integer
        Public wNumbering As Short
        Public wEffects As Short
        Public dxStartIndent As Integer
        Public dxRightIndent As Integer
        Public dxOffset As Integer
        Public wAlignment As Short
        Public cTabCount As Short
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=MAX_TAB_STOPS)> Public rgxTabs() As Integer
        Public dySpaceBefore As Integer
        Public dySpaceAfter As Integer
        Public dyLineSpacing As Integer
        Public sStyle As Short
        Public bLineSpacingRule As Byte
        Public bOutlineLevel As Byte
        Public wShadingWeight As Short
        Public wShadingStyle As Short
        Public wNumberingStart As Short
        Public wNumberingStyle As Short
        Public wNumberingTab As Short
        Public wBorderSpace As Short
        Public wBorderWidth As Short
        Public wBorders As Short
    End Structure

    Private Const MAX_TAB_STOPS As Short = 32
    Private Const PFM_STARTINDENT As Integer = &H1
    Private Const PFM_SPACEBEFORE As Short = &H40S
    Private Const PFM_SPACEAFTER As Short = &H80S
    Private Const PFM_LINESPACING As Short = &H100S
    Private Const PFM_BORDER As Integer = &H800
    Private Const PFM_SHADING As Integer = &H1000
    Private Const PFM_NUMBERING As Short = &H20S
    Private Const PFM_NUMBERINGSTYLE As Short = &H2000S
    Private Const PFM_NUMBERINGTAB As Short = &H4000S
    Private Const PFM_NUMBERINGSTART As Integer = &H8000

    Private Const WM_USER As Short = &H400S

    ''' <summary>
    ''' Shared by every setter. Its dwMask only grows through Or, apart from SetBorder, so a value
    ''' set once keeps being applied on later calls.
    ''' </summary>
    Private p2 As PARAFORMAT2

    ' Numbering options
    Private Const PFN_BULLET As Short = 1
    Private Const PFN_ARABIC As Short = 2
    Private Const PFN_LCLETTER As Short = 3
    Private Const PFN_UCLETTER As Short = 4
    Private Const PFN_LCROMAN As Short = 5
    Private Const PFN_UCROMAN As Short = 6

    ' Numbering style options
    Private Const PFNS_PAREN As Short = &H0S
    Private Const PFNS_PARENS As Short = &H100S
    Private Const PFNS_PERIOD As Short = &H200S
    Private Const PFNS_PLAIN As Short = &H300S
    Private Const PFNS_NONUMBER As Short = &H400S

    Private RichTextHandle As IntPtr

    Public Sub SetRichTextHandle(ByVal hwnd As IntPtr)
        RichTextHandle = hwnd
    End Sub

    Public Sub SetBorder(ByVal BorderSpace As Integer, ByVal BorderWidth As Integer)
        ' cbSize is recomputed on each call because the control reads it to know which record size
        ' it was given.
        p2.cbSize = Marshal.SizeOf(p2)
        ' Assigns the mask instead of Or-ing it, so bits left by earlier setters are cleared. A
        ' following SetStartIndent would then send start indent and border together.
        p2.dwMask = PFM_BORDER
        ' The Short fields narrow the Integer arguments, so a value outside -32768 to 32767 throws
        ' OverflowException before anything is sent.
        p2.wBorderSpace = BorderSpace
        p2.wBorderWidth = BorderWidth
        SetParaFormat(p2)
    End Sub

    Public Sub SetStartIndent(ByVal StartIndent As Integer)
        p2.cbSize = Marshal.SizeOf(p2)
        p2.dwMask = p2.dwMask Or PFM_STARTINDENT
        p2.dxStartIndent = StartIndent
        SetParaFormat(p2)
    End Sub

    Public Sub SetSpaceBeforeAfter(ByVal SpaceBefore As Integer, ByVal SpaceAfter As Integer)
        p2.cbSize = Marshal.SizeOf(p2)
        p2.dwMask = p2.dwMask Or PFM_SPACEBEFORE Or PFM_SPACEAFTER
        p2.dySpaceBefore = SpaceBefore
        p2.dySpaceAfter = SpaceAfter
        SetParaFormat(p2)
    End Sub

    Public Sub SetLineSpacing(ByVal LineSpacingRule As Integer, ByVal LineSpacing As Single)
        p2.cbSize = Marshal.SizeOf(p2)
        p2.dwMask = p2.dwMask Or PFM_LINESPACING
        ' The rule is narrowed to Byte, so values outside 0 to 255 throw OverflowException.
        p2.bLineSpacingRule = LineSpacingRule
        ' The Single is rounded to the nearest integer with ties to even, so 1.5 becomes 2 and 2.5
        ' also becomes 2.
        p2.dyLineSpacing = LineSpacing
        SetParaFormat(p2)
    End Sub

    Public Sub SetNumbering(ByVal Numbering As Integer, ByVal NumberingStart As Integer, ByVal NumberingStyle As Integer, ByVal NumberingTab As Integer)
        p2.cbSize = Marshal.SizeOf(p2)
        p2.dwMask = p2.dwMask Or PFM_NUMBERING Or PFM_NUMBERINGSTART Or PFM_NUMBERINGSTYLE Or PFM_NUMBERINGTAB
        p2.wNumbering = Numbering
        p2.wNumberingStart = NumberingStart
        p2.wNumberingStyle = NumberingStyle
        p2.wNumberingTab = NumberingTab
        SetParaFormat(p2)
    End Sub

    Private Sub SetParaFormat(ByRef lParam As PARAFORMAT2)
        ' The record is passed by reference, so the control receives a pointer to p2's current
        ' contents, including every mask bit still set.
        SendMessage(RichTextHandle, EM_SETPARAFORMAT, 0, lParam)
    End Sub

End Class
End Namespace
