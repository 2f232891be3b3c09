' Example caller of the VB dialogs library: an editor window with an ExRichTextBox and a VScrollBar
' kept in step by SCINFO, CFORMAT2 and PARA2 on it, and buttons that open FontColor, Form3 and Erorr.
Module Program
    ''' <summary>
    ''' WithEvents lets the Handles clauses below wire Box's TextChanged and VScroll events and
    ''' Bar's Scroll event to the three handlers that keep the bar and the text in step.
    ''' </summary>
    WithEvents Box As New ExRichTextBox
    WithEvents Bar As New VScrollBar
    Dim Info As New Label
    Dim Sc As New SCINFO
    Dim Cf As New CFORMAT2
    Dim Para As New PARA2
    ''' <summary>
    ''' Colors is indexed (row, channel): rows 0 to 3 are declaration, DTD, tag and comment, and
    ''' columns 0 to 2 are red, green and blue. FontColor writes its edits back into this same
    ''' array.
    ''' </summary>
    Dim Colors(3, 2) As Integer
    ''' <summary>
    ''' Errs is built once and reused, because Erorr hides on close instead of disposing, so each
    ''' check adds to the same list.
    ''' </summary>
    Dim Errs As New Erorr

    Sub Main()
        Dim win As New Form, tools As New FlowLayoutPanel
        win.Text = "VB dialogs example" : win.Size = New Size(640, 420)
        Box.Dock = DockStyle.Fill : Bar.Dock = DockStyle.Right : Info.Dock = DockStyle.Bottom
        tools.Dock = DockStyle.Top : tools.Height = 32
        win.Controls.AddRange(New Control() {Box, Bar, Info, tools})
        AddButton(tools, "Colours...", AddressOf ShowColors)
        AddButton(tools, "Replace...", AddressOf ShowReplace)
        AddButton(tools, "Check XML", AddressOf ShowErrors)
        AddButton(tools, "Paragraph", AddressOf FormatParagraph)
        AddButton(tools, "Default format", AddressOf RestoreFormat)
        ' The starting triples are declaration (0,127,0), DTD (0,0,255), tag (127,0,0) and comment
        ' (127,127,127). Every other entry stays 0.
        Colors(0, 1) = 127 : Colors(1, 2) = 255 : Colors(2, 0) = 127 ' declaration, DTD and tag colours
        Colors(3, 0) = 127 : Colors(3, 1) = 127 : Colors(3, 2) = 127 ' comment colour
        ' The handles must be set before the Box.Text assignment below, because that assignment
        ' raises TextChanged, which calls Sc.SetScrollMax.
        Sc.hRichText = Box.Handle : Sc.hScrollBar = Bar.Handle
        ' RestoreFormat calls SetDefChar with no handle, so GetDefChar has to run here first with
        ' Box's handle.
        Cf.GetDefChar(Box.Handle)
        Para.SetRichTextHandle(Box.Handle)
        ' The four vbLf-separated lines raise TextChanged, so the scroll maximum and the Info bar
        ' are filled before the window opens.
        Box.Text = "<?xml version=""1.0""?>" & vbLf & "<root>" & vbLf & "  <item>text</item>" & vbLf & "</root>"
        Application.Run(win)
    End Sub

    Sub AddButton(ByVal panel As Control, ByVal text As String, ByVal click As EventHandler)
        Dim b As New Button
        b.Text = text : b.AutoSize = True
        AddHandler b.Click, click
        panel.Controls.Add(b)
    End Sub

    Sub Box_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Box.TextChanged
        ' An edit can change the line count, so the bar's maximum is recomputed. The tests show it
        ' as LineCount + 8.
        Sc.SetScrollMax(Box, Bar) : ShowInfo()
    End Sub

    Sub Box_VScroll(ByVal sender As Object, ByVal e As EventArgs) Handles Box.VScroll
        ' When the box scrolls by itself, the bar follows, and its Value ends equal to
        ' VisibleFirstLine.
        Sc.SetScrollPos(Box, Bar) : ShowInfo()
    End Sub

    Sub Bar_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles Bar.Scroll
        ' This is the reverse direction: moving the bar scrolls the box.
        Sc.SetScroll(Box, Bar) : ShowInfo()
    End Sub

    Sub ShowInfo()
        Info.Text = String.Format("LineHeight {0}  LineCount {1}  VisibleLineCount {2}  VisibleFirstLine {3}  scroll {4}/{5}", _
            Box.LineHeight, Box.LineCount, Box.VisibleLineCount, Box.VisibleFirstLine, Bar.Value, Bar.Maximum)
    End Sub

    Sub ShowColors(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As New FontColor
        ' ShowDialog blocks, so the loop below prints Colors after OK or Apply has written into
        ' it. A Cancel after an Apply keeps the applied values.
        f.a(Colors)
        f.ShowDialog()
        Info.Text = "Colours (declaration, DTD, tag, comment):"
        For i As Integer = 0 To 3
            Info.Text &= String.Format("  {0},{1},{2}", Colors(i, 0), Colors(i, 1), Colors(i, 2))
        Next
    End Sub

    Sub ShowReplace(ByVal sender As Object, ByVal e As EventArgs)
        Dim f As New Form3
        f.FindRichText = Box
        ' The search starts just past the current selection. For example, a selection at 10 with
        ' length 3 gives FindStart 13.
        f.FindStart = Box.SelectionStart + Box.SelectionLength
        f.ShowDialog()
        ' FindText stays empty unless a replace button accepted both fields.
        If f.RepFlag = 2 AndAlso f.FindText <> "" Then
            ' String.Replace is case-sensitive, so RepFlag 2 replaces exact matches only, whatever
            ' the match-case box says.
            Box.Text = Box.Text.Replace(f.FindText, f.RepText)
        ElseIf f.RepFlag < 2 AndAlso f.FindText <> "" AndAlso f.FindStart >= 0 Then
            ' For flags 0 and 1 the dialog has already found the match. In "an apple and an Apple"
            ' with match case from 4, FindStart is 16 and BoxTextLength is 5, so characters 16 to
            ' 20 are replaced. Cancel (3) and a not-found -1 skip this step.
            Box.Select(f.FindStart, f.BoxTextLength)
            Box.SelectedText = f.RepText
        End If
        Info.Text = String.Format("RepFlag {0}  FindStart {1}  FindText '{2}'  RepText '{3}'", f.RepFlag, f.FindStart, f.FindText, f.RepText)
    End Sub

    Sub ShowErrors(ByVal sender As Object, ByVal e As EventArgs)
        Dim list As ListBox = CType(Errs.Controls("Errlist"), ListBox)
        Try
            Dim doc As New System.Xml.XmlDocument
            ' LoadXml throws XmlException for text that is not well-formed, and its message is
            ' listed with the time. Entries pile up across checks.
            doc.LoadXml(Box.Text)
            list.Items.Add(Now.ToLongTimeString() & "  well-formed")
        Catch ex As System.Xml.XmlException
            list.Items.Add(Now.ToLongTimeString() & "  " & ex.Message)
        End Try
        ' Show is not modal, so the error list can stay open beside the editor.
        Errs.Show()
    End Sub

    Sub FormatParagraph(ByVal sender As Object, ByVal e As EventArgs)
        ' These setters act through the handle Para received in Main.
        Para.SetBorder(2, 1)
        Para.SetStartIndent(720)
        Para.SetSpaceBeforeAfter(120, 120)
        Para.SetLineSpacing(1, 1.5)
        Para.SetNumbering(2, 1, &H200, 360)
        Info.Text = "Paragraph format sent to the selection"
    End Sub

    Sub RestoreFormat(ByVal sender As Object, ByVal e As EventArgs)
        Cf.SetDefChar()
        Info.Text = "Default character format restored"
    End Sub
End Module
