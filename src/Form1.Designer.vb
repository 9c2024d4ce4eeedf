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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Conv_b = New System.Windows.Forms.Button()
        Me.End_b = New System.Windows.Forms.Button()
        Me.ofdDlist = New System.Windows.Forms.OpenFileDialog()
        Me.D_btn = New System.Windows.Forms.Button()
        Me.Dfilename = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Gfilename = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.G_btn = New System.Windows.Forms.Button()
        Me.ofdGlist = New System.Windows.Forms.OpenFileDialog()
        Me.Plus_b = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(55, 46)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(97, 20)
        Me.ComboBox1.TabIndex = 0
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(55, 111)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(97, 20)
        Me.ComboBox2.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(53, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(291, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "（１）　データの単位を選択してください（デフォルトは、MMです）"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(53, 84)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(307, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "（２）　小数点の位置を選択してください（デフォルトは、0.001です）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　（例）43フォーマット＝0.001"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(55, 165)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(97, 20)
        Me.ComboBox3.TabIndex = 4
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(58, 227)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(94, 20)
        Me.ComboBox4.TabIndex = 5
        '
        'Conv_b
        '
        Me.Conv_b.Location = New System.Drawing.Point(58, 409)
        Me.Conv_b.Name = "Conv_b"
        Me.Conv_b.Size = New System.Drawing.Size(402, 27)
        Me.Conv_b.TabIndex = 6
        Me.Conv_b.Text = "拡張ガーバー用パラメータデータ作成（Excel→パラメータ変換）"
        Me.Conv_b.UseVisualStyleBackColor = True
        '
        'End_b
        '
        Me.End_b.Location = New System.Drawing.Point(598, 409)
        Me.End_b.Name = "End_b"
        Me.End_b.Size = New System.Drawing.Size(67, 27)
        Me.End_b.TabIndex = 7
        Me.End_b.Text = "終了"
        Me.End_b.UseVisualStyleBackColor = True
        '
        'ofdDlist
        '
        Me.ofdDlist.Filter = "すべてのファイル|*.*|2003エクセルファイル*.xls|*.xls|2007エクセルファイル*.xlsx|*.xlsx"
        Me.ofdDlist.FilterIndex = 3
        Me.ofdDlist.InitialDirectory = "c:\"
        '
        'D_btn
        '
        Me.D_btn.Location = New System.Drawing.Point(481, 299)
        Me.D_btn.Name = "D_btn"
        Me.D_btn.Size = New System.Drawing.Size(45, 19)
        Me.D_btn.TabIndex = 8
        Me.D_btn.Text = "参照"
        Me.D_btn.UseVisualStyleBackColor = True
        '
        'Dfilename
        '
        Me.Dfilename.Location = New System.Drawing.Point(55, 299)
        Me.Dfilename.Name = "Dfilename"
        Me.Dfilename.Size = New System.Drawing.Size(405, 19)
        Me.Dfilename.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(53, 150)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(288, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "（３）　ゼロの省略を選択してください（デフォルトはリーディング）"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(53, 212)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(241, 12)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "（４）　座標値の指定方法（デフォルトは絶対座標）"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(53, 284)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(210, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "（５）　Dコードリストファイルを選択してください"
        '
        'Gfilename
        '
        Me.Gfilename.Location = New System.Drawing.Point(55, 356)
        Me.Gfilename.Name = "Gfilename"
        Me.Gfilename.Size = New System.Drawing.Size(405, 19)
        Me.Gfilename.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(56, 341)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(234, 12)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "（６）　変換するガーバーファイルを選択してください"
        '
        'G_btn
        '
        Me.G_btn.Location = New System.Drawing.Point(481, 356)
        Me.G_btn.Name = "G_btn"
        Me.G_btn.Size = New System.Drawing.Size(45, 19)
        Me.G_btn.TabIndex = 15
        Me.G_btn.Text = "参照"
        Me.G_btn.UseVisualStyleBackColor = True
        '
        'ofdGlist
        '
        Me.ofdGlist.Filter = "すべてのファイル|*.*"
        Me.ofdGlist.InitialDirectory = "c:\"
        '
        'Plus_b
        '
        Me.Plus_b.Location = New System.Drawing.Point(498, 409)
        Me.Plus_b.Name = "Plus_b"
        Me.Plus_b.Size = New System.Drawing.Size(66, 27)
        Me.Plus_b.TabIndex = 16
        Me.Plus_b.Text = "結合"
        Me.Plus_b.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(714, 468)
        Me.Controls.Add(Me.Plus_b)
        Me.Controls.Add(Me.G_btn)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Gfilename)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Dfilename)
        Me.Controls.Add(Me.D_btn)
        Me.Controls.Add(Me.End_b)
        Me.Controls.Add(Me.Conv_b)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Name = "Form1"
        Me.Text = "RS274DからRS274Xへの変換ツール"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Conv_b As System.Windows.Forms.Button
    Friend WithEvents End_b As System.Windows.Forms.Button
    Friend WithEvents ofdDlist As System.Windows.Forms.OpenFileDialog
    Friend WithEvents D_btn As System.Windows.Forms.Button
    Friend WithEvents Dfilename As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Gfilename As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents G_btn As System.Windows.Forms.Button
    Friend WithEvents ofdGlist As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Plus_b As System.Windows.Forms.Button

End Class
