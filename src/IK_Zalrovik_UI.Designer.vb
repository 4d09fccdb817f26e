<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IK_Zalrovik_ガイダンス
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button_設定キャンセル = New System.Windows.Forms.Button()
        Me.Button_設定完了 = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoEllipsis = True
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 22)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "【選択中の項目】"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 16.0!)
        Me.Label2.Location = New System.Drawing.Point(80, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(410, 22)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "この項目に必要な補助工法を選択してください"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox1.Font = New System.Drawing.Font("MS UI Gothic", 30.0!)
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(28, 125)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(508, 130)
        Me.CheckedListBox1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(540, 229)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Label3"
        Me.Label3.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Button_設定キャンセル)
        Me.Panel1.Controls.Add(Me.Button_設定完了)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(540, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(134, 361)
        Me.Panel1.TabIndex = 5
        '
        'Button_設定キャンセル
        '
        Me.Button_設定キャンセル.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_設定キャンセル.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.Button_設定キャンセル.Location = New System.Drawing.Point(7, 141)
        Me.Button_設定キャンセル.Name = "Button_設定キャンセル"
        Me.Button_設定キャンセル.Size = New System.Drawing.Size(120, 50)
        Me.Button_設定キャンセル.TabIndex = 3
        Me.Button_設定キャンセル.Text = "設定キャンセル"
        Me.Button_設定キャンセル.UseVisualStyleBackColor = True
        '
        'Button_設定完了
        '
        Me.Button_設定完了.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_設定完了.Font = New System.Drawing.Font("MS UI Gothic", 12.0!)
        Me.Button_設定完了.Location = New System.Drawing.Point(7, 72)
        Me.Button_設定完了.Name = "Button_設定完了"
        Me.Button_設定完了.Size = New System.Drawing.Size(120, 50)
        Me.Button_設定完了.TabIndex = 4
        Me.Button_設定完了.Text = "設定完了"
        Me.Button_設定完了.UseVisualStyleBackColor = True
        '
        'IK_Zalrovik_ガイダンス
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(674, 361)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximumSize = New System.Drawing.Size(690, 400)
        Me.MinimumSize = New System.Drawing.Size(690, 400)
        Me.Name = "IK_Zalrovik_ガイダンス"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ガイダンス"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents CheckedListBox1 As CheckedListBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button_設定キャンセル As Button
    Friend WithEvents Button_設定完了 As Button
End Class
