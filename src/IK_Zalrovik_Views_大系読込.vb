''' <summary>
''' A dialog form that lets the user pick a CSV file, turns its rows into a dictionary of
''' tab-delimited record strings keyed "T276_n", and passes that dictionary on through
''' Ct.T000B.T000TaiKeiYomikomi. The file-select button shows an OpenFileDialog that writes the
''' chosen path into TextBox1. The OK button runs TaikeiDataYomikomi, which reads TextBox1, adds
''' three fixed header records, then adds one record per qualifying row and calls 大系読込. Success sets
''' DialogResult to OK before closing. The Closing handler asks for confirmation unless DialogResult
''' is OK or No.
''' </summary>
Public Class IK_Zalrovik_Views_大系読込
    ''' <summary>
    ''' 大系読込 uses this to run each record value through KeywordHenkanToKey before the handoff.
    ''' </summary>
    Private skData As New SkClasses.Common.SkStringMath.SkStringData
    Private skMath As New SkClasses.Common.SkStringMath.SkStringMath
    Private skDic As New SkClasses.Common.Dictionary
    ''' <summary>
    ''' TaikeiDataYomikomi uses this to read the whole selected file as one string.
    ''' </summary>
    Private skFile As New SkClasses.Common.SkFile.SkFile
    Private Sub IK_Zalrovik_Views_大系読込_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Each of these two lines inverts the designer setting, so boxes enabled in the designer
        ' are hidden when the form loads.
        MaximizeBox = Not MaximizeBox
        MinimizeBox = Not MinimizeBox

    End Sub


    Private Sub Button_ファイル選択_Click(sender As Object, e As EventArgs) Handles Button_ファイル選択.Click
        ' The dialog sets its own filter and title, so empty values are enough to satisfy the
        ' signature here.
        Dim strMode = ""
        Dim str指定読込Path = ""
        Dim str読込File = ""
        Dim strTitle = ""
        ダイアログ表示_Open(strMode, str指定読込Path, str読込File, strTitle)
    End Sub

    ''' <summary>
    ''' Puts the chosen file into TextBox1.Text, which Button_OK_Click reads later. It returns True
    ''' unless an exception is thrown.
    ''' </summary>
    Private Function ダイアログ表示_Open(strMode As String, str指定読込Path As String, ByRef str読込Path As String, strTitle As String) As Boolean
        Try

            Dim ofd As New System.Windows.Forms.OpenFileDialog

            'ダイアログボックスの初期表示フォルダの指定
            'フォルダ位置を指定したい場合以下のように記載
            ofd.InitialDirectory = ""

            'ダイアログボックスの表示項目選択指定
            'デフォルトでは全ファイル「*.*」となっていると思われます]
            'csvファイルのみを選択するようにしたい時
            ofd.Filter = "CSVファイル|*.csv"

            'ダイアログボックスのタイトル指定
            ofd.Title = "読み込むcsvファイルを選択してください。"
            'ファイルパス名に対する処理
            ofd.RestoreDirectory = True

            ' On cancel, TextBox1 is left as it was and the function still returns True.
            If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The file name must end with "csv". A miss reopens the dialog recursively until a
                ' match or a cancel.
                If Not (ofd.FileName.EndsWith("csv")) Then
                    ' EndsWith is case-sensitive, so a name ending in "CSV" also brings up this
                    ' message and a new dialog.
                    MessageBox.Show("ファイル名の最後が csv となっているファイルを選択してください")
                    TextBox1.Text = ofd.SafeFileName
                    ダイアログ表示_Open(strMode, str指定読込Path, str読込Path, strTitle)
                Else
                    ' Stores the full path and moves focus to OK, so the user can confirm with
                    ' Enter.
                    TextBox1.Text = ofd.FileName
                    Button_OK.Focus()
                End If

            End If

            Return True
        Catch ex As Exception
            Return False

        End Try
    End Function

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Dim strPath = TextBox1.Text
        ' The Boolean only decides whether to return early. On success the form has already been
        ' closed by TaikeiDataYomikomi.
        If Not TaikeiDataYomikomi(strPath) Then Return

    End Sub

    'Textfile_Input()を使用してテキストファイルを読み込む
    Public Function TaikeiDataYomikomi(ByRef strPath As String) As Boolean
        ' Depth comes from the first non-blank column of a row. Ids are built from a running row
        ' counter plus a per-depth offset, and each row's parent id is rebuilt from the last row
        ' recorded one level up. Any exception ends in the Catch and returns False.
        Try

            ' Takes the path from TextBox1, not from strPath, so the argument does not choose the
            ' file.
            Dim path As String = TextBox1.Text
            Dim t As New Dictionary(Of String, Object)
            Dim txt As String = ""
            skFile.Textfile_Input(path, txt)

            ' lyersNum counts accepted rows, lyersCount counts rejected rows, and lyersNumOld
            ' holds the current row's depth.
            Dim lyersNum = 0
            Dim lyersCount = 0
            Dim lyersNumOld = -1
            Dim lyersNumSave = -1
            ' maxLayerCnt(d) holds the lyersNum of the latest row at depth d, or a marker value.
            ' cntLayarSech(d) numbers siblings at depth d. Both arrays cover depths 0 to 10, and a
            ' deeper row throws into the Catch.
            Dim maxLayerCnt(10) As Integer
            Dim lyersCntSave = 0

            Dim parentLayerNo = 0
            Dim nowLayerNo = lyersNum
            Dim nowSeqNo = -1
            Dim cntLayarSech(10) As Integer
            Dim groupNo = 0
            Dim partCd = ""
            Dim clsTeian = 0
            Dim keisenInfo = ""
            Dim hyoujiKeisiki = ""
            Dim unitNo = ""

            ' These two dates go into D000 and D001 on every record, formatted by CStr under the
            ' current culture.
            Dim torikomiBi = #1/1/1997#
            Dim koushinBi = #12/31/2099#

            Dim workKey = ""
            Dim workValue = ""

            ' These header records form a chain: 10001 has parent 10000, and 10002 has parent
            ' 10001. Data rows whose computed parent is below 10002 are attached to 10002.
            t.Add("T276_1", "L000=0" + vbTab + "L001=10000" + vbTab + "L002=7" +
                  vbTab + "L003=1" + vbTab + "L004=0" + vbTab + "A006=A [タブ]" +
    "A007=0 [タブ]" + "A008= [タブ]" + "A010=" + hyoujiKeisiki + "[タブ]A014=" + unitNo +
    vbTab + "D000=" + CStr(torikomiBi) + vbTab + "D001=" + CStr(koushinBi) +
    vbTab + "M010=" + "サンプル社基準" + "[タブ]" + "M900=" + "名称=サンプル社基準" +
    "[セミコロン]規格=[セミコロン]数量=1[セミコロン]算定数量=1[セミコロン]単価= [セミコロン]備考=[セミコロン]ガイダンス=")

            t.Add("T276_2", "L000=0[タブ]L001=10001[タブ]L002=10000[タブ]L003=1[タブ]L004=0[タブ]A006=A [タブ]" +
    "A007=0 [タブ]A008=  [タブ]A010= [タブ]A014= [タブ]D000=" + CStr(torikomiBi) + "[タブ]D001=" + CStr(koushinBi) +
    "[タブ]M010=" + "サンプル社基準" + "[タブ]" + "M900=" + "名称=サンプル社基準" +
    "[セミコロン]規格=[セミコロン]数量=1[セミコロン]算定数量=1[セミコロン]単価= [セミコロン]備考=[セミコロン]ガイダンス=")

            t.Add("T276_3", "L000=0[タブ]L001=10002[タブ]L002=10001[タブ]L003=1[タブ]L004=0[タブ]A006=A [タブ]" +
    "A007=0 [タブ]A008=  [タブ]A010= [タブ]A014= [タブ]D000=" + CStr(torikomiBi) + "[タブ]D001=" + CStr(koushinBi) +
    "[タブ]M010=" + "サンプル社基準" + "[タブ]" + "M900=" + "名称=サンプル社基準" +
    "[セミコロン]規格=[セミコロン]数量=1[セミコロン]算定数量=1[セミコロン]単価= [セミコロン]備考=[セミコロン]ガイダンス=")

            For Each strLIne As String In Split(txt, vbCrLf)

                Dim cols() As String = Split(strLIne, ",")

                ' The first two rows with more than 17 columns are reported and skipped. The third
                ' one aborts the import.
                If cols.Length > 17 Then
                    lyersCount += 1
                    If lyersCount > 2 Then
                        MessageBox.Show("読込めない形式のデータが多数発生したので強制終了します")
                        Return False
                    End If
                    MessageBox.Show(CStr(lyersNum + 4) + "行目は登録にないデータ数です")
                    Continue For
                End If

                ' A row with non-blank column 0 is kept only when it contains one of the two
                ' marker words. Rows with a blank column 0 go on.
                If (Not String.IsNullOrWhiteSpace((cols(0))) AndAlso Not cols(0).Contains("共通仮設費") AndAlso Not cols(0).Contains("補助工法")) Then
                    Continue For
                End If

                ' Blank lines split into a single column and are dropped here. Column 9 supplies
                ' partCd (A014).
                If cols.Length = 1 OrElse String.IsNullOrWhiteSpace(cols(9)) Then
                    Continue For
                End If

                partCd = cols(9)
                lyersNum += 1

                Dim lyersCount2 = -1
                Dim lyersKey = ""
                ' The index of the first non-blank column is the depth, and that cell's text
                ' becomes the item name. Marker rows therefore have depth 0.
                For Each strHead As String In Split(strLIne, ",")
                    lyersCount2 += 1
                    If Not (String.IsNullOrWhiteSpace(strHead)) Then
                        lyersNumOld = lyersCount2
                        lyersKey = strHead
                        Exit For
                    End If
                Next

                Dim lyersCnt = -1
                Dim zero = -1
                ' lyersCnt is added to lyersNum to make L001. From depth 2 up, zero equals the
                ' previous depth's lyersCnt, so parent slot plus zero rebuilds the parent's L001.
                Select Case lyersNumOld

                    Case 1
                        lyersCnt = 100000
                        zero = 10000
                    Case 2
                        lyersCnt = 1000000
                        zero = 100000
                    Case 3
                        lyersCnt = 10000000
                        zero = 1000000
                    Case 4
                        lyersCnt = 100000000
                        zero = 10000000
                    Case Else
                        lyersCnt = 100000000 * (lyersNumOld - 3)
                        zero = 100000000 * (lyersNumOld - 4)
                End Select

                ' Going deeper resets the child sequence so the first child gets 1. Going back up
                ' keeps the counter, so siblings continue their numbering.
                If Not lyersNumSave = lyersNumOld Then
                    If lyersNumSave = -1 Then
                        lyersNumSave = 0
                    End If
                    lyersCntSave = maxLayerCnt(lyersNumSave)
                    If lyersNumSave < lyersNumOld Then
                        cntLayarSech(lyersNumOld) = 0
                    End If
                    lyersNumSave = lyersNumOld
                End If

                ' Records this row as the newest entry at its depth, so later child rows read it
                ' as their parent.
                maxLayerCnt(lyersNumOld) = lyersNum
                cntLayarSech(lyersNumOld) += 1

                ' Example: a depth-1 row with lyersNum 4 gets L001 100004. A depth-2 row after it,
                ' with lyersNum 5, gets L001 1000005 and L002 4+100000=100004.
                nowLayerNo = lyersNum + lyersCnt
                If lyersNumOld = 0 Then
                    lyersCntSave = 101
                Else
                    lyersCntSave = maxLayerCnt(lyersNumOld - 1) + zero
                End If
                ' Depth 0 (101) and any smaller parent id are raised to 10002, the last header
                ' record.
                If lyersCntSave < 10002 Then
                    lyersCntSave = 10002
                End If
                nowSeqNo = cntLayarSech(lyersNumOld)

                ' With no column 12: a row whose column 8 is not "1" gets style C/K. Otherwise it
                ' gets E when column 10 holds a price, and A when it does not.
                If cols.Length <= 12 OrElse String.IsNullOrWhiteSpace(cols(12)) Then
                    If Not cols(8) = "1" Then                   'A008で計算数量となっていないのは多くファイルで異なる
                        ' This reads the slot two levels up, or slot 0 at depths 0 and 1. At depths 1
                        ' and 2 that is the header marker, so rows under 補助工法 get clsTeian 0.
                        If maxLayerCnt(Math.Max(lyersNumOld - 2, 0)) = 20000 Then
                            clsTeian = 0
                        Else
                            clsTeian = 1
                        End If
                        keisenInfo = "C"
                        hyoujiKeisiki = "K"
                        unitNo = ""
                    Else
                        If cols.Length > 10 AndAlso Not String.IsNullOrWhiteSpace(cols(10)) Then
                            clsTeian = 1
                            keisenInfo = "E"
                            hyoujiKeisiki = " "
                            unitNo = ""
                        Else
                            clsTeian = 0
                            keisenInfo = "A"
                            hyoujiKeisiki = " "
                            unitNo = ""
                        End If
                    End If
                Else
                    If Microsoft.VisualBasic.Left(cols(12), 1) = "B" Then
                        ' This uses the same 補助工法 test as the no-column-12 branch above.
                        If maxLayerCnt(Math.Max(lyersNumOld - 2, 0)) = 20000 Then
                            clsTeian = 0
                        Else
                            clsTeian = 1
                        End If
                        keisenInfo = "B"
                        ' Mid is 1-based, so A008 takes the third character of the column-12 code,
                        ' and A010 takes the whole code.
                        hyoujiKeisiki = Mid(cols(12), 3, 1)
                        unitNo = cols(12)
                    ElseIf Microsoft.VisualBasic.Left(cols(12), 1) = "D" Then
                        clsTeian = 1
                        keisenInfo = "D"
                        hyoujiKeisiki = " "
                        unitNo = cols(12)
                    Else
                        lyersCount += 1

                        MessageBox.Show(CStr(lyersNum + 3) + "行目は登録にない表示形式です")
                    End If
                End If
                'K3.5の表示形式と太線の関係は不明
                'K6低減率表示
                Dim name = "名称="
                Dim kikaku = "[セミコロン]規格="
                ' M010 is the name alone, or the name and column 6 joined by vbCr when a spec is
                ' present.
                If Not String.IsNullOrWhiteSpace(cols(6)) Then
                    workKey = lyersKey + vbCr + cols(6)
                    name = name + lyersKey
                    kikaku = kikaku + cols(6)
                Else
                    workKey = lyersKey
                    name = name + lyersKey
                End If

                ' The "[セミコロン]" markers remain literal text here. They are converted later by
                ' KeywordHenkanToKey in 大系読込.
                Dim suryo = "[セミコロン]数量=" + cols(7)
                Dim santeiSuryo = "[セミコロン]算定数量=" + cols(8)
                Dim tanka = "[セミコロン]単価="
                If cols.Length > 10 Then
                    tanka = tanka + cols(10)
                Else
                End If
                Dim bikou = "[セミコロン]備考="
                If cols.Length > 13 Then
                    bikou = bikou + cols(13)
                Else
                End If
                Dim gaidance = "[セミコロン]ガイダンス="
                If cols.Length > 14 Then
                    gaidance = gaidance + cols(14)
                Else
                End If
                workValue = name + kikaku + suryo + santeiSuryo + tanka + bikou + gaidance
                ' Marker rows add no record. They overwrite their depth-0 slot with 10000 or
                ' 20000, so depth-1 children get L002 20000 or 30000. The marker rows still use up
                ' a lyersNum, so the T276 keys have gaps but no duplicates.
                If cols(0).Contains("共通仮設費") Then
                    maxLayerCnt(lyersNumOld) = 10000
                ElseIf cols(0).Contains("補助工法") Then
                    maxLayerCnt(lyersNumOld) = 20000
                Else
                    t.Add("T276_" + (lyersNum + 3).ToString, "L000=0[タブ]L001=" + nowLayerNo.ToString +
                  "[タブ]L002=" + lyersCntSave.ToString + "[タブ]L003=" + nowSeqNo.ToString + "[タブ]L004=" + clsTeian.ToString + "[タブ]A006=" + keisenInfo +
                  "[タブ]A007=" + CStr(groupNo) + "[タブ]A008=" + hyoujiKeisiki + "[タブ]A010=" + unitNo + "[タブ]A014=" + partCd +
                  "[タブ]D000=" + CStr(torikomiBi) + "[タブ]D001=" + CStr(koushinBi) + "[タブ]M010=" + workKey + "[タブ]M900=" + workValue)
                End If

            Next
            If Not 大系チェック() Then
                MessageBox.Show("大系データが正しくありません")
                Return False
            End If

            ' 大系読込 returns False when T000TaiKeiYomikomi does or anything throws.
            If Not 大系読込(t) Then
                MessageBox.Show("大系の読込に失敗しました")
                Return False
            End If

            ' Setting OK before Close lets the Closing handler skip the confirmation.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            Return True
        Catch ex As Exception
            ' These checks match the Japanese runtime message texts exactly. Any other message,
            ' including the same error in another language, shows the generic text with the stack
            ' trace.
            If ex.Message = "別のプロセスで使用されているため、プロセスはファイル '" + TextBox1.Text + "' にアクセスできません。" Then
                MessageBox.Show("大系データのcsvファイルを開いたままになっている場合は閉じた後に実行してください。")
                Return False
            End If
            If ex.Message = "パスに無効な文字が含まれています。" Then
                MessageBox.Show(ex.Message)
                Return False
            End If
            MessageBox.Show("〇" + ex.Message + System.Environment.NewLine + ex.StackTrace)
            Return False
        End Try
    End Function
    Private Function 大系チェック() As Boolean

        Try
            '整合性チェックができていれば
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Copies the records into a new dictionary with each value converted, then hands it off. Any
    ''' exception returns False.
    ''' </summary>
    Private Function 大系読込(dic文字列 As Dictionary(Of String, Object)) As Boolean

        Try
            Dim dic = New Dictionary(Of String, Object)
            For Each kvp In dic文字列
                dic.Add(kvp.Key, skData.KeywordHenkanToKey(kvp.Value))
            Next

            If Not (Ct.T000B.T000TaiKeiYomikomi(dic)) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub Button_キャンセル_Click(sender As Object, e As EventArgs) Handles Button_キャンセル.Click
        ' No marks a deliberate cancel, so the Closing handler does not ask for confirmation.
        DialogResult = System.Windows.Forms.DialogResult.No

        Me.Close()

    End Sub

    ''' <summary>
    ''' The prompt appears only when DialogResult is neither OK nor No, for example when the
    ''' window's close box is used.
    ''' </summary>
    Private Sub IK_Zalrovik_Views_大系読込_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If DialogResult = Windows.Forms.DialogResult.OK Then
        ElseIf DialogResult = Windows.Forms.DialogResult.No Then
        Else
            'Xボタン等で閉じる場合に出る
            Dim result As DialogResult = MessageBox.Show("大系データを選択せずに終了しますか？",
        "終了確認ダイアログ",
        MessageBoxButtons.YesNo)
            If result = DialogResult.Yes Then
                'Yes選択なら閉じる⇒そのまま
            ElseIf result = DialogResult.No Then
                ' Cancelling the event keeps the form open so the user can still choose a file.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub Button_説明文_Click(sender As Object, e As EventArgs) Handles Button_説明文.Click
        ' The button caption records the state: the width stays 684 and the height switches
        ' between 200 and 400 to hide or show the explanation.
        If Button_説明文.Text = "説明文を開く" Then
            Size = New Size(684, 400)
            Button_説明文.Text = "説明文を閉じる"
        Else
            Size = New Size(684, 200)
            Button_説明文.Text = "説明文を開く"
        End If

    End Sub
End Class
