Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace XMLeditor
Public Class Form3
    Public FindStart As Integer
    Public FindSelectionLength As Integer
    Public BoxTextLength As Integer
    ''' <summary>
    ''' Button1 sets 0, Button2 1, Button3 2, Button4 3; the default of 3 makes closing without a
    ''' button read like Button4.
    ''' </summary>
    Public RepFlag As Integer = 3
    Public FindText As String
    Public RepText As String
    Public FindRichText As New RichTextBox
    Public fError As String = "検索する文字列を入力してください。"

    Public Sub New()
        MyBase.New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns the match index in FindRichText, or -1 for empty text, a negative start, an end not
    ''' past the start (-1 means to the end), or no match.
    ''' </summary>
    Public Function FindMyText(ByVal searchText As String, ByVal searchStart As Integer, ByVal searchEnd As Integer) As Integer
        Dim retVal As Integer = -1

        ' Ensure that a search string and a valid starting point are specified.
        If searchText.Length > 0 And searchStart >= 0 Then
            ' Ensure that a valid ending value is provided.
            If searchEnd > searchStart Or searchEnd = -1 Then
                ' Obtain the location of the search string in FindRichText.
                Dim indexToText As Integer
                If CheckBox1.Checked Then
                    indexToText = FindRichText.Find(searchText, searchStart, searchEnd, RichTextBoxFinds.MatchCase)
                Else
                    indexToText = FindRichText.Find(searchText, searchStart, searchEnd, RichTextBoxFinds.None)
                End If
                ' Determine whether the text was found in FindRichText.
                If indexToText >= 0 Then
                    ' Return the location of the search string.
                    retVal = indexToText
                End If
            End If

        End If
        Return retVal

    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        RepFlag = 0
        ' Both boxes must be filled; on failure RepFlag goes back to 3 (cancel), so closing the
        ' form afterwards replaces nothing, and the form stays open.
        If TextBox1.Text = "" OrElse TextBox2.Text = "" Then
            MsgBox(fError)
            RepFlag = 3
            Exit Sub
        End If
        FindStart = 0
        FindSelectionLength = 0
        FindStrings()
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        RepFlag = 1
        If TextBox1.Text = "" OrElse TextBox2.Text = "" Then
            MsgBox(fError)
            RepFlag = 3
            Exit Sub
        End If
        FindStrings()
        Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        RepFlag = 2
        If TextBox1.Text = "" OrElse TextBox2.Text = "" Then
            MsgBox(fError)
            RepFlag = 3
            Exit Sub
        End If
        FindStart = 0
        FindSelectionLength = 0
        FindStrings()
        Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        RepFlag = 3
        Close()
    End Sub

    Public Sub FindStrings()
        ' Replace-all skips the search, leaving FindStart at the 0 Button3 set.
        If RepFlag <> 2 Then
            ' Becomes the match index, or -1 when nothing matches.
            FindStart = FindMyText(TextBox1.Text, FindStart, FindRichText.TextLength)
        End If
        If TextBox1.Text <> "" And TextBox2.Text <> "" Then
            FindText = TextBox1.Text
            RepText = TextBox2.Text
        End If
        ' Length of the search text, the span a match covers.
        BoxTextLength = TextBox1.TextLength
        Close()
    End Sub

    Private Sub Form3_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub
End Class
End Namespace
