Namespace XMLeditor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Erorr
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Errlist As System.Windows.Forms.ListBox

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Errlist = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'Errlist
        '
        Me.Errlist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Errlist.HorizontalScrollbar = True
        Me.Errlist.IntegralHeight = False
        Me.Errlist.ItemHeight = 12
        Me.Errlist.Location = New System.Drawing.Point(0, 0)
        Me.Errlist.Name = "Errlist"
        Me.Errlist.ScrollAlwaysVisible = True
        Me.Errlist.Size = New System.Drawing.Size(452, 102)
        Me.Errlist.TabIndex = 0
        '
        'Erorr
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(452, 102)
        Me.Controls.Add(Me.Errlist)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Erorr"
        Me.ShowInTaskbar = False
        Me.Text = "検証"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
