<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.id = New System.Windows.Forms.ComboBox()
        Me.EAN = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.画像保存先 = New System.Windows.Forms.Label()
        Me.DLD = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cunt = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.asin = New System.Windows.Forms.TextBox()
        Me.hean = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rtime = New System.Windows.Forms.TextBox()
        Me.lab = New System.Windows.Forms.TextBox()
        Me.osl = New System.Windows.Forms.TextBox()
        Me.art = New System.Windows.Forms.TextBox()
        Me.discnum = New System.Windows.Forms.TextBox()
        Me.title = New System.Windows.Forms.TextBox()
        Me.prt = New System.Windows.Forms.Button()
        Me.SLs = New System.Windows.Forms.TextBox()
        Me.jct = New System.Windows.Forms.PictureBox()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.nosl = New System.Windows.Forms.CheckBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.blst = New System.Windows.Forms.CheckBox()
        Me.KK = New System.Windows.Forms.CheckBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.jct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'id
        '
        Me.id.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.id.FormattingEnabled = True
        Me.id.Items.AddRange(New Object() {"バーコード", "キーワード"})
        Me.id.Location = New System.Drawing.Point(262, 1)
        Me.id.Name = "id"
        Me.id.Size = New System.Drawing.Size(88, 20)
        Me.id.TabIndex = 1
        '
        'EAN
        '
        Me.EAN.Location = New System.Drawing.Point(354, 1)
        Me.EAN.Name = "EAN"
        Me.EAN.Size = New System.Drawing.Size(186, 19)
        Me.EAN.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(546, 1)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(78, 19)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "検索(&S)"
        Me.Button2.UseVisualStyleBackColor = True
        '
        '画像保存先
        '
        Me.画像保存先.AutoSize = True
        Me.画像保存先.Location = New System.Drawing.Point(268, 29)
        Me.画像保存先.Name = "画像保存先"
        Me.画像保存先.Size = New System.Drawing.Size(65, 12)
        Me.画像保存先.TabIndex = 4
        Me.画像保存先.Text = "画像保存先"
        '
        'DLD
        '
        Me.DLD.Location = New System.Drawing.Point(354, 26)
        Me.DLD.Name = "DLD"
        Me.DLD.Size = New System.Drawing.Size(186, 19)
        Me.DLD.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(546, 26)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 19)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "参照(&I)"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cunt)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.asin)
        Me.GroupBox1.Controls.Add(Me.hean)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.rtime)
        Me.GroupBox1.Controls.Add(Me.lab)
        Me.GroupBox1.Controls.Add(Me.osl)
        Me.GroupBox1.Controls.Add(Me.art)
        Me.GroupBox1.Controls.Add(Me.discnum)
        Me.GroupBox1.Controls.Add(Me.title)
        Me.GroupBox1.Location = New System.Drawing.Point(262, 51)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(350, 192)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "CD基本情報"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 144)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 12)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "ASINコード"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 169)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "EANコード"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(273, 141)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(60, 19)
        Me.Button3.TabIndex = 13
        Me.Button3.Text = "開く(&A)"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "演奏時間"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 12)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "レーベル"
        '
        'cunt
        '
        Me.cunt.AutoSize = True
        Me.cunt.Location = New System.Drawing.Point(173, 119)
        Me.cunt.Name = "cunt"
        Me.cunt.Size = New System.Drawing.Size(17, 12)
        Me.cunt.TabIndex = 4
        Me.cunt.Text = "－"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(243, 94)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "枚"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "アーティスト"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "タイトル"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(173, 94)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 12)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Disc"
        '
        'asin
        '
        Me.asin.Location = New System.Drawing.Point(92, 141)
        Me.asin.Name = "asin"
        Me.asin.Size = New System.Drawing.Size(175, 19)
        Me.asin.TabIndex = 12
        '
        'hean
        '
        Me.hean.Location = New System.Drawing.Point(92, 166)
        Me.hean.Name = "hean"
        Me.hean.Size = New System.Drawing.Size(175, 19)
        Me.hean.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "発売日"
        '
        'rtime
        '
        Me.rtime.Location = New System.Drawing.Point(92, 116)
        Me.rtime.Name = "rtime"
        Me.rtime.Size = New System.Drawing.Size(75, 19)
        Me.rtime.TabIndex = 11
        '
        'lab
        '
        Me.lab.Location = New System.Drawing.Point(92, 66)
        Me.lab.Name = "lab"
        Me.lab.Size = New System.Drawing.Size(252, 19)
        Me.lab.TabIndex = 8
        '
        'osl
        '
        Me.osl.Location = New System.Drawing.Point(92, 91)
        Me.osl.Name = "osl"
        Me.osl.Size = New System.Drawing.Size(75, 19)
        Me.osl.TabIndex = 9
        '
        'art
        '
        Me.art.Location = New System.Drawing.Point(92, 41)
        Me.art.Name = "art"
        Me.art.Size = New System.Drawing.Size(252, 19)
        Me.art.TabIndex = 7
        '
        'discnum
        '
        Me.discnum.Location = New System.Drawing.Point(203, 91)
        Me.discnum.Name = "discnum"
        Me.discnum.Size = New System.Drawing.Size(34, 19)
        Me.discnum.TabIndex = 10
        '
        'title
        '
        Me.title.Location = New System.Drawing.Point(92, 16)
        Me.title.Name = "title"
        Me.title.Size = New System.Drawing.Size(252, 19)
        Me.title.TabIndex = 6
        '
        'prt
        '
        Me.prt.Location = New System.Drawing.Point(6, 256)
        Me.prt.Name = "prt"
        Me.prt.Size = New System.Drawing.Size(84, 20)
        Me.prt.TabIndex = 15
        Me.prt.Text = "印刷(&P)"
        Me.prt.UseVisualStyleBackColor = True
        '
        'SLs
        '
        Me.SLs.Location = New System.Drawing.Point(1, 293)
        Me.SLs.Multiline = True
        Me.SLs.Name = "SLs"
        Me.SLs.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SLs.Size = New System.Drawing.Size(623, 148)
        Me.SLs.TabIndex = 16
        '
        'jct
        '
        Me.jct.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.jct.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.jct.Image = Global.AmazonCDSearch.My.Resources.Resources.cd_250
        Me.jct.InitialImage = Global.AmazonCDSearch.My.Resources.Resources.cd_250
        Me.jct.Location = New System.Drawing.Point(6, 4)
        Me.jct.Name = "jct"
        Me.jct.Size = New System.Drawing.Size(250, 250)
        Me.jct.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.jct.TabIndex = 0
        Me.jct.TabStop = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(96, 256)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(78, 20)
        Me.Button4.TabIndex = 15
        Me.Button4.Text = "一括処理(&B)"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.SupportMultiDottedExtensions = True
        Me.OpenFileDialog1.Title = "リストファイルを開く"
        '
        'nosl
        '
        Me.nosl.AutoSize = True
        Me.nosl.Location = New System.Drawing.Point(262, 249)
        Me.nosl.Name = "nosl"
        Me.nosl.Size = New System.Drawing.Size(158, 16)
        Me.nosl.TabIndex = 17
        Me.nosl.Text = "曲名リストを取得しない。(&N)"
        Me.nosl.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Location = New System.Drawing.Point(180, 256)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(76, 20)
        Me.Button5.TabIndex = 15
        Me.Button5.Text = "中止(&C)"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'blst
        '
        Me.blst.AutoSize = True
        Me.blst.Checked = True
        Me.blst.CheckState = System.Windows.Forms.CheckState.Checked
        Me.blst.Location = New System.Drawing.Point(426, 249)
        Me.blst.Name = "blst"
        Me.blst.Size = New System.Drawing.Size(143, 16)
        Me.blst.TabIndex = 17
        Me.blst.Text = "バーコードリストの作成(&L)"
        Me.blst.UseVisualStyleBackColor = True
        '
        'KK
        '
        Me.KK.AutoSize = True
        Me.KK.Location = New System.Drawing.Point(262, 271)
        Me.KK.Name = "KK"
        Me.KK.Size = New System.Drawing.Size(185, 16)
        Me.KK.TabIndex = 18
        Me.KK.Text = "CSVファイル登録前に確認する(&V)"
        Me.KK.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(453, 267)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(159, 23)
        Me.Button6.TabIndex = 19
        Me.Button6.Text = "手動保存"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.KK)
        Me.Controls.Add(Me.blst)
        Me.Controls.Add(Me.nosl)
        Me.Controls.Add(Me.SLs)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.prt)
        Me.Controls.Add(Me.画像保存先)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.DLD)
        Me.Controls.Add(Me.EAN)
        Me.Controls.Add(Me.id)
        Me.Controls.Add(Me.jct)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.jct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents jct As System.Windows.Forms.PictureBox
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents id As System.Windows.Forms.ComboBox
    Friend WithEvents EAN As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents 画像保存先 As System.Windows.Forms.Label
    Friend WithEvents DLD As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cunt As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents asin As System.Windows.Forms.TextBox
    Friend WithEvents hean As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents rtime As System.Windows.Forms.TextBox
    Friend WithEvents lab As System.Windows.Forms.TextBox
    Friend WithEvents osl As System.Windows.Forms.TextBox
    Friend WithEvents art As System.Windows.Forms.TextBox
    Friend WithEvents discnum As System.Windows.Forms.TextBox
    Friend WithEvents title As System.Windows.Forms.TextBox
    Friend WithEvents SLs As System.Windows.Forms.TextBox
    Friend WithEvents prt As System.Windows.Forms.Button
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents nosl As System.Windows.Forms.CheckBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents blst As System.Windows.Forms.CheckBox
    Friend WithEvents KK As System.Windows.Forms.CheckBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class
