' Resolves which system data file to use and drives the auxiliary-method and comparison-checklist
' dialogs. kaishi keeps the stored file path when it exists, and otherwise asks the user through a
' dialog. GuidanceKaishi reads registered rows in which a key whose second tab field is "0" is a
' parent A row and its B rows follow it. It turns them into one editable summary line per A row,
' shows them, and writes the changed checks and quantities into a new dictionary. 比較チェック reads a
' tab-separated outline file and writes an indented 12-column checklist, with guidance rows from
' GuidanceDataCompare, then opens the check form on that file.
Imports IH.Sekisan.IK_Zalrovik
Imports SkClasses.Common
Public Module IK_Zalrovik_ViewModels
    ''' <summary>
    ''' Shared by the methods below to read a named field out of a tab- or semicolon-delimited row
    ''' through PrmGet.
    ''' </summary>
    Private skData As New SkClasses.Common.SkStringMath.SkStringData
    Private skMath As New SkClasses.Common.SkStringMath.SkStringMath
    Private skDic As New SkClasses.Common.Dictionary
    ''' <summary>
    ''' Used only by 比較チェック to read the outline file and write the checklist file.
    ''' </summary>
    Private skFile As New SkFile.SkFile

    ''' <summary>
    ''' 大系データを取得する前処理を行う
    ''' </summary>
    ''' <param name="strFile"></param>
    ''' <returns></returns>
    Public Function kaishi(ByRef strFile As String) As Boolean
        ' One instance serves every branch and the final DialogResult check, and Finally disposes
        ' it even when an exception makes the function return False.
        Dim frm大系読込 As New IK_Zalrovik_Views_大系読込
        Try
            If String.IsNullOrWhiteSpace(strFile) Then
                '設計書に大系ファイルの包含がない場合は、開いて選択させる
                frm大系読込.StartPosition = FormStartPosition.CenterParent
                frm大系読込.Icon = My.Resources.ico1019
                Call frm大系読込.ShowDialog()
                If frm大系読込.DialogResult = DialogResult.OK Then
                    ' The chosen path goes back through ByRef only when the dialog ends with OK;
                    ' otherwise strFile stays blank and the function returns False.
                    strFile = frm大系読込.TextBox1.Text
                End If
            Else
                Dim blnExists = System.IO.File.Exists(strFile)
                If blnExists = False Then
                    Call MessageBox.Show("設計書作成時に使用した大系のファイル名または、保存場所が変更されています。" &
                                         System.Environment.NewLine &
                                         "前回使用した大系データのファイル名は" & strFile & "でした。")
                    '設計書にあった大系がなかった場合は、開いて選択させる
                    frm大系読込.StartPosition = FormStartPosition.CenterParent
                    Call frm大系読込.ShowDialog()
                    ' Unlike the blank-path branch, the text box is copied back whatever the
                    ' dialog result, so a cancelled dialog can still change strFile while the
                    ' function returns False.
                    strFile = frm大系読込.TextBox1.Text
                Else
                    '設計書に大系ファイルの包含があった場合は、
                    frm大系読込.TextBox1.Text = strFile
                    ' No dialog is shown on this path, so the result below depends only on the
                    ' DialogResult the form holds after this call.
                    frm大系読込.TaikeiDataYomikomi(strFile)
                End If
            End If


            If frm大系読込.DialogResult = DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            frm大系読込.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns True both when nothing changes and after a write-back; it returns False only when an
    ''' exception is caught, and in that case the ByRef dictionary keeps its original object.
    ''' </summary>
    Public Function GuidanceKaishi(ByVal str設計書名称 As String, ByRef dic設計書登録済みデータ As System.Collections.Generic.Dictionary(Of String, Object)) As Boolean
        Try
            '現時点で積算結果の状態を文字列にする
            '現時点での登録済みデータを整える
            Dim strCode As String = ""
            ' down counts A rows and later sizes the list box; up holds the previous A row's first
            ' key field and, while it is still "-1", means no A row has been seen, so nothing is
            ' flushed yet.
            Dim down As Integer = 0
            Dim up As String = "-1"
            Dim a As String = ""
            Dim b_subコード As String = ""
            Dim b_sub名称 As String = ""
            Dim b_sub単位 As String = ""
            Dim b_sub数量 As String = ""
            Dim b_subリンク As String = ""
            Dim a_idx As Integer = -1
            Dim b_現時点 As String = ""

            'フォームに表示する
            Dim frm補助工法リスト As New IK_Zalrovik_ガイダンス
            For Each pair As KeyValuePair(Of String, Object) In dic設計書登録済みデータ
                Dim aryCode As String() = Split(pair.Key, vbTab)
                Dim row設計書登録済みデータ As String = pair.Value.ToString()
                If aryCode(1).Trim = "0" Then
                    If up <> "-1" Then
                        ' Flushes the previous A row's line before a new one starts, e.g. A "X"
                        ' with B names b1,b2, units m,m and quantities 3,0 gives
                        ' "X=b1,b2<TAB>単位=m,m<TAB>数量=3,0".
                        b_現時点 &= a & "=" & b_sub名称 & vbTab & "単位=" & b_sub単位 & vbTab & "数量=" & b_sub数量 & vbCrLf
                        b_subコード = ""
                        b_sub名称 = ""
                        b_sub単位 = ""
                        b_sub数量 = ""
                        b_subリンク = ""
                    End If
                    up = aryCode(0).Trim
                    a = skData.PrmGet(row設計書登録済みデータ, "A010", vbTab)
                    ' Each A row becomes one list item in the same order as its summary line, so
                    ' item index, line index and A-row order stay aligned for the write-back; I010
                    ' "0" leaves the item unchecked and any other value checks it.
                    frm補助工法リスト.CheckedListBox1.Items.Add(a)
                    a_idx += 1
                    If skData.PrmGet(row設計書登録済みデータ, "I010", vbTab).Trim = "0" Then
                        frm補助工法リスト.CheckedListBox1.SetItemChecked(a_idx, False)
                    Else
                        frm補助工法リスト.CheckedListBox1.SetItemChecked(a_idx, True)
                    End If
                    down += 1
                Else
                    '以下、繰り返し処理でＢの情報を結合する
                    If b_subコード <> "" Then
                        b_subコード &= ","
                        b_sub名称 &= ","
                        b_sub単位 &= ","
                        b_sub数量 &= ","
                        b_subリンク &= ","
                    End If
                    b_subコード &= skData.PrmGet(row設計書登録済みデータ, "A010", vbTab).Trim
                    b_sub名称 &= skData.PrmGet(row設計書登録済みデータ, "A012", vbTab).Trim
                    b_sub単位 &= skData.PrmGet(row設計書登録済みデータ, "A013", vbTab).Trim
                    b_sub数量 &= skData.PrmGet(row設計書登録済みデータ, "C010", vbTab).Trim
                    b_subリンク &= skData.PrmGet(row設計書登録済みデータ, "I010", vbTab).Trim
                End If
            Next
            '最後のそれぞれに値の入っているAの情報を結合する
            b_現時点 &= a & "=" & b_sub名称 & vbTab & "単位=" & b_sub単位 & vbTab & "数量=" & b_sub数量

            frm補助工法リスト.Label3.Text = b_現時点
            frm補助工法リスト.Label1.Text &= System.Environment.NewLine & str設計書名称
            ' 42 pixels per A row plus 4, e.g. 3 rows give 130.
            frm補助工法リスト.CheckedListBox1.Height = 42 * down + 4
            frm補助工法リスト.Icon = My.Resources.ico1019
            ' Snapshot of the checked indices before showing, e.g. "0,2", compared after the
            ' dialog to detect check changes.
            Dim b_チェック As String = String.Join(",", frm補助工法リスト.CheckedListBox1.CheckedIndices.Cast(Of Integer))
            frm補助工法リスト.ShowDialog()

            ' Any result other than OK leaves the caller's dictionary untouched but still reports
            ' success.
            If frm補助工法リスト.DialogResult <> DialogResult.OK Then
                frm補助工法リスト.Dispose()
                Return True
            End If
            ' The write-back runs when the label text or a check box changed.
            If b_現時点 = frm補助工法リスト.Label3.Text AndAlso b_チェック = String.Join(",", frm補助工法リスト.CheckedListBox1.CheckedIndices.Cast(Of Integer)) Then
                frm補助工法リスト.Dispose()
                Return True
            End If

            Dim f_aryCode_index As Integer = -1
            Dim f数量配列_index As Integer = -1
            Dim dic設計書登録済みデータAftr As New System.Collections.Generic.Dictionary(Of String, Object)
            Dim b_change_list As String = frm補助工法リスト.Label3.Text

            Dim results() As String = Split(b_change_list, vbCrLf)
            ' Second pass over the same unmodified dictionary, so rows come in the same order as
            ' in the first pass and f_aryCode_index matches list item and summary line indices;
            ' the first entry must be an A row, since a B row at index -1 would throw.
            For Each pair As KeyValuePair(Of String, Object) In dic設計書登録済みデータ
                Dim aryCode As String() = Split(pair.Key, vbTab)
                Dim row設計書登録済みデータ As String = pair.Value.ToString 'より前の画面で入力された情報を１行分取得
                If aryCode(1).Trim = "0" Then
                    ' A行
                    f_aryCode_index += 1
                    ' Reset per A row, so that row's B rows take quantities 0, 1, 2… from its own
                    ' comma list.
                    f数量配列_index = -1
                    If frm補助工法リスト.CheckedListBox1.GetItemChecked(f_aryCode_index) = False Then
                        row設計書登録済みデータ = IK_Zalrovik_ガイダンス.strChange_A_Part(row設計書登録済みデータ, "I010", "0")
                    Else
                        row設計書登録済みデータ = IK_Zalrovik_ガイダンス.strChange_A_Part(row設計書登録済みデータ, "I010", "1")
                    End If
                    dic設計書登録済みデータAftr.Add(pair.Key, row設計書登録済みデータ)
                Else
                    ' Reads the edited 数量 list from this A row's summary line; the edited text
                    ' must keep one line per A row and at least as many comma entries as B rows,
                    ' or the indexing throws and the catch returns False.
                    Dim str数量 As String = skData.PrmGet(results(f_aryCode_index), "数量", vbTab)
                    Dim aryStr数量 As String() = Split(str数量, ",")
                    f数量配列_index += 1
                    row設計書登録済みデータ = IK_Zalrovik_ガイダンス.strChange_A_Part(row設計書登録済みデータ, "C010", aryStr数量(f数量配列_index))

                    ' Only the exact string "0" turns the B row's I010 off, e.g. "0" gives I010 0,
                    ' while "3" or "0.0" gives 1.
                    If aryStr数量(f数量配列_index) = "0" Then
                        row設計書登録済みデータ = IK_Zalrovik_ガイダンス.strChange_A_Part(row設計書登録済みデータ, "I010", "0")
                    Else
                        row設計書登録済みデータ = IK_Zalrovik_ガイダンス.strChange_A_Part(row設計書登録済みデータ, "I010", "1")
                    End If
                    dic設計書登録済みデータAftr.Add(pair.Key, row設計書登録済みデータ.Trim(vbTab))
                End If
            Next
            ' Replacing the ByRef argument hands the caller the rebuilt dictionary, with the same
            ' keys added in the same order.
            dic設計書登録済みデータ = dic設計書登録済みデータAftr
            frm補助工法リスト.Dispose()

            Return True

        Catch ex As Exception
            MessageBox.Show("補助工法の詳細の変更に失敗しました。" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 設計書のテキストから比較チェック用のチェックリストを作成する
    ''' </summary>
    ''' <param name="str大系テキストパス"></param>
    ''' <returns></returns>
    Public Function 比較チェック(ByVal str大系テキストパス As String) As Boolean
        Try
            ' Path.Combine receives one already-joined string, so the path is simply the folder
            ' plus "\IK_比較チェック.txt"; the output path below is built the same way.
            Dim file As String = System.IO.Path.Combine(str大系テキストパス & "\IK_比較チェック.txt")
            Dim flgExists As Boolean = System.IO.File.Exists(file)
            If flgExists = False Then
                Call MessageBox.Show("設計書のテキスト変換に失敗しました。")
                Return False
            End If

            Dim skImport2 As String = ""
            Call skFile.Textfile_Input(file, skImport2) 'ファイル読み込み
            'm_Dictionary情報を整える
            Dim NewFolder As String = ""
            Dim H2Count As Integer = 0
            Dim CodeCount As Integer = 0
            ' 10 means no subtree is being skipped; any other value is the level of a row whose
            ' deeper descendants are dropped.
            Dim levelMemory As Integer = 10

            For Each s As String In Split(skImport2, vbCrLf)
                If String.IsNullOrWhiteSpace(s) Then Continue For
                ' A 階層番号 that is not an integer makes CInt throw, which ends the method through
                ' the catch with False.
                Dim Nest As Integer = CInt(skData.PrmGet(s, "階層番号", vbTab).Trim)
                ' Rows deeper than the remembered level are skipped; the first row at that level
                ' or shallower ends the skip and is handled normally.
                If levelMemory <> 10 Then
                    If Nest > levelMemory Then
                        Continue For
                    Else
                        levelMemory = 10 'リセット
                    End If
                End If
                Dim Code As String = skData.PrmGet(s, "コード", vbTab)
                ' A row whose code contains 特単表 or starts with B is still output but hides its
                ' deeper children, e.g. a B row at level 2 drops the following level 3 and 4 rows
                ' until the next row at level 2 or above.
                If Code.Contains("特単表") Then
                    levelMemory = Nest
                ElseIf Left(Code, 1) = "B" Then
                    levelMemory = Nest
                ElseIf Code = "" Then
                    Continue For
                ElseIf Code = "経費" Then
                    Continue For
                End If
                CodeCount += 1
                Dim idx As String = CodeCount.ToString
                Dim Name As String = skData.PrmGet(s, "名称", vbTab).Trim
                Name = Name.Trim("/")

                ' Each outline row has 12 tab-separated fields, with the sequence number first and
                ' the name in field Nest+1, e.g. level 2 puts it in the fourth field after two
                ' empty ones.
                Select Case Nest
                    Case 0
                        NewFolder &= idx & vbTab & Name & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                    Case 1
                        NewFolder &= idx & vbTab & vbTab & Name & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                    Case 2
                        NewFolder &= idx & vbTab & vbTab & vbTab & Name & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                    Case 3
                        NewFolder &= idx & vbTab & vbTab & vbTab & vbTab & Name & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                    Case 4
                        NewFolder &= idx & vbTab & vbTab & vbTab & vbTab & vbTab & Name & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                    Case 5
                        NewFolder &= idx & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Name & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                    Case Else
                        'エラー処理
                        H2Count += 1
                        If H2Count < 2 Then
                            Call MessageBox.Show("行目の項目は、階層が設定数を超えています。")
                            Continue For

                        Else
                            Call MessageBox.Show("表示限界を超えている項目が多数あるためチェックリストの作成を強制終了します")
                            Return False

                        End If
                End Select

                Dim str補助工法 As String = skData.PrmGet(s, "補助工法", vbTab)
                If Not String.IsNullOrWhiteSpace(str補助工法) Then
                    ' Guidance rows are appended directly under the outline row that carries them.
                    NewFolder &= GuidanceDataCompare(str補助工法)
                Else
                    'フォルダ行
                End If
            Next
            Call skFile.Textfile_Output(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(file) & "\比較チェック用設計書.txt"), NewFolder)


            Dim strFile出力 As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(file) & "\比較チェック用設計書.txt")
            Dim flgExists出力 As Boolean = System.IO.File.Exists(strFile出力)
            ' Existence is checked again after writing, so a failed write stops before the check
            ' form opens.
            If flgExists出力 = False Then
                Call MessageBox.Show("チェックリストの作成に失敗しました。")
                Return False
            End If
            '画面を作成
            Dim frm出力する As New IK_Zalrovik_積算結果のガイダンス情報チェック
            frm出力する.str大系テキストパス = str大系テキストパス
            Call frm出力する.ShowDialog()

            If frm出力する.DialogResult = DialogResult.OK Then
                'チェックリスト作成データより、データを再構築する

            End If
            frm出力する.Dispose()


            Return True
        Catch ex As Exception
            Call MessageBox.Show(ex.Message & System.Environment.NewLine & ex.StackTrace)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' ガイダンスデータをチェックシート用に変換する
    ''' </summary>
    ''' <param name="str設計書登録済みデータ"></param>
    ''' <returns></returns>
    Public Function GuidanceDataCompare(ByVal str設計書登録済みデータ As String) As String
        Dim b_code As String = ""
        Dim b_name As String = ""
        Dim b_unit As String = ""
        Dim b_link As Double 'リンクあり=1　１以外＝リンクなし
        Dim ret As String = ""

        Try
            ' Records are split on the literal text [改行], and fields on ";". A C010 that is not
            ' a number counts as 0.
            Dim ar工法 As String() = Split(str設計書登録済みデータ, "[改行]")
            For Each s As String In ar工法
                If Not String.IsNullOrWhiteSpace(s) Then
                    b_code = skData.PrmGet(s, "A010", ";").Trim
                    ' A trailing slash such as "K01/" becomes "K01"; once this branch runs, Trim
                    ' also strips any leading slashes.
                    If Right(b_code, 1) = "/" Then
                        b_code = b_code.Trim("/"c)
                    End If
                    b_name = skData.PrmGet(s, "A012", ";").Trim
                    b_unit = skData.PrmGet(s, "A013", ";").Trim
                    b_link = Val(skData.PrmGet(s, "C010", ";").Trim)
                    ' Without A012 a marker row puts (ガイダンス) in the second field and the code in
                    ' the eighth, with no mark; with A012 the name goes in the ninth field, the
                    ' C010 value in the tenth, and 〇 for non-zero or × for zero in the eleventh,
                    ' e.g. C010 "2" gives 2 and 〇.
                    If String.IsNullOrWhiteSpace(b_name) Then
                        'Ｂ行の情報がない　≒　計上されていない
                        ret &= vbTab & "(ガイダンス)" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & b_code & vbTab & vbTab & vbTab & vbTab & vbCrLf
                    Else
                        'Ｂ行の情報がある
                        If b_link = 0 Then
                            'Ｂ行の情報なし
                            ret &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & b_name & vbTab & b_link & vbTab & "×" & vbCrLf
                        Else
                            'Ｂ行の情報あり
                            ret &= vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & b_name & vbTab & b_link & vbTab & "〇" & vbCrLf
                        End If
                    End If
                End If
            Next
            Return ret
        Catch ex As Exception
            Call MessageBox.Show("以下の理由で読込に失敗しました。" & System.Environment.NewLine & ex.Message)
            Return ""
        End Try
    End Function
End Module
