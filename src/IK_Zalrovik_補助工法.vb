''' <summary>
''' Dialog that lists auxiliary-method rows in a spreadsheet where only the quantity column can be
''' edited. Load trims the sheet to its filled rows and sets up the columns. The OK and cancel
''' buttons set OK or Abort before closing, and FormClosing asks whether to keep changes when the
''' form is closed any other way.
''' </summary>
Public Class IK_Zalrovik_補助工法
    Private Sub 補助工法_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.FpSpread1.EditModeReplace = True
        With Me.FpSpread1.Sheets(0)
            .SheetName = "工法一覧"
            .ColumnCount = 3
            .ColumnHeader.RowCount = 1
            ' Rows must already be filled when Load runs; the first blank 規格 cell within rows
            ' 0–100 sets RowCount, e.g. a blank at row 4 keeps rows 0–3, and with no blank found
            ' the row count is left as it is.
            For i As Integer = 0 To 100

                If String.IsNullOrWhiteSpace(.Cells(i, 0).Text) Then
                    If i > 0 Then
                        .RowCount = i
                        Exit For
                    Else
                        ' An empty first row ends Load here, so none of the layout below is
                        ' applied.
                        Call MessageBox.Show(Me.Text & "の詳細が大系に設定されていません。")
                        Exit Sub
                    End If
                End If
            Next
            Me.FpSpread1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
            Me.FpSpread1.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
            .Columns(0).Label = "規格"
            .Columns(1).Label = "数量"
            .ColumnHeader.Cells(0, 2).Text = "単位"
            .ColumnHeader.Columns(0).Width = 200
            .ColumnHeader.Columns(1).Width = 150
            .ColumnHeader.Columns(2).Width = 50
            .Columns(1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            ' Columns 0 and 2 refuse focus, so the user edits only 数量, and EditModeReplace makes
            ' typing overwrite the cell.
            .Columns(0).CanFocus = False
            .Columns(2).CanFocus = False
            Me.FpSpread1.AsWorkbook.Worksheets(0).Cells.RowHeight = 32
            Me.FpSpread1.AsWorkbook.Worksheets(0).Cells.Font.Size = 16
            Me.FpSpread1_Sheet1.SetActiveCell(0, 1)
        End With
        Me.MaximizeBox = Not Me.MaximizeBox
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Try
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button_キャンセル_Click(sender As Object, e As EventArgs) Handles Button_キャンセル.Click
        Try
            Me.DialogResult = DialogResult.Abort
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub 補助工法_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try


            If Me.DialogResult = DialogResult.OK Then
                Exit Sub
            ElseIf Me.DialogResult = DialogResult.Abort Then
                Exit Sub
            Else
                ' Reached only when neither button set a result: Yes keeps the edits as OK, No
                ' discards them as Abort, and Cancel keeps the form open.
                Dim dr As DialogResult = MessageBox.Show("変更した内容は保存しますか？" & vbCrLf & vbCrLf & "（キャンセルの場合は" & Me.Text & "の設定に戻ります）", "終了確認ダイアログ", MessageBoxButtons.YesNoCancel)
                If dr = DialogResult.Yes Then
                    Me.DialogResult = DialogResult.OK
                    'OK
                ElseIf dr = DialogResult.No Then
                    Me.DialogResult = DialogResult.Abort
                    e.Cancel = False
                Else
                    e.Cancel = True
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
