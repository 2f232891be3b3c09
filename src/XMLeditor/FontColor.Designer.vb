Namespace XMLeditor
Partial Class FontColor
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents xmlblue As System.Windows.Forms.TextBox
    Friend WithEvents xmlgreen As System.Windows.Forms.TextBox
    Friend WithEvents xmlred As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtdblue As System.Windows.Forms.TextBox
    Friend WithEvents dtdgreen As System.Windows.Forms.TextBox
    Friend WithEvents dtdred As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents tagblue As System.Windows.Forms.TextBox
    Friend WithEvents taggreen As System.Windows.Forms.TextBox
    Friend WithEvents tagred As System.Windows.Forms.TextBox
    Friend WithEvents comeblue As System.Windows.Forms.TextBox
    Friend WithEvents comegreen As System.Windows.Forms.TextBox
    Friend WithEvents comered As System.Windows.Forms.TextBox
    Friend WithEvents xmltb3 As System.Windows.Forms.TrackBar
    Friend WithEvents xmltb2 As System.Windows.Forms.TrackBar
    Friend WithEvents xmltb1 As System.Windows.Forms.TrackBar
    Friend WithEvents dtdtb3 As System.Windows.Forms.TrackBar
    Friend WithEvents dtdtb2 As System.Windows.Forms.TrackBar
    Friend WithEvents dtdtb1 As System.Windows.Forms.TrackBar
    Friend WithEvents tagtb3 As System.Windows.Forms.TrackBar
    Friend WithEvents tagtb2 As System.Windows.Forms.TrackBar
    Friend WithEvents tagtb1 As System.Windows.Forms.TrackBar
    Friend WithEvents cometb3 As System.Windows.Forms.TrackBar
    Friend WithEvents cometb2 As System.Windows.Forms.TrackBar
    Friend WithEvents cometb1 As System.Windows.Forms.TrackBar
    Friend WithEvents cancel As System.Windows.Forms.Button
    Friend WithEvents ok As System.Windows.Forms.Button
    Friend WithEvents updata As System.Windows.Forms.Button
    Friend WithEvents defult As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.xmlblue = New System.Windows.Forms.TextBox
        Me.xmlgreen = New System.Windows.Forms.TextBox
        Me.xmlred = New System.Windows.Forms.TextBox
        Me.xmltb3 = New System.Windows.Forms.TrackBar
        Me.xmltb2 = New System.Windows.Forms.TrackBar
        Me.xmltb1 = New System.Windows.Forms.TrackBar
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.dtdtb3 = New System.Windows.Forms.TrackBar
        Me.dtdtb2 = New System.Windows.Forms.TrackBar
        Me.dtdtb1 = New System.Windows.Forms.TrackBar
        Me.dtdblue = New System.Windows.Forms.TextBox
        Me.dtdgreen = New System.Windows.Forms.TextBox
        Me.dtdred = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.tagblue = New System.Windows.Forms.TextBox
        Me.taggreen = New System.Windows.Forms.TextBox
        Me.tagred = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.tagtb3 = New System.Windows.Forms.TrackBar
        Me.tagtb2 = New System.Windows.Forms.TrackBar
        Me.tagtb1 = New System.Windows.Forms.TrackBar
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cometb3 = New System.Windows.Forms.TrackBar
        Me.cometb2 = New System.Windows.Forms.TrackBar
        Me.cometb1 = New System.Windows.Forms.TrackBar
        Me.comeblue = New System.Windows.Forms.TextBox
        Me.comegreen = New System.Windows.Forms.TextBox
        Me.comered = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cancel = New System.Windows.Forms.Button
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.updata = New System.Windows.Forms.Button
        Me.ok = New System.Windows.Forms.Button
        Me.defult = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.xmltb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.xmltb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.xmltb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dtdtb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtdtb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtdtb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.tagtb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tagtb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tagtb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.cometb3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cometb2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cometb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(302, 160)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.xmlblue)
        Me.TabPage1.Controls.Add(Me.xmlgreen)
        Me.TabPage1.Controls.Add(Me.xmlred)
        Me.TabPage1.Controls.Add(Me.xmltb3)
        Me.TabPage1.Controls.Add(Me.xmltb2)
        Me.TabPage1.Controls.Add(Me.xmltb1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(294, 135)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "XML宣言"
        '
        'xmlblue
        '
        Me.xmlblue.Location = New System.Drawing.Point(80, 104)
        Me.xmlblue.MaxLength = 3
        Me.xmlblue.Name = "xmlblue"
        Me.xmlblue.Size = New System.Drawing.Size(32, 19)
        Me.xmlblue.TabIndex = 11
        Me.xmlblue.Text = ""
        Me.xmlblue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'xmlgreen
        '
        Me.xmlgreen.Location = New System.Drawing.Point(80, 64)
        Me.xmlgreen.MaxLength = 3
        Me.xmlgreen.Name = "xmlgreen"
        Me.xmlgreen.Size = New System.Drawing.Size(32, 19)
        Me.xmlgreen.TabIndex = 10
        Me.xmlgreen.Text = ""
        Me.xmlgreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'xmlred
        '
        Me.xmlred.Location = New System.Drawing.Point(80, 24)
        Me.xmlred.MaxLength = 3
        Me.xmlred.Name = "xmlred"
        Me.xmlred.Size = New System.Drawing.Size(32, 19)
        Me.xmlred.TabIndex = 9
        Me.xmlred.Text = ""
        Me.xmlred.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'xmltb3
        '
        Me.xmltb3.Location = New System.Drawing.Point(120, 88)
        Me.xmltb3.Maximum = 255
        Me.xmltb3.Name = "xmltb3"
        Me.xmltb3.Size = New System.Drawing.Size(168, 45)
        Me.xmltb3.TabIndex = 7
        Me.xmltb3.TickFrequency = 10
        '
        'xmltb2
        '
        Me.xmltb2.Location = New System.Drawing.Point(120, 48)
        Me.xmltb2.Maximum = 255
        Me.xmltb2.Name = "xmltb2"
        Me.xmltb2.Size = New System.Drawing.Size(168, 45)
        Me.xmltb2.TabIndex = 6
        Me.xmltb2.TickFrequency = 10
        '
        'xmltb1
        '
        Me.xmltb1.Location = New System.Drawing.Point(120, 8)
        Me.xmltb1.Maximum = 255
        Me.xmltb1.Name = "xmltb1"
        Me.xmltb1.Size = New System.Drawing.Size(168, 45)
        Me.xmltb1.TabIndex = 5
        Me.xmltb1.TickFrequency = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(80, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Blue"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(80, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(36, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Green"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(80, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Red"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Location = New System.Drawing.Point(16, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(48, 48)
        Me.Panel1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.dtdtb3)
        Me.TabPage2.Controls.Add(Me.dtdtb2)
        Me.TabPage2.Controls.Add(Me.dtdtb1)
        Me.TabPage2.Controls.Add(Me.dtdblue)
        Me.TabPage2.Controls.Add(Me.dtdgreen)
        Me.TabPage2.Controls.Add(Me.dtdred)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(294, 135)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "DTD"
        '
        'dtdtb3
        '
        Me.dtdtb3.Location = New System.Drawing.Point(120, 88)
        Me.dtdtb3.Maximum = 255
        Me.dtdtb3.Name = "dtdtb3"
        Me.dtdtb3.Size = New System.Drawing.Size(168, 45)
        Me.dtdtb3.TabIndex = 17
        Me.dtdtb3.TickFrequency = 10
        '
        'dtdtb2
        '
        Me.dtdtb2.Location = New System.Drawing.Point(120, 48)
        Me.dtdtb2.Maximum = 255
        Me.dtdtb2.Name = "dtdtb2"
        Me.dtdtb2.Size = New System.Drawing.Size(168, 45)
        Me.dtdtb2.TabIndex = 16
        Me.dtdtb2.TickFrequency = 10
        '
        'dtdtb1
        '
        Me.dtdtb1.Location = New System.Drawing.Point(120, 8)
        Me.dtdtb1.Maximum = 255
        Me.dtdtb1.Name = "dtdtb1"
        Me.dtdtb1.Size = New System.Drawing.Size(168, 45)
        Me.dtdtb1.TabIndex = 15
        Me.dtdtb1.TickFrequency = 10
        '
        'dtdblue
        '
        Me.dtdblue.Location = New System.Drawing.Point(80, 104)
        Me.dtdblue.MaxLength = 3
        Me.dtdblue.Name = "dtdblue"
        Me.dtdblue.Size = New System.Drawing.Size(32, 19)
        Me.dtdblue.TabIndex = 14
        Me.dtdblue.Text = ""
        Me.dtdblue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dtdgreen
        '
        Me.dtdgreen.Location = New System.Drawing.Point(80, 64)
        Me.dtdgreen.MaxLength = 3
        Me.dtdgreen.Name = "dtdgreen"
        Me.dtdgreen.Size = New System.Drawing.Size(32, 19)
        Me.dtdgreen.TabIndex = 13
        Me.dtdgreen.Text = ""
        Me.dtdgreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dtdred
        '
        Me.dtdred.Location = New System.Drawing.Point(80, 24)
        Me.dtdred.MaxLength = 3
        Me.dtdred.Name = "dtdred"
        Me.dtdred.Size = New System.Drawing.Size(32, 19)
        Me.dtdred.TabIndex = 12
        Me.dtdred.Text = ""
        Me.dtdred.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(80, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Blue"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(80, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 15)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Green"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(80, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 15)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Red"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Location = New System.Drawing.Point(16, 48)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(48, 48)
        Me.Panel2.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Controls.Add(Me.tagblue)
        Me.TabPage3.Controls.Add(Me.taggreen)
        Me.TabPage3.Controls.Add(Me.tagred)
        Me.TabPage3.Controls.Add(Me.Label7)
        Me.TabPage3.Controls.Add(Me.Label8)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.tagtb3)
        Me.TabPage3.Controls.Add(Me.tagtb2)
        Me.TabPage3.Controls.Add(Me.tagtb1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(292, 135)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "タグ名"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Location = New System.Drawing.Point(16, 48)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(48, 48)
        Me.Panel3.TabIndex = 18
        '
        'tagblue
        '
        Me.tagblue.Location = New System.Drawing.Point(80, 104)
        Me.tagblue.MaxLength = 3
        Me.tagblue.Name = "tagblue"
        Me.tagblue.Size = New System.Drawing.Size(32, 19)
        Me.tagblue.TabIndex = 17
        Me.tagblue.Text = ""
        Me.tagblue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'taggreen
        '
        Me.taggreen.Location = New System.Drawing.Point(80, 64)
        Me.taggreen.MaxLength = 3
        Me.taggreen.Name = "taggreen"
        Me.taggreen.Size = New System.Drawing.Size(32, 19)
        Me.taggreen.TabIndex = 16
        Me.taggreen.Text = ""
        Me.taggreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tagred
        '
        Me.tagred.Location = New System.Drawing.Point(80, 24)
        Me.tagred.MaxLength = 3
        Me.tagred.Name = "tagred"
        Me.tagred.Size = New System.Drawing.Size(32, 19)
        Me.tagred.TabIndex = 15
        Me.tagred.Text = ""
        Me.tagred.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(80, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 15)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Blue"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(80, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 15)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Green"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(80, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(25, 15)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Red"
        '
        'tagtb3
        '
        Me.tagtb3.Location = New System.Drawing.Point(120, 88)
        Me.tagtb3.Maximum = 255
        Me.tagtb3.Name = "tagtb3"
        Me.tagtb3.Size = New System.Drawing.Size(168, 45)
        Me.tagtb3.TabIndex = 10
        Me.tagtb3.TickFrequency = 10
        '
        'tagtb2
        '
        Me.tagtb2.Location = New System.Drawing.Point(120, 48)
        Me.tagtb2.Maximum = 255
        Me.tagtb2.Name = "tagtb2"
        Me.tagtb2.Size = New System.Drawing.Size(168, 45)
        Me.tagtb2.TabIndex = 9
        Me.tagtb2.TickFrequency = 10
        '
        'tagtb1
        '
        Me.tagtb1.Location = New System.Drawing.Point(120, 8)
        Me.tagtb1.Maximum = 255
        Me.tagtb1.Name = "tagtb1"
        Me.tagtb1.Size = New System.Drawing.Size(168, 45)
        Me.tagtb1.TabIndex = 8
        Me.tagtb1.TickFrequency = 10
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Controls.Add(Me.cometb3)
        Me.TabPage4.Controls.Add(Me.cometb2)
        Me.TabPage4.Controls.Add(Me.cometb1)
        Me.TabPage4.Controls.Add(Me.comeblue)
        Me.TabPage4.Controls.Add(Me.comegreen)
        Me.TabPage4.Controls.Add(Me.comered)
        Me.TabPage4.Controls.Add(Me.Label10)
        Me.TabPage4.Controls.Add(Me.Label11)
        Me.TabPage4.Controls.Add(Me.Label12)
        Me.TabPage4.Location = New System.Drawing.Point(4, 21)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(292, 135)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "コメント"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Location = New System.Drawing.Point(16, 48)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(48, 48)
        Me.Panel4.TabIndex = 21
        '
        'cometb3
        '
        Me.cometb3.Location = New System.Drawing.Point(120, 88)
        Me.cometb3.Maximum = 255
        Me.cometb3.Name = "cometb3"
        Me.cometb3.Size = New System.Drawing.Size(168, 45)
        Me.cometb3.TabIndex = 20
        Me.cometb3.TickFrequency = 10
        '
        'cometb2
        '
        Me.cometb2.Location = New System.Drawing.Point(120, 48)
        Me.cometb2.Maximum = 255
        Me.cometb2.Name = "cometb2"
        Me.cometb2.Size = New System.Drawing.Size(168, 45)
        Me.cometb2.TabIndex = 19
        Me.cometb2.TickFrequency = 10
        '
        'cometb1
        '
        Me.cometb1.Location = New System.Drawing.Point(120, 8)
        Me.cometb1.Maximum = 255
        Me.cometb1.Name = "cometb1"
        Me.cometb1.Size = New System.Drawing.Size(168, 45)
        Me.cometb1.TabIndex = 18
        Me.cometb1.TickFrequency = 10
        '
        'comeblue
        '
        Me.comeblue.Location = New System.Drawing.Point(80, 104)
        Me.comeblue.MaxLength = 3
        Me.comeblue.Name = "comeblue"
        Me.comeblue.Size = New System.Drawing.Size(32, 19)
        Me.comeblue.TabIndex = 17
        Me.comeblue.Text = ""
        Me.comeblue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'comegreen
        '
        Me.comegreen.Location = New System.Drawing.Point(80, 64)
        Me.comegreen.MaxLength = 3
        Me.comegreen.Name = "comegreen"
        Me.comegreen.Size = New System.Drawing.Size(32, 19)
        Me.comegreen.TabIndex = 16
        Me.comegreen.Text = ""
        Me.comegreen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'comered
        '
        Me.comered.Location = New System.Drawing.Point(80, 24)
        Me.comered.MaxLength = 3
        Me.comered.Name = "comered"
        Me.comered.Size = New System.Drawing.Size(32, 19)
        Me.comered.TabIndex = 15
        Me.comered.Text = ""
        Me.comered.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(80, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(27, 15)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Blue"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(80, 48)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 15)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "Green"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(80, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(25, 15)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Red"
        '
        'cancel
        '
        Me.cancel.Location = New System.Drawing.Point(152, 168)
        Me.cancel.Name = "cancel"
        Me.cancel.Size = New System.Drawing.Size(64, 24)
        Me.cancel.TabIndex = 3
        Me.cancel.Text = "キャンセル"
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 21)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(316, 143)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "XML宣言"
        '
        'updata
        '
        Me.updata.Location = New System.Drawing.Point(224, 168)
        Me.updata.Name = "updata"
        Me.updata.Size = New System.Drawing.Size(64, 24)
        Me.updata.TabIndex = 4
        Me.updata.Text = "適用"
        '
        'ok
        '
        Me.ok.Location = New System.Drawing.Point(80, 168)
        Me.ok.Name = "ok"
        Me.ok.Size = New System.Drawing.Size(64, 24)
        Me.ok.TabIndex = 5
        Me.ok.Text = "OK"
        '
        'defult
        '
        Me.defult.Location = New System.Drawing.Point(8, 168)
        Me.defult.Name = "defult"
        Me.defult.Size = New System.Drawing.Size(64, 24)
        Me.defult.TabIndex = 6
        Me.defult.Text = "デフォルト"
        '
        'FontColor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(298, 198)
        Me.Controls.Add(Me.defult)
        Me.Controls.Add(Me.ok)
        Me.Controls.Add(Me.updata)
        Me.Controls.Add(Me.cancel)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FontColor"
        Me.ShowInTaskbar = False
        Me.Text = "FontColor"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.xmltb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xmltb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.xmltb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.dtdtb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtdtb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtdtb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.tagtb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tagtb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tagtb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.cometb3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cometb2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cometb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
