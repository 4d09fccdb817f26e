' Lets the user edit per-item quantities stored as text in Label3, which holds one line per
' CheckedListBox1 item in the same order, each line made of tab-separated key=value fields.
' Clicking an item opens an IK_Zalrovik_補助工法 dialog whose sheet is filled from three of that
' line's fields: names, 数量 and 単位. On OK, the edited quantities are written back into the 数量 field
' with strChange_A_Part, and Label3 is rebuilt. The item is then checked if any quantity is
' non-zero. The two buttons set DialogResult before closing, so FormClosing prompts only when the
' form is closed some other way.
Imports SkClasses
Imports SkClasses.Common

Public Class IK_Zalrovik_ガイダンス

    Private skData As New SkStringMath.SkStringData
    Private skMath As New SkStringMath.SkStringMath

    Private skDic As New Dictionary

    Private skFile As New SkFile.SkFile
    Private Sub ガイダンス_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This flips the designer's value rather than forcing False, so the button's state at run
        ' time is the opposite of the designer setting.
        Me.MaximizeBox = Not Me.MaximizeBox

    End Sub
    ''' <summary>
    ''' Label3 holds one tab-separated line per list item, in list order. Any exception shows its
    ''' message and returns False.
    ''' </summary>
    Private Function Guidance表示(ByVal str項目名 As String, intNumber As Integer) As Boolean
        Try
            Dim frm As New IK_Zalrovik_補助工法
            frm.FpSpread1.Sheets.Count = 1

            frm.Text = str項目名

            '===============================================================
            Dim DataAll() As String = Split(Me.Label3.Text, vbCrLf)
            '名称ゲッともセット
            Dim vRowcnt As Integer = -1
            ' Row counters start at -1 and are incremented before use, so the first entry lands in
            ' row 0. The name field is looked up by the item's own text, and a value of a,b fills
            ' rows 0 and 1 of column 0.
            For Each strData In Split(skData.PrmGet(DataAll(intNumber), str項目名, vbTab), ",")
                vRowcnt = vRowcnt + 1
                frm.FpSpread1.Sheets(0).Cells(vRowcnt, 0).Value = strData.Trim
            Next

            ' The counter is reset so that quantities start again at row 0 and stay aligned with
            ' their names.
            vRowcnt = -1
            For Each strData In Split(skData.PrmGet(DataAll(intNumber), "数量", vbTab), ",")
                vRowcnt = vRowcnt + 1
                ' CDbl throws on a blank or non-numeric entry, which shows the error and returns
                ' False before the editor opens.
                frm.FpSpread1.Sheets(0).Cells(vRowcnt, 1).Value = CDbl(strData.Trim)
            Next

            vRowcnt = -1
            For Each strData In Split(skData.PrmGet(DataAll(intNumber), "単位", vbTab), ",")
                vRowcnt = vRowcnt + 1
                frm.FpSpread1.Sheets(0).Cells(vRowcnt, 2).Value = strData.Trim
            Next

            frm.Icon = My.Resources.ico1019
            ' ShowDialog blocks until the editor closes, and only an OK result writes anything
            ' back.
            frm.ShowDialog()

            If frm.DialogResult = System.Windows.Forms.DialogResult.OK Then

                Dim str数量 As String = ""
                For vRowcnt = 0 To frm.FpSpread1.Sheets(0).RowCount - 1
                    ' CStr of an empty cell gives Nothing, and a string compared with = Nothing is
                    ' also true for an empty string, so blank cells become 0 before the join.
                    If CStr(frm.FpSpread1.Sheets(0).Cells(vRowcnt, 1).Value) = Nothing Then
                        frm.FpSpread1.Sheets(0).Cells(vRowcnt, 1).Value = 0
                    Else

                    End If
                    ' Each value is followed by a comma, and Trim removes the last one on the
                    ' write-back, so rows 2 and 0 give 2,0.
                    str数量 = str数量 & frm.FpSpread1.Sheets(0).Cells(vRowcnt, 1).Value.ToString & ","
                Next

                ' If the line has no 数量 text, strChange_A_Part shows a message and returns the
                ' line unchanged.
                DataAll(intNumber) = strChange_A_Part(DataAll(intNumber), "数量", str数量.Trim(","c))
                'list内容クリア

                Me.Label3.Text = ""
                ' The lines are rejoined with CrLf, and the trims below strip CrLf characters and
                ' tabs from both ends of the whole text.
                For Each str As String In DataAll
                    Me.Label3.Text = Me.Label3.Text & str & vbCrLf
                Next
                Me.Label3.Text = Me.Label3.Text.Trim(vbCrLf.ToCharArray())
                Me.Label3.Text = Me.Label3.Text.Trim(vbTab)

                'Label3のCheck状態に合わせてListBoxのCheckを変え、

                Dim intCheckCount As Integer = 0
                ' Any entry other than exactly 0 counts, so quantities 0,3 give a count of 1 and
                ' the item is checked.
                For Each strData In Split(skData.PrmGet(DataAll(intNumber), "数量", vbTab).Trim, ",")
                    If strData <> "0" Then
                        intCheckCount = intCheckCount + 1
                    End If
                Next


                If intCheckCount = 0 Then
                    CheckedListBox1.SetItemChecked(intNumber, False)
                Else
                    CheckedListBox1.SetItemChecked(intNumber, True)
                End If
            Else
            End If
            frm.Dispose()

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function


    Private Sub CheckedListBox1_Click(sender As Object, e As EventArgs) Handles CheckedListBox1.Click
        ''変更処理
        Try
            ' When the click hits no item, SelectedItem is Nothing and ToString throws. The Catch
            ' swallows that, so no editor opens.
            Guidance表示(Me.CheckedListBox1.SelectedItem.ToString, Me.CheckedListBox1.SelectedIndex)

        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    ''' <summary>
    ''' 項目の値を設定してもらう
    ''' </summary>
    ''' <param name="str元データ">変更されるデータ</param>
    ''' <param name="str変更項目">変更項目</param>
    ''' <param name="str変更データ">変更するデータ</param>
    ''' <returns></returns>
    Public Function strChange_A_Part(ByRef str元データ As String, ByVal str変更項目 As String, ByVal str変更データ As String) As String
        Try
            ' This matches the key text anywhere in the line. If no field actually starts with
            ' key=, the loop returns the line with its fields unchanged.
            If str元データ.Contains(str変更項目) = False Then
                MessageBox.Show("この項目では使えません。")
                Return str元データ
            End If
            '変更項目の値を代入する
            Dim str変更後 As String = ""
            For Each str項目 In Split(str元データ, vbTab)

                ' Only the field whose key is str変更項目 is replaced. For example, 名称=A tab
                ' 数量=1,0 with 数量 and 2,0 gives 名称=A tab 数量=2,0.
                If str項目.StartsWith(str変更項目 & "=") = False Then
                    str変更後 = str変更後 & str項目 & vbTab
                Else

                    str変更後 = str変更後 & str変更項目 & "=" & str変更データ & vbTab
                End If
            Next
            ' Trim drops the trailing tab added by the loop, along with any leading tab.
            str変更後 = str変更後.Trim(vbTab)
            Return str変更後
        Catch ex As Exception
            MessageBox.Show("この変更は適応出来ませんでした。")
            Return str元データ
        End Try
    End Function

    Private Sub Button_設定完了_Click(sender As Object, e As EventArgs) Handles Button_設定完了.Click
        Try
            ' DialogResult is set before Close so that FormClosing sees OK and skips the prompt.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    Private Sub Button_設定キャンセル_Click(sender As Object, e As EventArgs) Handles Button_設定キャンセル.Click
        Try
            ' Abort is likewise set first, so the closing prompt is skipped.
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            Me.Close()
        Catch ex As Exception
            '何もしない
        End Try
    End Sub

    Private Sub IK_Zalrovik_ガイダンス_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Closing from the title bar leaves DialogResult as None and reaches the prompt below.
            If Me.DialogResult = DialogResult.OK Then
                Exit Sub
            End If
            If Me.DialogResult = DialogResult.Abort Then
                Exit Sub
            End If

            Dim msg As DialogResult = MessageBox.Show("変更した内容は保存しますか？" +
                                                vbCrLf & vbCrLf & "（キャンセルの場合は" + Me.Text + "の設定に戻ります）",
                                                "終了確認ダイアログ",
                                                MessageBoxButtons.YesNoCancel)
            ' Yes closes with OK, No closes with Abort, and Cancel keeps the form open through
            ' e.Cancel.
            If msg = Windows.Forms.DialogResult.Yes Then
                Me.DialogResult = DialogResult.OK
            ElseIf msg = Windows.Forms.DialogResult.No Then
                Me.DialogResult = DialogResult.Abort
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            '何もしない
        End Try
    End Sub


End Class
