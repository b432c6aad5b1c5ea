<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class jcwindow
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
        Me.jcf = New System.Windows.Forms.PictureBox()
        CType(Me.jcf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'jcf
        '
        Me.jcf.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.jcf.Image = My.Resources.Resources.cd_500
        Me.jcf.InitialImage = My.Resources.Resources.cd_500
        Me.jcf.Location = New System.Drawing.Point(1, 1)
        Me.jcf.Name = "jcf"
        Me.jcf.Size = New System.Drawing.Size(500, 500)
        Me.jcf.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.jcf.TabIndex = 0
        Me.jcf.TabStop = False
        '
        'jcwindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(502, 502)
        Me.Controls.Add(Me.jcf)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "jcwindow"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "ジャケット画像"
        CType(Me.jcf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents jcf As System.Windows.Forms.PictureBox
End Class
