''' <summary>大系読込: a taikei CSV reaches the host, from a path or through the dialog.</summary>
Public Class TaikeiTests

    ''' <summary>A CSV row: the name in the column of its depth, then 規格, 数量, 算定数量, part code, 単価, display code, 備考, ガイダンス.</summary>
    Private Shared Function Row(ByVal depth As Integer, ByVal name As String, Optional ByVal kikaku As String = "", Optional ByVal santei As String = "1",
                                Optional ByVal part As String = "P", Optional ByVal tanka As String = "", Optional ByVal code As String = "",
                                Optional ByVal bikou As String = "", Optional ByVal columns As Integer = 15) As String
        ' Unset elements stay Nothing, which String.Join writes as empty. Column 7 is always "1",
        ' and columns 11 and 14 stay empty, so Row(1, "仮設工") gives ",仮設工,,,,,,1,1,P,,,,,".
        Dim cols(columns - 1) As String
        cols(depth) = name : cols(6) = kikaku : cols(7) = "1" : cols(8) = santei : cols(9) = part
        cols(10) = tanka : cols(12) = code : cols(13) = bikou
        Return String.Join(",", cols)
    End Function

    Private Shared Function Csv(ParamArray rows As String()) As String
        ' GetTempFileName creates an empty file; the ".csv" path beside it is a second, new file,
        ' and both are left behind.
        Dim path As String = IO.Path.GetTempFileName() & ".csv"
        File.WriteAllText(path, String.Join(vbCrLf, rows) & vbCrLf)
        Return path
    End Function

    ''' <summary>Calls kaishi and returns what the host stand-in was handed: key to value, one a line.</summary>
    Private Shared Function Load(ByVal path As String, ByRef result As Boolean) As Dictionary(Of String, String)
        ' The host's data is read back from Console output, so Console.Out is swapped for a
        ' StringWriter around the call.
        Dim out As New StringWriter, saved As TextWriter = Console.Out
        Console.SetOut(out)
        Try
            Using New UiDriver
                result = IK_Zalrovik_ViewModels.kaishi(path)
            End Using
        Finally
            ' Console.Out is restored in Finally, so a throwing kaishi does not leave later tests
            ' writing into this writer.
            Console.SetOut(saved)
        End Try
        ' Each line is split at its first tab; ToDictionary throws on a repeated key, so a
        ' duplicate fails the test.
        Return out.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries).ToDictionary(
            Function(l) l.Substring(0, l.IndexOf(vbTab)), Function(l) l.Substring(l.IndexOf(vbTab) + 1))
    End Function

    Private Shared Function Field(ByVal value As String, ByVal key As String) As String
        Return value.Split(CChar(vbTab)).First(Function(f) f.StartsWith(key & "=")).Substring(key.Length + 1)
    End Function

    <Fact>
    Public Sub Kaishi_HandsAnExistingCsvToTheHost()
        Dim result As Boolean
        Dim t = Load(Csv(Row(0, "共通仮設費"), Row(1, "仮設工", kikaku:="枠組[タブ]本足場", bikou:="備考[セミコロン]あり")), result)
        Assert.True(result)
        ' 共通仮設費 at depth 0 gets no record of its own, so the single depth-1 row is T276_5, after
        ' the three header records.
        Assert.Equal({"T276_1", "T276_2", "T276_3", "T276_5"}, t.Keys)
        Assert.Equal("10000", Field(t("T276_1"), "L001"))
        ' [タブ] becomes a tab both in M010, where the name and 規格 are joined by CR, and in M900;
        ' [セミコロン] puts a bare ";" inside M900's 備考 field.
        Assert.Contains(vbTab & "M010=仮設工" & vbCr & "枠組" & vbTab & "本足場" & vbTab & "M900=名称=仮設工;規格=枠組" & vbTab & "本足場;", t("T276_5"))
        Assert.EndsWith(";数量=1;算定数量=1;単価=;備考=備考;あり;ガイダンス=", t("T276_5"))
    End Sub

    <Fact>
    Public Sub Records_ChainToTheirParents_AndDisplayCodesSetTheirForm()
        Dim result As Boolean
        Dim t = Load(Csv(Row(0, "共通仮設費"), Row(1, "仮設工"), Row(2, "足場工", santei:="0", code:="BX5"), Row(3, "養生", santei:="0", code:="D01"),
                         Row(3, "ネット", santei:="2"), Row(2, "部品なし", part:=""), Row(2, "単価あり", tanka:="100"), Row(1, "土工"),
                         Row(0, "補助工法"), Row(1, "補助"), Row(2, "補助の下", santei:="0")), result)
        Assert.True(result)
        Dim seen As String() = t.Keys.Skip(3).Select(Function(k) k & " " & String.Join(" ", {"L001", "L002", "L003", "L004", "A006", "A008", "A010"}.Select(Function(f) Field(t(k), f)))).ToArray()
        ' Read as numbers, the expected values work like this. Depth-0 rows get no key but open
        ' groups 20000 and 30000, used as L002 of their depth-1 rows. L001 is 10^(depth+4) plus a
        ' running row count, so 足場工 (third row, depth 2) gives 1000003 under its parent's 100002.
        ' L003 counts siblings. 単価あり gets no key and no count, so 土工 is T276_10 with count 7.
        Assert.Equal({"T276_5 100002 20000 1 0 A   ",
                      "T276_6 1000003 100002 1 1 B 5 BX5",
                      "T276_7 10000004 1000003 1 1 D   D01",
                      "T276_8 10000005 1000003 2 1 C K ",
                      "T276_9 1000006 100002 2 1 E   ",
                      "T276_10 100007 20000 2 0 A   ",
                      "T276_12 100009 30000 1 0 A   ",
                      "T276_13 1000010 100009 1 0 C K "}, seen)
    End Sub

    <Fact>
    Public Sub DepthOneForms_AndRowsOfElevenColumns_AreLoaded()
        Dim result As Boolean
        ' The last row is given raw with only eleven columns, ending at 単価, and is still expected
        ' to load, as T276_7.
        Dim t = Load(Csv(Row(0, "補助工法"), Row(1, "計算", santei:="0"), Row(1, "足場", code:="BX5"), ",,短い,,,,,1,1,P,100"), result)
        Assert.True(result)
        Dim seen As String() = t.Keys.Skip(3).Select(Function(k) k & " " & String.Join(" ", {"L004", "A006", "A008"}.Select(Function(f) Field(t(k), f)))).ToArray()
        Assert.Equal({"T276_5 0 C K", "T276_6 0 B 5", "T276_7 1 E  "}, seen)
    End Sub

    <Fact>
    Public Sub OverLongRows_AreSkippedWithAMessage_AndTheThirdEndsTheLoad()
        Dim result As Boolean
        Using ui As New UiDriver
            ui.Answer(DialogResult.OK)
            ' The 18-column row is reported as 4行目 and takes no number, so the next row, 仮設工, is
            ' T276_4.
            Dim t = Load(Csv(Row(1, "長い", columns:=18), Row(1, "仮設工")), result)
            Assert.True(result)
            Assert.Equal({"4行目は登録にないデータ数です"}, ui.Messages)
            Assert.Equal("T276_4", t.Keys.Last())
        End Using
        Using ui As New UiDriver
            ui.Answer(DialogResult.OK).Answer(DialogResult.OK).Answer(DialogResult.OK)
            ' A third over-long row ends the load: the result is False, nothing reaches the host,
            ' and the third message says so.
            Dim t = Load(Csv(Row(1, "長い", columns:=18), Row(1, "長い", columns:=19), Row(1, "長い", columns:=18), Row(1, "仮設工")), result)
            Assert.False(result)
            Assert.Empty(t)
            Assert.Equal("読込めない形式のデータが多数発生したので強制終了します", ui.Messages(2))
        End Using
    End Sub

    <Fact>
    Public Sub MissingFile_SaysSo_ThenTheDialogLoadsThePathTyped()
        Dim path As String = Csv(Row(1, "仮設工"))
        ' No file exists at strFile, so kaishi is expected to report it and then open the dialog.
        Dim strFile As String = path & ".gone"
        Dim result As Boolean
        Using ui As New UiDriver
            ui.Answer(DialogResult.OK).OnForm(Of IK_Zalrovik_Views_大系読込)(
                Sub(f)
                    UiDriver.Find(f, "TextBox1").Text = path
                    UiDriver.Click(f, "Button_OK")
                End Sub)
            ' Output is captured here rather than through Load because Load passes its path ByVal,
            ' and the test needs kaishi to write the typed path back into strFile itself.
            Dim out As New StringWriter, saved As TextWriter = Console.Out
            Console.SetOut(out)
            result = IK_Zalrovik_ViewModels.kaishi(strFile)
            Console.SetOut(saved)
            Assert.StartsWith("設計書作成時に使用した大系のファイル名または、保存場所が変更されています。", ui.Messages(0))
            Assert.Contains("T276_4" & vbTab, out.ToString())
        End Using
        Assert.True(result)
        Assert.Equal(path, strFile)
    End Sub

    <Fact>
    Public Sub Dialog_ExplainsAndResizes_AsksBeforeTheX_AndCancelReturnsFalse()
        Dim sizes As New List(Of String)
        Using ui As New UiDriver
            ui.OnForm(Of IK_Zalrovik_Views_大系読込)(
                Sub(f)
                    UiDriver.Click(f, "Button_説明文")
                    sizes.Add(f.Height & UiDriver.Find(f, "Button_説明文").Text)
                    UiDriver.Click(f, "Button_説明文")
                    sizes.Add(f.Height & UiDriver.Find(f, "Button_説明文").Text)
                    ' Closing with the X asks first; No keeps the dialog open, so the next step
                    ' can press キャンセル.
                    f.Close()
                End Sub).Answer(DialogResult.No).OnForm(Of IK_Zalrovik_Views_大系読込)(Sub(f) UiDriver.Click(f, "Button_キャンセル"))
            ' An empty path opens the dialog directly, with no missing-file message.
            Assert.False(IK_Zalrovik_ViewModels.kaishi(""))
            Assert.Equal({"大系データを選択せずに終了しますか？"}, ui.Messages)
            Assert.Equal(0, ui.Pending)
        End Using
        Assert.Equal({"400説明文を閉じる", "200説明文を開く"}, sizes)
    End Sub
End Class
