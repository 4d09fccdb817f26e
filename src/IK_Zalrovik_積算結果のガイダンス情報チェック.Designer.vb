<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IK_Zalrovik_積算結果のガイダンス情報チェック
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(IK_Zalrovik_積算結果のガイダンス情報チェック))
        Me.FpSpread1 = New FarPoint.Win.Spread.FpSpread(FarPoint.Win.Spread.LegacyBehaviors.None, resources.GetObject("resource1"))
        Me.FpSpread1_Sheet1 = Me.FpSpread1.GetSheet(0)
        Me.Button_Excel出力 = New System.Windows.Forms.Button()
        Me.Button_チェック項目のみ表示 = New System.Windows.Forms.Button()
        CType(Me.FpSpread1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'FpSpread1
        '
        Me.FpSpread1.AccessibleDescription = "FpSpread1, Sheet1, Row 0, Column 0"
        Me.FpSpread1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right,System.Windows.Forms.AnchorStyles)
        Me.FpSpread1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11!)
        Me.FpSpread1.Location = New System.Drawing.Point(12, 54)
        Me.FpSpread1.Name = "FpSpread1"
        Me.FpSpread1.Size = New System.Drawing.Size(881, 374)
        Me.FpSpread1.TabIndex = 0
        '
        'Button_Excel出力
        '
        Me.Button_Excel出力.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Button_Excel出力.Location = New System.Drawing.Point(436, 12)
        Me.Button_Excel出力.Name = "Button_Excel出力"
        Me.Button_Excel出力.Size = New System.Drawing.Size(76, 37)
        Me.Button_Excel出力.TabIndex = 1
        Me.Button_Excel出力.Text = "Excel出力"
        Me.Button_Excel出力.UseVisualStyleBackColor = true
        '
        'Button_チェック項目のみ表示
        '
        Me.Button_チェック項目のみ表示.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Button_チェック項目のみ表示.Location = New System.Drawing.Point(538, 12)
        Me.Button_チェック項目のみ表示.Name = "Button_チェック項目のみ表示"
        Me.Button_チェック項目のみ表示.Size = New System.Drawing.Size(91, 36)
        Me.Button_チェック項目のみ表示.TabIndex = 2
        Me.Button_チェック項目のみ表示.Text = "チェック項目のみ表示"
        Me.Button_チェック項目のみ表示.UseVisualStyleBackColor = true
        '
        'IK_Zalrovik_積算結果のガイダンス情報チェック
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(904, 441)
        Me.Controls.Add(Me.Button_チェック項目のみ表示)
        Me.Controls.Add(Me.Button_Excel出力)
        Me.Controls.Add(Me.FpSpread1)
        Me.Name = "IK_Zalrovik_積算結果のガイダンス情報チェック"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ガイダンス情報チェック"
        CType(Me.FpSpread1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents FpSpread1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents Button_Excel出力 As System.Windows.Forms.Button
    Friend WithEvents Button_チェック項目のみ表示 As System.Windows.Forms.Button
    Friend WithEvents FpSpread1_Sheet1 As FarPoint.Win.Spread.SheetView
End Class
