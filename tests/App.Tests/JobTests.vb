' One test per job of the VB dialogs library (shared/JOBS.md section 4).
Public Class JobTests
    ''' <summary>
    ''' Edits from the boxes and the trackbar are checked: cometb3 scrolled to 99 shows 99 in
    ''' comeblue, defult restores the Program-style defaults after its confirmation is answered Yes,
    ''' and OK copies the values back and hides the form.
    ''' </summary>
    <Fact> Sub FontColorEditsAndWritesBackOnOk()
        Dim colors(3, 2) As Integer
        colors(2, 0) = 127
        Using f As New FontColor
            f.a(colors)
            f.Show()
            Assert.Equal("127", Ctl(Of TextBox)(f, "tagred").Text)
            Ctl(Of TextBox)(f, "xmlred").Text = "200"
            Raise(Ctl(Of TextBox)(f, "xmlred"), "OnLostFocus")
            Dim tb As TrackBar = Ctl(Of TrackBar)(f, "cometb3")
            tb.Value = 99
            Raise(tb, "OnScroll")
            Assert.Equal("99", Ctl(Of TextBox)(f, "comeblue").Text)
            Answer(Sub() Ctl(Of Button)(f, "defult").PerformClick())
            Assert.Equal("127", Ctl(Of TextBox)(f, "comeblue").Text)
            Ctl(Of TextBox)(f, "dtdgreen").Text = "5"
            Raise(Ctl(Of TextBox)(f, "dtdgreen"), "OnLostFocus")
            Ctl(Of Button)(f, "ok").PerformClick()
            Assert.False(f.Visible)
        End Using
        ' Cast flattens row by row. xmlred's 200 was undone by defult back to 0, while dtdgreen's
        ' 5, set after the reset, lands at (1,1).
        Assert.Equal({0, 127, 0, 0, 5, 255, 127, 0, 0, 127, 127, 127}, colors.Cast(Of Integer)().ToArray())
    End Sub

    <Fact> Sub Form3ReplaceNextFindsAndReportsTheReplacement()
        ' There is no Using here, because the button disposes the form. FindRichText is usable
        ' without being assigned.
        Dim f As New Form3
        f.FindRichText.Text = "an apple and an Apple"
        f.FindStart = 4
        f.Show()
        Ctl(Of TextBox)(f, "TextBox1").Text = "Apple"
        Ctl(Of TextBox)(f, "TextBox2").Text = "pear"
        Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
        Ctl(Of Button)(f, "Button2").PerformClick()
        Assert.True(f.IsDisposed)
        ' With match case on, "apple" at 3 is skipped and "Apple" is found at 16 with length 5.
        ' RepFlag 1 marks Button2.
        Assert.Equal({1, 16, 5}, {f.RepFlag, f.FindStart, f.BoxTextLength})
        Assert.Equal({"Apple", "pear"}, {f.FindText, f.RepText})
    End Sub

    <Fact> Sub ErorrHidesOnCloseAndShowsAgainWithItsItems()
        Using f As New Erorr
            f.Show()
            Ctl(Of ListBox)(f, "Errlist").Items.Add("line 3: tag not closed")
            f.Close()
            Assert.False(f.IsDisposed)
            Assert.False(f.Visible)
            f.Show()
            Assert.True(f.Visible)
            Assert.Equal("line 3: tag not closed", Ctl(Of ListBox)(f, "Errlist").Items(0))
        End Using
    End Sub

    <Fact> Sub ExRichTextBoxMeasuresLinesAndPassesKeysThrough()
        Using host As New Form, box As New ExRichTextBox
            host.Controls.Add(box)
            host.Show()
            box.Text = "a" & vbLf & "b" & vbLf & "c"
            Assert.True(box.LineHeight > 0)
            ' CInt rounds half to even, so for example a height of 100 with a line height of 8
            ' gives 12.
            Assert.Equal(CInt(box.Height / box.LineHeight), box.VisibleLineCount)
            Assert.True(box.LineCount >= 0 AndAlso box.VisibleFirstLine >= 0)
            Dim scrolled As Boolean
            AddHandler box.VScroll, Sub() scrolled = True
            For Each msg As Integer In {&H100, &H115}
                Dim m As Message = Message.Create(box.Handle, msg, CType(Keys.A, IntPtr), IntPtr.Zero)
                ' WndProc is protected, so it is called through reflection. VScroll must be raised
                ' by at least one of the two messages.
                GetType(ExRichTextBox).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, New Object() {m})
            Next
            Assert.True(scrolled)
        End Using
    End Sub

    <Fact> Sub SCINFOKeepsTheScrollBarInStep()
        Using host As New Form, box As New ExRichTextBox, bar As New VScrollBar
            host.Controls.AddRange(New Control() {box, bar})
            host.Show()
            box.Text = String.Join(vbLf, Enumerable.Range(1, 50))
            Dim sc As New SCINFO
            sc.hRichText = box.Handle : sc.hScrollBar = bar.Handle
            sc.SetScrollMax(box, bar)
            ' With 50 lines, the maximum is the line count plus 8.
            Assert.Equal(box.LineCount + 8, bar.Maximum)
            bar.Value = 3
            ' SetScroll moves the box to bar value 3. SetScrollPos then reads the position back,
            ' so the equality shows both directions agree.
            sc.SetScroll(box, bar)
            sc.SetScrollPos(box, bar)
            Assert.Equal(box.VisibleFirstLine, bar.Value)
        End Using
    End Sub

    <Fact> Sub CFORMAT2SavesAndRestoresTheDefaultFormat()
        Using box As New ExRichTextBox
            Dim cf As New CFORMAT2
            ' There are no asserts here: the test passes if GetDefChar and SetDefChar run without
            ' throwing around a font change. Box.Handle creates the window even without a host
            ' form.
            cf.GetDefChar(box.Handle)
            box.SelectAll()
            box.SelectionFont = New Font(box.Font, FontStyle.Bold)
            cf.SetDefChar()
        End Using
    End Sub

    <Fact> Sub PARA2SetsTheParagraphFormat()
        Using box As New ExRichTextBox
            Dim p As New PARA2
            ' As with CFORMAT2, only the absence of an exception is checked for each setter.
            p.SetRichTextHandle(box.Handle)
            p.SetBorder(2, 1)
            p.SetStartIndent(720)
            p.SetSpaceBeforeAfter(120, 60)
            p.SetLineSpacing(1, 1.5)
            p.SetNumbering(2, 1, &H200, 360)
        End Using
    End Sub
End Class
