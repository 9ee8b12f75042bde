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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.RadioButton移動 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonコピー = New System.Windows.Forms.RadioButton()
        Me.RadioButton撮影日に変更 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonそのまま = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Button終了 = New System.Windows.Forms.Button()
        Me.CB画像表示 = New System.Windows.Forms.CheckBox()
        Me.OutFolderPass = New System.Windows.Forms.TextBox()
        Me.InOutFolderPass = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.FolderBrowserDialog2 = New System.Windows.Forms.FolderBrowserDialog()
        Me.CBフォルダ作成 = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(293, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(40, 19)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "参照"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "入力フォルダ(Picファイル格納フォルダ)"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(73, 150)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(150, 41)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "実行"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Location = New System.Drawing.Point(14, 143)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(44, 41)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(211, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "出力フォルダ(年フォルダ格納フォルダを指定)"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(293, 72)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(40, 19)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "参照"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'RadioButton移動
        '
        Me.RadioButton移動.AutoSize = True
        Me.RadioButton移動.Location = New System.Drawing.Point(61, 16)
        Me.RadioButton移動.Name = "RadioButton移動"
        Me.RadioButton移動.Size = New System.Drawing.Size(47, 16)
        Me.RadioButton移動.TabIndex = 8
        Me.RadioButton移動.TabStop = True
        Me.RadioButton移動.Text = "移動"
        Me.RadioButton移動.UseVisualStyleBackColor = True
        '
        'RadioButtonコピー
        '
        Me.RadioButtonコピー.AutoSize = True
        Me.RadioButtonコピー.Location = New System.Drawing.Point(6, 16)
        Me.RadioButtonコピー.Name = "RadioButtonコピー"
        Me.RadioButtonコピー.Size = New System.Drawing.Size(50, 16)
        Me.RadioButtonコピー.TabIndex = 9
        Me.RadioButtonコピー.TabStop = True
        Me.RadioButtonコピー.Text = "コピー"
        Me.RadioButtonコピー.UseVisualStyleBackColor = True
        '
        'RadioButton撮影日に変更
        '
        Me.RadioButton撮影日に変更.AutoSize = True
        Me.RadioButton撮影日に変更.Location = New System.Drawing.Point(73, 17)
        Me.RadioButton撮影日に変更.Name = "RadioButton撮影日に変更"
        Me.RadioButton撮影日に変更.Size = New System.Drawing.Size(104, 16)
        Me.RadioButton撮影日に変更.TabIndex = 11
        Me.RadioButton撮影日に変更.TabStop = True
        Me.RadioButton撮影日に変更.Text = "撮影日時に変更"
        Me.RadioButton撮影日に変更.UseVisualStyleBackColor = True
        '
        'RadioButtonそのまま
        '
        Me.RadioButtonそのまま.AutoSize = True
        Me.RadioButtonそのまま.Location = New System.Drawing.Point(6, 17)
        Me.RadioButtonそのまま.Name = "RadioButtonそのまま"
        Me.RadioButtonそのまま.Size = New System.Drawing.Size(60, 16)
        Me.RadioButtonそのまま.TabIndex = 10
        Me.RadioButtonそのまま.TabStop = True
        Me.RadioButtonそのまま.Text = "そのまま"
        Me.RadioButtonそのまま.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonコピー)
        Me.GroupBox1.Controls.Add(Me.RadioButton移動)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 98)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(114, 38)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ファイル"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RadioButtonそのまま)
        Me.GroupBox2.Controls.Add(Me.RadioButton撮影日に変更)
        Me.GroupBox2.Location = New System.Drawing.Point(136, 97)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(197, 39)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ファイル名"
        '
        'Button終了
        '
        Me.Button終了.Location = New System.Drawing.Point(229, 150)
        Me.Button終了.Name = "Button終了"
        Me.Button終了.Size = New System.Drawing.Size(104, 41)
        Me.Button終了.TabIndex = 14
        Me.Button終了.Text = "終了"
        Me.Button終了.UseVisualStyleBackColor = True
        '
        'CB画像表示
        '
        Me.CB画像表示.AutoSize = True
        Me.CB画像表示.Checked = True
        Me.CB画像表示.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB画像表示.Location = New System.Drawing.Point(2, 189)
        Me.CB画像表示.Name = "CB画像表示"
        Me.CB画像表示.Size = New System.Drawing.Size(72, 16)
        Me.CB画像表示.TabIndex = 15
        Me.CB画像表示.Text = "画像表示"
        Me.CB画像表示.UseVisualStyleBackColor = True
        '
        'OutFolderPass
        '
        Me.OutFolderPass.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.PiccoPi.My.MySettings.Default, "OutFolderPass", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.OutFolderPass.Location = New System.Drawing.Point(12, 72)
        Me.OutFolderPass.Name = "OutFolderPass"
        Me.OutFolderPass.Size = New System.Drawing.Size(275, 19)
        Me.OutFolderPass.TabIndex = 5
        Me.OutFolderPass.Text = Global.PiccoPi.My.MySettings.Default.OutFolderPass
        '
        'InOutFolderPass
        '
        Me.InOutFolderPass.DataBindings.Add(New System.Windows.Forms.Binding("Text", Global.PiccoPi.My.MySettings.Default, "InOutFolderPass", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.InOutFolderPass.Location = New System.Drawing.Point(12, 23)
        Me.InOutFolderPass.Name = "InOutFolderPass"
        Me.InOutFolderPass.Size = New System.Drawing.Size(275, 19)
        Me.InOutFolderPass.TabIndex = 0
        Me.InOutFolderPass.Text = Global.PiccoPi.My.MySettings.Default.InOutFolderPass
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.Description = "入力フォルダを選択"
        Me.FolderBrowserDialog1.SelectedPath = Global.PiccoPi.My.MySettings.Default.InOutFolderPass
        '
        'FolderBrowserDialog2
        '
        Me.FolderBrowserDialog2.Description = "出力フォルダを選択"
        Me.FolderBrowserDialog2.SelectedPath = Global.PiccoPi.My.MySettings.Default.OutFolderPass
        '
        'CBフォルダ作成
        '
        Me.CBフォルダ作成.AutoSize = True
        Me.CBフォルダ作成.Checked = True
        Me.CBフォルダ作成.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBフォルダ作成.Location = New System.Drawing.Point(237, 53)
        Me.CBフォルダ作成.Name = "CBフォルダ作成"
        Me.CBフォルダ作成.Size = New System.Drawing.Size(119, 16)
        Me.CBフォルダ作成.TabIndex = 16
        Me.CBフォルダ作成.Text = "年月日フォルダ作成"
        Me.CBフォルダ作成.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(354, 207)
        Me.Controls.Add(Me.CBフォルダ作成)
        Me.Controls.Add(Me.CB画像表示)
        Me.Controls.Add(Me.Button終了)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.OutFolderPass)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.InOutFolderPass)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "PiccoPi"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents InOutFolderPass As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents OutFolderPass As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton移動 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonコピー As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog2 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents RadioButton撮影日に変更 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonそのまま As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Button終了 As System.Windows.Forms.Button
    Friend WithEvents CB画像表示 As System.Windows.Forms.CheckBox
    Friend WithEvents CBフォルダ作成 As System.Windows.Forms.CheckBox

End Class
