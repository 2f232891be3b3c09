' Reads a rich edit control's default character format into a stored CHARFORMAT2 record and writes
' that record back, sending EM_GETCHARFORMAT and EM_SETCHARFORMAT through the ANSI SendMessage.
' GetDefChar must run first: it stores the window handle that both private helpers send to, and it
' fills DefChar with the control's reply. SetDefChar reuses that handle and whatever DefChar holds
' at that time, so a later call restores the format captured earlier. Both public methods set
' cbSize and dwMask just before sending, because the control reads them to decide which layout and
' fields apply.
Imports System
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Namespace XMLeditor
    'RichTextBox内部でテキストフォーマットを取得するクラス
    Public Class CFORMAT2

#Region " PINVOKE "

        ''' <summary>
        ''' Mirrors the ANSI CHARFORMAT2 layout field by field in sequential order. With a 32-byte
        ''' face name and two padding bytes before crBackColor, it marshals to 84 bytes, and that is
        ''' the size placed in cbSize. Reordering or resizing any field shifts every later offset
        ''' the control writes to.
        ''' </summary>
        Private Structure CHARFORMAT2
            Public cbSize As Int32
            Public dwMask As Int32
            Public dwEffects As Int32
            Public yHeight As Int32
            Public yOffset As Int32
            Public crTextColor As Int32
            Public bCharSet As Byte
            Public bPitchAndFamily As Byte
            ''' <summary>
            ''' Marshaled as a fixed inline buffer of 32 one-byte characters rather than as a
            ''' pointer, which keeps the record flat as the control expects.
            ''' </summary>
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)> Public szFaceName As String
            Public wWeight As Short
            Public sSpacing As Short
            Public crBackColor As Int32
            Public lcid As Int32
            Public dwReserved As Int32
            Public sStyle As Short
            Public wKerning As Short
            Public bUnderlineType As Byte
            Public bAnimation As Byte
            Public bRevAuthor As Byte
            Public bReserved1 As Byte
        End Structure

        ''' <summary>
        ''' lParam is passed by reference, so the record's address reaches the control. The control
        ''' reads the record for a set and overwrites it in place for a get, and callers ignore the
        ''' return value.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SendMessageA", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As Int32, ByRef lParam As CHARFORMAT2) As Int32
        End Function

