' The rules the jobs rest on: FontColor's checks and copy-back, Form3's search and buttons.
Public Class RuleTests
    <Fact> Sub FontColorRefusesAnythingBut0To255()
        Dim colors(3, 2) As Integer
        colors(0, 0) = 10
        Using f As New FontColor
            f.a(colors)
            f.Show()
            Dim box As TextBox = Ctl(Of TextBox)(f, "xmlred"), bar As TrackBar = Ctl(Of TrackBar)(f, "xmltb1")
            ' The user types into the box and moves on to the next one.
            For Each v As String In {"256", "-1", "abc", "", "0", "255"}
                ' Moving focus to xmlgreen triggers the check. Refused text opens a message, which
                ' Answer detects, and leaves the trackbar at 10.
                box.Focus()
                box.Text = v
                ' Only "0" and "255" pass, while "256", "-1", "abc" and the empty string are all
                ' refused. The last accepted value, 255, is what OK writes back.
                Dim inRange As Boolean = v = "0" OrElse v = "255"
                Assert.NotEqual(inRange, Answer(Sub() Ctl(Of TextBox)(f, "xmlgreen").Focus()))
                Assert.Equal(If(inRange, CInt(v), 10), bar.Value)
            Next
            Ctl(Of Button)(f, "ok").PerformClick()
        End Using
        Assert.Equal(255, colors(0, 0))
    End Sub

    <Fact> Sub FontColorApplyWritesBackButCancelDoesNot()
        Dim colors(3, 2) As Integer
        Using f As New FontColor
            f.a(colors)
            f.Show()
            Dim box As TextBox = Ctl(Of TextBox)(f, "tagblue")
            box.Text = "10"
            Raise(box, "OnLostFocus")
            ' LostFocus changes only the dialog. updata copies to the array (10), and the later 20
            ' is dropped by cancel.
            Assert.Equal(0, colors(2, 2))
            Ctl(Of Button)(f, "updata").PerformClick()
            Assert.Equal(10, colors(2, 2))
            box.Text = "20"
            Raise(box, "OnLostFocus")
            Ctl(Of Button)(f, "cancel").PerformClick()
            Assert.False(f.Visible)
        End Using
        Assert.Equal(10, colors(2, 2))
    End Sub

    <Fact> Sub FindMyTextChecksItsArgumentsAndMatchCase()
        Using f As New Form3
            f.FindRichText.Text = "abc ABC abc"
            ' An empty text, a negative start, or an equal start and end give -1, and an end of -1
            ' means the end of the text. Without match case, "abc" from 1 finds "ABC" at 4, and
            ' with match case it finds 8.
            Assert.Equal(-1, f.FindMyText("", 0, -1))
            Assert.Equal(-1, f.FindMyText("abc", -1, -1))
            Assert.Equal(-1, f.FindMyText("abc", 3, 3))
            Assert.Equal(-1, f.FindMyText("xyz", 0, -1))
            Assert.Equal(4, f.FindMyText("abc", 1, -1))
            Assert.Equal(4, f.FindMyText("abc", 1, 11))
            Ctl(Of CheckBox)(f, "CheckBox1").Checked = True
            Assert.Equal(8, f.FindMyText("abc", 1, -1))
            Assert.Equal(4, f.FindMyText("ABC", 0, -1))
        End Using
    End Sub

    ' Button1 replaces from the top, Button2 the next from FindStart, Button3 all (no search), Button4 cancels.
    <Theory>
    <InlineData("Button1", 0, 3, "abc")>
    <InlineData("Button2", 1, 7, "abc")>
    <InlineData("Button3", 2, 0, "abc")>
    <InlineData("Button4", 3, 5, Nothing)>
    Sub EachForm3ButtonSetsRepFlag(ByVal button As String, ByVal flag As Integer, ByVal start As Integer, ByVal found As String)
        Dim f As New Form3
        f.FindRichText.Text = "xx abc abc"
        ' In "xx abc abc" from 5: Button1 searches from the top and finds 3, Button2 finds 7,
        ' Button3 sets FindStart to 0 without searching, and Button4 keeps 5 and leaves FindText
        ' Nothing.
        f.RepFlag = -1 : f.FindStart = 5
        f.Show()
        Ctl(Of TextBox)(f, "TextBox1").Text = "abc"
        Ctl(Of TextBox)(f, "TextBox2").Text = "x"
        Ctl(Of Button)(f, button).PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal({flag, start}, {f.RepFlag, f.FindStart})
        Assert.Equal(found, f.FindText)
    End Sub

    ' After the refusal the user closes the window with its close box: that reads as cancel (3).
    <Theory>
    <InlineData("Button1", "", "x")>
    <InlineData("Button2", "abc", "")>
    <InlineData("Button3", "", "")>
    Sub Form3RefusesAnEmptyField(ByVal button As String, ByVal find As String, ByVal rep As String)
        Using f As New Form3
            f.Show()
            Ctl(Of TextBox)(f, "TextBox1").Text = find
            Ctl(Of TextBox)(f, "TextBox2").Text = rep
            Assert.True(Answer(Sub() Ctl(Of Button)(f, button).PerformClick()))
            Assert.False(f.IsDisposed)
            f.Close()
            Assert.Equal(3, f.RepFlag)
            ' In VB, Nothing <> "" is False, so Program treats this Nothing FindText like an empty
            ' one and changes no text.
            Assert.Null(f.FindText)
        End Using
    End Sub
End Class
