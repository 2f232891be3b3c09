' Edits the RGB colours of four categories (declaration, DTD, tag name and comment) held in the
' 4x3 array iro, with one row per category and one column each for red, green and blue. The caller
' passes its own array to a, which keeps a reference to it in org and copies its values into iro.
' Edits therefore stay private until OK or the update button copy iro back into the caller's array
' with dainyu. Text boxes, track bars and preview panels all write into iro and are redrawn from
' it by setiro, one row at a time. a must run before the form loads, because the Load handler
' paints every row from iro.
Namespace XMLeditor
Public Class FontColor

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    '**************************************************************
    '   int型の二次元配列に格納された色
    '                   iro[i][j] 
    '                   |  |__j=0  R値
    '                   |__i=0  宣言 
    '                   |__i=1  DTD
    '                   |__i=2  タグ名
    '                   |__i=3  コメント
    '**************************************************************
    Dim iro(3, 2), org(3, 2) As Integer

    '***************************************************************************
    '***************************************************************************

    Public Sub a(ByRef color(,) As Integer)
        ' Array assignment copies the reference, not the values, so org is the caller's own array
        ' and later writes into org through dainyu change what the caller sees.
        org = color
        ' iro gets its own copy of the values, so slider and text edits do not reach the caller
        ' until OK or update.
        dainyu(color, iro)
    End Sub

    '局面クラスでjagedの配列はコピーできないようなので自分でここで代入
    Private Sub dainyu(ByRef h1(,) As Integer, ByRef h2(,) As Integer)
        Dim i, j As Integer
        ' Bounds are fixed at 0..3 and 0..2 to match iro and org; an array with smaller bounds
        ' raises an index error here.
        For i = 0 To 3
            For j = 0 To 2
                h2(i, j) = h1(i, j)
            Next
        Next
    End Sub

    Private Sub setiro(ByVal i As Integer)
        ' Redraws row i of iro into its text boxes, track bars and preview panel; an i outside
        ' 0..3 matches no case and does nothing. Each handler below stores one component and then
        ' calls this for its row, so all three kinds of control stay in step.
        Select Case i
            Case 0
                '宣言
                xmlred.Text = CType(iro(0, 0), String)
                xmlgreen.Text = CType(iro(0, 1), String)
                xmlblue.Text = CType(iro(0, 2), String)
                xmltb1.Value = iro(0, 0)
                xmltb2.Value = iro(0, 1)
                xmltb3.Value = iro(0, 2)
                ' Color.FromArgb throws when a component lies outside 0..255, so every path that
                ' writes iro must keep values in that range; checkText enforces this for typed
                ' input.
                Panel1.BackColor = Color.FromArgb(iro(0, 0), iro(0, 1), iro(0, 2))
            Case 1
                'DTD
                dtdred.Text = CType(iro(1, 0), String)
                dtdgreen.Text = CType(iro(1, 1), String)
                dtdblue.Text = CType(iro(1, 2), String)
                dtdtb1.Value = iro(1, 0)
                dtdtb2.Value = iro(1, 1)
                dtdtb3.Value = iro(1, 2)
                Panel2.BackColor = Color.FromArgb(iro(1, 0), iro(1, 1), iro(1, 2))
            Case 2
                'タグ名
                tagred.Text = CType(iro(2, 0), String)
                taggreen.Text = CType(iro(2, 1), String)
                tagblue.Text = CType(iro(2, 2), String)
                tagtb1.Value = iro(2, 0)
                tagtb2.Value = iro(2, 1)
                tagtb3.Value = iro(2, 2)
                Panel3.BackColor = Color.FromArgb(iro(2, 0), iro(2, 1), iro(2, 2))
            Case 3
                'コメント
                comered.Text = CType(iro(3, 0), String)
                comegreen.Text = CType(iro(3, 1), String)
                comeblue.Text = CType(iro(3, 2), String)
                cometb1.Value = iro(3, 0)
                cometb2.Value = iro(3, 1)
                cometb3.Value = iro(3, 2)
                Panel4.BackColor = Color.FromArgb(iro(3, 0), iro(3, 1), iro(3, 2))
        End Select
    End Sub

    Private Sub FontColor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills all four rows from iro, which holds whatever a copied in, or zeros if a was never
        ' called.
        setiro(0)
        setiro(1)
        setiro(2)
        setiro(3)
    End Sub

    Private Sub defult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles defult.Click
        If MsgBox("色の設定を初期化しますか？" & vbCrLf & _
                  "（これでＯＫを押してもまだ反映されません）", _
                  MsgBoxStyle.YesNo, "色の初期化") = MsgBoxResult.Yes Then
            ' Only iro is reset; the caller's array in org keeps its old colours until OK or
            ' update, as the message box warns.
            iro(0, 0) = 0 : iro(0, 1) = 127 : iro(0, 2) = 0
            iro(1, 0) = 0 : iro(1, 1) = 0 : iro(1, 2) = 255
            iro(2, 0) = 127 : iro(2, 1) = 0 : iro(2, 2) = 0
            iro(3, 0) = 127 : iro(3, 1) = 127 : iro(3, 2) = 127
            setiro(0)
            setiro(1)
            setiro(2)
            setiro(3)
        End If
    End Sub

    Private Sub ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ok.Click
        ' Copies the edited values back into the caller's array before closing.
        dainyu(iro, org)
        Me.Close()
    End Sub

    Private Sub cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel.Click
        ' Closes without copying, so the caller keeps its colours as of the last update or OK;
        ' values already sent by update are not undone.
        Me.Close()
    End Sub

    Private Sub update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updata.Click
        ' Pushes the edits to the caller while leaving the form open.
        dainyu(iro, org)
    End Sub

    ''' <summary>
    ''' Returns True when the box holds a number from 0 to 255 inclusive; otherwise it warns,
    ''' selects the text and puts focus back in the box so the user must correct it. Fractions pass,
    ''' for example 12.5, and the caller's CInt then rounds it to 12 by banker's rounding.
    ''' </summary>
    Private Function checkText(ByRef tb As System.Windows.Forms.TextBox) As Boolean
        Dim num As String
        num = tb.Text
        If IsNumeric(num) Then
            ' IsNumeric comes first so the Double conversions cannot fail on text such as an empty
            ' box.
            If CType(num, Double) >= 0 Then
                If CType(num, Double) <= 255 Then
                    Return True
                End If
            End If
        End If
        MsgBox("0～255の数値を設定してください")
        tb.SelectAll()
        tb.Focus()
        Return False
    End Function

    Private Sub xmlred_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles xmlred.LostFocus
        ' On a valid entry the value is stored and setiro rewrites the box from iro, so input like
        ' 007 is shown again as 7; on an invalid entry iro is left unchanged and checkText keeps
        ' the focus here.
        If checkText(xmlred) Then iro(0, 0) = CInt(xmlred.Text) : setiro(0)
    End Sub

    Private Sub xmlgreen_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles xmlgreen.LostFocus
        If checkText(xmlgreen) Then iro(0, 1) = CInt(xmlgreen.Text) : setiro(0)
    End Sub

    Private Sub xmlblue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles xmlblue.LostFocus
        If checkText(xmlblue) Then iro(0, 2) = CInt(xmlblue.Text) : setiro(0)
    End Sub

    Private Sub dtdred_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtdred.LostFocus
        If checkText(dtdred) Then iro(1, 0) = CInt(dtdred.Text) : setiro(1)
    End Sub

    Private Sub dtdgreen_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtdgreen.LostFocus
        If checkText(dtdgreen) Then iro(1, 1) = CInt(dtdgreen.Text) : setiro(1)
    End Sub

    Private Sub dtdblue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtdblue.LostFocus
        If checkText(dtdblue) Then iro(1, 2) = CInt(dtdblue.Text) : setiro(1)
    End Sub

    Private Sub tagred_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tagred.LostFocus
        If checkText(tagred) Then iro(2, 0) = CInt(tagred.Text) : setiro(2)
    End Sub

    Private Sub taggreen_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles taggreen.LostFocus
        If checkText(taggreen) Then iro(2, 1) = CInt(taggreen.Text) : setiro(2)
    End Sub

    Private Sub tagblue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tagblue.LostFocus
        If checkText(tagblue) Then iro(2, 2) = CInt(tagblue.Text) : setiro(2)
    End Sub

    Private Sub comered_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comered.LostFocus
        If checkText(comered) Then iro(3, 0) = CInt(comered.Text) : setiro(3)
    End Sub

    Private Sub comegreen_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comegreen.LostFocus
        If checkText(comegreen) Then iro(3, 1) = CInt(comegreen.Text) : setiro(3)
    End Sub

    Private Sub comeblue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comeblue.LostFocus
        ' Last of the twelve text handlers: row 3, column 2, the blue value of the comment colour.
        If checkText(comeblue) Then iro(3, 2) = CInt(comeblue.Text) : setiro(3)
    End Sub

    Private Sub xmltb1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles xmltb1.Scroll
        ' The track bar value goes straight into iro without checkText; setiro then syncs the
        ' matching text box and preview panel.
        iro(0, 0) = xmltb1.Value : setiro(0)
    End Sub


    Private Sub xmltb2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles xmltb2.Scroll
        iro(0, 1) = xmltb2.Value : setiro(0)
    End Sub

    Private Sub xmltb3_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles xmltb3.Scroll
        iro(0, 2) = xmltb3.Value : setiro(0)
    End Sub

    Private Sub dtdtb1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtdtb1.Scroll
        iro(1, 0) = dtdtb1.Value : setiro(1)
    End Sub

    Private Sub dtdtb2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtdtb2.Scroll
        iro(1, 1) = dtdtb2.Value : setiro(1)
    End Sub

    Private Sub dtdtb3_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtdtb3.Scroll
        iro(1, 2) = dtdtb3.Value : setiro(1)
    End Sub

    Private Sub tagtb1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tagtb1.Scroll
        iro(2, 0) = tagtb1.Value : setiro(2)
    End Sub

    Private Sub tagtb2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tagtb2.Scroll
        iro(2, 1) = tagtb2.Value : setiro(2)
    End Sub

    Private Sub tagtb3_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles tagtb3.Scroll
        iro(2, 2) = tagtb3.Value : setiro(2)
    End Sub

    Private Sub cometb1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles cometb1.Scroll
        iro(3, 0) = cometb1.Value : setiro(3)
    End Sub

    Private Sub cometb2_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles cometb2.Scroll
        iro(3, 1) = cometb2.Value : setiro(3)
    End Sub

    Private Sub cometb3_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles cometb3.Scroll
        ' Same cell as comeblue, so this slider and that text box edit one shared value.
        iro(3, 2) = cometb3.Value : setiro(3)
    End Sub
End Class
End Namespace