#End Region

        ''' <summary>タブの最大数</summary>
        Private Const MAX_TAB_STOPS As Int32 = 32

        Private Const CFM_REVAUTHOR As Int32 = &H8000
        Private Const CFM_ANIMATION As Int32 = &H40000
        Private Const CFM_STYLE As Int32 = &H80000
        Private Const CFM_KERNING As Int32 = &H100000
        Private Const CFM_SPACING As Int32 = &H200000
        Private Const CFM_WEIGHT As Int32 = &H400000
        Private Const CFM_UNDERLINETYPE As Int32 = &H800000
        Private Const CFM_LCID As Int32 = &H2000000
        Private Const CFM_BACKCOLOR As Int32 = &H4000000
        Private Const CFM_CHARSET As Int32 = &H8000000
        Private Const CFM_OFFSET As Int32 = &H10000000
        ''' <summary>有効な書式で書体名が指定されることを示します。 </summary>
        Private Const CFM_FACE As Int32 = &H20000000
        ''' <summary>有効な書式で文字色が指定されることを示します。</summary>
        Private Const CFM_COLOR As Int32 = &H40000000
        ''' <summary>
        ''' This is the sign bit, so as an Int32 it reads as a negative number, yet it combines by
        ''' Or like every other mask bit.
        ''' </summary>
        Private Const CFM_SIZE As Int32 = &H80000000
        Private Const CFM_BOLD As Int32 = 1
        Private Const CFM_ITALIC As Int32 = 2
        Private Const CFM_UNDERLINE As Int32 = 4
        Private Const CFM_STRIKEOUT As Int32 = 8
        Private Const CFM_PROTECTED As Int32 = &H10
        Private Const CFM_LINK As Int32 = &H20
        Private Const CFM_SMALLCAPS As Int32 = &H40
        Private Const CFM_ALLCAPS As Int32 = &H80
        Private Const CFM_HIDDEN As Int32 = &H100
        Private Const CFM_OUTLINE As Int32 = &H200
        Private Const CFM_SHADOW As Int32 = &H400
        Private Const CFM_EMBOSS As Int32 = &H800
        Private Const CFM_IMPRINT As Int32 = &H1000
        Private Const CFM_DISABLED As Int32 = &H2000
        Private Const CFM_REVISED As Int32 = &H4000
        ''' <summary>
        ''' Sub- and superscript share one mask that covers both effect bits, &amp;H10000 and
        ''' &amp;H20000, since they are one property with two exclusive values.
        ''' </summary>
        Private Const CFM_SUBSCRIPT As Int32 = &H30000
        Private Const CFM_SUPERSCRIPT As Int32 = &H30000
        Private Const CFE_BOLD As Int32 = 1
        ''' <summary>有効な書式で斜体が指定されることを示します。</summary>
        Private Const CFE_ITALIC As Int32 = 2
        Private Const CFE_UNDERLINE As Int32 = 4
        Private Const CFE_STRIKEOUT As Int32 = 8
        Private Const CFE_PROTECTED As Int32 = &H10
        Private Const CFE_LINK As Int32 = &H20
        ''' <summary>
        ''' From here on, the effect bits reuse the matching mask values, so a bit set in dwEffects
        ''' lines up with the bit in dwMask that enables it.
        ''' </summary>
        Private Const CFE_SMALLCAPS As Int32 = CFM_SMALLCAPS
        Private Const CFE_ALLCAPS As Int32 = CFM_ALLCAPS
        Private Const CFE_HIDDEN As Int32 = CFM_HIDDEN
        Private Const CFE_OUTLINE As Int32 = CFM_OUTLINE
        Private Const CFE_SHADOW As Int32 = CFM_SHADOW
        Private Const CFE_EMBOSS As Int32 = CFM_EMBOSS
        Private Const CFE_IMPRINT As Int32 = CFM_IMPRINT
        Private Const CFE_DISABLED As Int32 = CFM_DISABLED
        Private Const CFE_REVISED As Int32 = CFM_REVISED
        ''' <summary>有効な書式で下付き文字が指定されることを示します。</summary>
        Private Const CFE_SUBSCRIPT As Int32 = &H10000 ' Superscript and subscript are 
        ''' <summary>有効な書式で上付き文字が指定されることを示します。</summary>
        Private Const CFE_SUPERSCRIPT As Int32 = &H20000 ' are mutually exclusive			
        ''' <summary>有効な書式でバックカラーが自動設定されることを示します。</summary>
        Private Const CFE_AUTOBACKCOLOR As Int32 = CFM_BACKCOLOR
        ''' <summary>有効な書式で字体色が自動設定されることを示します。</summary>
        Private Const CFE_AUTOCOLOR As Int32 = CFM_COLOR
        Private Const CFU_UNDERLINENONE As Int32 = &H0
        Private Const CFU_UNDERLINE As Int32 = &H1
        Private Const CFM_EFFECTS As Int32 = (CFM_BOLD Or CFM_ITALIC Or CFM_UNDERLINE Or CFM_COLOR Or CFM_STRIKEOUT Or CFE_PROTECTED Or CFM_LINK)
        Private Const CFM_ALL As Int32 = (CFM_EFFECTS Or CFM_SIZE Or CFM_FACE Or CFM_OFFSET Or CFM_CHARSET)
        Private Const CFM_EFFECTS2 As Int32 = (CFM_EFFECTS Or CFM_DISABLED Or CFM_SMALLCAPS Or CFM_ALLCAPS Or CFM_HIDDEN Or CFM_OUTLINE Or CFM_SHADOW Or CFM_EMBOSS Or CFM_IMPRINT Or CFM_DISABLED Or CFM_REVISED Or CFM_SUBSCRIPT Or CFM_SUPERSCRIPT Or CFM_BACKCOLOR)
        ''' <summary>
        ''' Every field this record carries is named here, so a get fills all of them and a set
        ''' applies all of them at once.
        ''' </summary>
        Private Const CFM_ALL2 As Int32 = (CFM_EFFECTS2 Or CFM_SIZE Or CFM_FACE Or CFM_OFFSET Or CFM_CHARSET Or CFM_SPACING Or CFM_WEIGHT Or CFM_KERNING Or CFM_UNDERLINETYPE Or CFM_REVAUTHOR Or CFM_LCID Or CFM_STYLE Or CFM_ANIMATION)

        ''' <summary>現在の選択部分の書式を検索する</summary>
        Private Const SCF_SELECTION As Int32 = &H1
        ''' <summary>現在のカーソル位置にある語の書式を検索する</summary>
        Private Const SCF_WORD As Int32 = &H2
        ''' <summary>以下のフラグのいずれかと合成して二番目のパラメータ付きでコントロールに送られる必要がある</summary>
        Private Const SCF_DEFAULT As Int32 = &H0
        ''' <summary>全本文を対象とする</summary>
        Private Const SCF_ALL As Int32 = &H4
        ''' <summary>方法は上の選定フラグと対応しており、
        ''' 例えば、SFC_SELECTION | SCF_USEUIRULES はカレントの選択範囲内で EM_GETCHARFORMAT を適用する</summary>
        Private Const SCF_USEUIRULES As Int32 = &H8

        Private Const WM_USER As Int32 = &H400

        ''' <summary>文字情報を取得</summary>
        Private Const EM_GETCHARFORMAT As Int32 = (WM_USER + 58)
        ''' <summary>文字書体を設定</summary>
        Private Const EM_SETCHARFORMAT As Int32 = (WM_USER + 68)

        ''' <summary>初期値</summary>
        Private DefChar As CHARFORMAT2

        ''' <summary>RichTextBoxのハンドル</summary>
        Private RichTextHandle As IntPtr

        ''' <summary>RichTextBoxのハンドルを設定</summary>
        Private Sub SetRichTextHandle(ByVal hwnd As IntPtr)
            '指定したRichTextBoxのウィンドウハンドル
            Me.RichTextHandle = hwnd
        End Sub

        ''' <summary>初期書式を取得</summary>
        Public Sub GetDefChar(ByVal hwnd As IntPtr)

            'RichTextBoxのハンドルを設定します。
            SetRichTextHandle(hwnd)

            'メンバーの初期化
            Me.DefChar.cbSize = Marshal.SizeOf(Me.DefChar)

            ' Asking for every attribute before the get lets the control report all the fields it
            ' can.
            Me.DefChar.dwMask = CFM_ALL2
            ' DefChar is overwritten in place with the control's reply, dwMask included. SCF_DEFAULT
            ' reads the default format; SCF_ALL is not valid for reading and gives the selection's.
            GetCharFormat(SCF_DEFAULT, Me.DefChar)
        End Sub

        ''' <summary>初期書式を設定</summary>
        Public Sub SetDefChar()

            'メンバーの初期化
            Me.DefChar.cbSize = Marshal.SizeOf(Me.DefChar)

            ' The get reply may have cleared dwMask bits for attributes that were not uniform, so
            ' the mask is widened again to make the set apply every stored field.
            Me.DefChar.dwMask = CFM_ALL2
            SetCharFormat(Me.DefChar)
        End Sub

        ' 文字情報を取得する
        Private Sub GetCharFormat(ByVal scf As Int32, ByRef cf As CHARFORMAT2)
            ' cf is ByRef here and in the import, so the reply lands straight in the caller's
            ' variable, which for GetDefChar is DefChar.
            SendMessage(Me.RichTextHandle, EM_GETCHARFORMAT, scf, cf)
        End Sub

        ' 文字情報を設定する
        Private Sub SetCharFormat(ByRef cf As CHARFORMAT2)
            ' A wParam of SCF_DEFAULT targets the control's default format rather than the current
            ' selection.
            SendMessage(Me.RichTextHandle, EM_SETCHARFORMAT, SCF_DEFAULT, cf)
        End Sub

    End Class

End Namespace
