Imports FarPoint.Win.Spread

''' <summary>比較チェック: the check sheet is built, shown, filtered and exported.</summary>
Public Class CheckTests

    ''' <summary>
    ''' One input line in the tab-separated key=value form; 補助工法 is always written, and is left
    ''' empty when no guidance is given, so Item("0", "K001", "工事費") ends in "補助工法=".
    ''' </summary>
    Private Shared Function Item(ByVal level As String, ByVal code As String, ByVal name As String, Optional ByVal guidance As String = "") As String
        Return "階層番号=" & level & vbTab & "コード=" & code & vbTab & "名称=" & name & vbTab & "補助工法=" & guidance
    End Function

    ''' <summary>
    ''' Records are split by [改行] and fields by ";". The first record, with an empty A012, is the
    ''' guidance header, and its "G100/" is expected back as "G100". The other two are detail rows
    ''' with quantities 0 and 3, expected to be marked × and 〇.
    ''' </summary>
    Private Const Guidance As String = "A010=G100/;A012=;A013=;C010=0[改行]A010=B101;A012=養生シート;A013=m2;C010=0[改行]A010=B102;A012=安全ネット;A013=m2;C010=3"

    ''' <summary>A folder holding IK_比較チェック.txt with the given lines, written with CR LF.</summary>
    Private Shared Function Folder(ParamArray lines As String()) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Directory.CreateDirectory(path)
        File.WriteAllText(IO.Path.Combine(path, "IK_比較チェック.txt"), String.Join(vbCrLf, lines) & vbCrLf)
        Return path
    End Function

    Private Shared Function Written(ByVal path As String) As String()
        ' RemoveEmptyEntries drops the empty piece after the last CR LF, so Length equals the
        ' number of rows the check wrote, as asserted with 2 and 5.
        Return File.ReadAllText(IO.Path.Combine(path, "比較チェック用設計書.txt")).Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Shared Function Grid(ByVal f As Form) As FpSpread
        Return DirectCast(UiDriver.Find(f, "FpSpread1"), FpSpread)
    End Function

    <Fact>
    Public Sub 比較チェック_WritesTheCheckFileAndShowsItsSheet()
        Dim path As String = Folder(Item("0", "K001", "工事費"), Item("1", "K011", "足場工", Guidance))
        Dim title As String = "", sheetName As String = "", headers As String = "", rows As Integer, orange As Boolean
        Using ui As New UiDriver
            ui.OnForm(Of IK_Zalrovik_積算結果のガイダンス情報チェック)(
                Sub(f)
                    title = f.Text
                    With Grid(f).ActiveSheet
                        sheetName = .SheetName
                        rows = .RowCount
                        headers = String.Join(",", Enumerable.Range(0, .ColumnCount).Select(Function(c) .ColumnHeader.Cells(0, c).Text))
                        ' Rows 3 and 4 are the 養生シート (quantity 0) and 安全ネット (quantity 3) details;
                        ' only the zero row's 明細名称 cell is expected in orange.
                        orange = .Cells(3, 8).ForeColor = Drawing.Color.Orange AndAlso .Cells(4, 8).ForeColor.IsEmpty
                    End With
                    f.Close()
                End Sub)
            Assert.True(IK_Zalrovik_ViewModels.比較チェック(path))
            ' A Pending count of 0 shows that the queued form step actually ran.
            Assert.Equal(0, ui.Pending)
        End Using
        ' Tab positions match the header's columns: 0 is the running number of item rows only, 1
        ' the level-0 name, 2 to 6 levels 1 to 5, 7 the guidance code, and 8 to 10 the detail
        ' name, quantity and mark; item rows carry one extra trailing tab.
        Assert.Equal({"1" & vbTab & "工事費" & New String(CChar(vbTab), 10),
                      "2" & vbTab & vbTab & "足場工" & New String(CChar(vbTab), 9),
                      vbTab & "(ガイダンス)" & New String(CChar(vbTab), 6) & "G100" & New String(CChar(vbTab), 4),
                      New String(CChar(vbTab), 8) & "養生シート" & vbTab & "0" & vbTab & "×",
                      New String(CChar(vbTab), 8) & "安全ネット" & vbTab & "3" & vbTab & "〇"}, Written(path))
        Assert.Equal("ガイダンス設定チェック", title)
        Assert.Equal("全体表示", sheetName)
        Assert.Equal("行数,名称,レベル1,レベル2,レベル3,レベル4,レベル5,補助工法,明細名称,数量,チェック", headers)
        Assert.Equal(5, rows)
        Assert.True(orange)
    End Sub

    <Fact>
    Public Sub Levels_TakeTheirColumns_AndSkippedCodesEndAtTheSameLevel()
        ' From the assertion: the slashes around "/L0/" are dropped; the B1 and 特単表X rows stay,
        ' but the row just under each does not; 経費 and the empty-code row are absent, while the
        ' level-3 row after them returns; running numbers count kept rows only.
        Dim path As String = Folder(Item("0", "K0", "/L0/"), Item("1", "B1", "B品"), Item("2", "K2", "B品の下"), Item("1", "K1", "L1"),
                                    Item("2", "特単表X", "特単"), Item("3", "K3", "特単の下"), Item("2", "経費", "経費"), Item("2", "", "空"),
                                    Item("3", "K3", "L3"), Item("4", "K4", "L4"), Item("5", "K5", "L5"))
        Using ui As New UiDriver
            ui.OnForm(Of IK_Zalrovik_積算結果のガイダンス情報チェック)(Sub(f) f.Close())
            Assert.True(IK_Zalrovik_ViewModels.比較チェック(path))
        End Using
        ' Each line becomes "index:value" pairs of its non-empty fields, so only the column each
        ' name lands in is checked, e.g. the 特単 row gives "0:4|3:特単".
        Dim placed As String() = Written(path).Select(Function(l) String.Join("|", l.Split(CChar(vbTab)).Select(Function(s, i) If(s = "", "", i & ":" & s)).Where(Function(s) s <> ""))).ToArray()
        Assert.Equal({"0:1|1:L0", "0:2|2:B品", "0:3|2:L1", "0:4|3:特単", "0:5|4:L3", "0:6|5:L4", "0:7|6:L5"}, placed)
    End Sub

    <Fact>
    Public Sub RowsDeeperThanFive_TheFirstIsSkipped_TheSecondStopsBeforeAnyFile()
        ' Level 6 is past the five level columns, so one message is expected, that row is dropped,
        ' and only L0 and L1 are written.
        Dim one As String = Folder(Item("0", "K0", "L0"), Item("6", "K6", "深い"), Item("1", "K1", "L1"))
        Using ui As New UiDriver
            ui.Answer(DialogResult.OK).OnForm(Of IK_Zalrovik_積算結果のガイダンス情報チェック)(Sub(f) f.Close())
            Assert.True(IK_Zalrovik_ViewModels.比較チェック(one))
            Assert.Equal({"行目の項目は、階層が設定数を超えています。"}, ui.Messages)
        End Using
        Assert.Equal(2, Written(one).Length)

        Dim two As String = Folder(Item("0", "K0", "L0"), Item("6", "K6", "深い"), Item("7", "K7", "深い"))
        Using ui As New UiDriver
            ' No form step is queued because the sheet is expected not to open; each OK answers
            ' one of the two message boxes.
            ui.Answer(DialogResult.OK).Answer(DialogResult.OK)
            Assert.False(IK_Zalrovik_ViewModels.比較チェック(two))
            Assert.Equal("表示限界を超えている項目が多数あるためチェックリストの作成を強制終了します", ui.Messages(1))
        End Using
        Assert.False(File.Exists(IO.Path.Combine(two, "比較チェック用設計書.txt")))
    End Sub

    <Fact>
    Public Sub MissingInputOrBadLevel_ReturnFalseWithTheirMessage()
        Dim empty As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Directory.CreateDirectory(empty)
        ' The level "x" is not a number, which is expected to make the second call fail as well.
        Dim bad As String = Folder(Item("0", "K0", "L0"), Item("x", "K1", "L1"))
        Using ui As New UiDriver
            ui.Answer(DialogResult.OK).Answer(DialogResult.OK)
            Assert.False(IK_Zalrovik_ViewModels.比較チェック(empty))
            Assert.False(IK_Zalrovik_ViewModels.比較チェック(bad))
            Assert.Equal("設計書のテキスト変換に失敗しました。", ui.Messages(0))
            Assert.Equal(2, ui.Messages.Count)
        End Using
        Assert.False(File.Exists(IO.Path.Combine(bad, "比較チェック用設計書.txt")))
    End Sub

    <Fact>
    Public Sub CheckItemsOnly_ShowsTheGuidanceRows_ThenTheWholeSheetAgain()
        ' K2 has no guidance, so the filtered sheet should hold only 足場工 and its guidance rows.
        Dim path As String = Folder(Item("0", "K0", "L0"), Item("1", "K1", "足場工", Guidance), Item("1", "K2", "土工"))
        Dim filtered As String = "", label1 As String = "", label2 As String = "", back As Boolean
        Using ui As New UiDriver
            ui.OnForm(Of IK_Zalrovik_積算結果のガイダンス情報チェック)(
                Sub(f)
                    UiDriver.Click(f, "Button_チェック項目のみ表示")
                    With Grid(f).ActiveSheet
                        ' Rows are reduced to columns 0, 8 and 10. The expected "2//養生シート×/安全ネット〇"
                        ' shows 足場工 keeping its whole-sheet number 2, then the blank guidance
                        ' header row, then the details.
                        filtered = .SheetName & ":" & String.Join("/", Enumerable.Range(0, .RowCount).Select(Function(r) .Cells(r, 0).Text & .Cells(r, 8).Text & .Cells(r, 10).Text))
                    End With
                    label1 = UiDriver.Find(f, "Button_チェック項目のみ表示").Text
                    UiDriver.Click(f, "Button_チェック項目のみ表示")
                    back = Grid(f).ActiveSheet Is Grid(f).Sheets(0)
                    label2 = UiDriver.Find(f, "Button_チェック項目のみ表示").Text
                    f.Close()
                End Sub)
            IK_Zalrovik_ViewModels.比較チェック(path)
        End Using
        Assert.Equal("ガイダンス情報:2//養生シート×/安全ネット〇", filtered)
        Assert.Equal("全体を表示", label1)
        Assert.True(back)
        Assert.Equal("チェック項目のみ表示", label2)
    End Sub

    <Fact>
    Public Sub ExcelOutput_WritesAWorkbookBesideTheCheckFile()
        Dim path As String = Folder(Item("0", "K0", "L0"), Item("1", "K1", "足場工", Guidance))
        Using ui As New UiDriver
            ui.OnForm(Of IK_Zalrovik_積算結果のガイダンス情報チェック)(
                Sub(f)
                    UiDriver.Click(f, "Button_Excel出力")
                    f.Close()
                End Sub).Answer(DialogResult.OK)
            IK_Zalrovik_ViewModels.比較チェック(path)
        End Using
        Assert.Equal(5, Written(path).Length)
        ' An .xlsx file is a zip package, so the first worksheet's XML is searched directly for a
        ' header and a detail name.
        Using book As New IO.Compression.ZipArchive(IO.File.OpenRead(IO.Path.Combine(path, "比較チェック用設計書.xlsx")))
            Dim sheet As String = New StreamReader(book.GetEntry("xl/worksheets/sheet1.xml").Open()).ReadToEnd()
            Assert.Contains("チェック", sheet)
            Assert.Contains("安全ネット", sheet)
        End Using
    End Sub

    <Fact>
    Public Sub GuidanceDataCompare_GivesAGuidanceRowAndMarkedRows()
        ' With no steps queued, the driver only closes a stray dialog once its 20-second limit
        ' passes.
        Using New UiDriver
            ' Expected: the header record gives the (ガイダンス) row with G1 in column 7, and each
            ' detail gives a row of name, quantity and a mark, × for 0 or 〇 for 2; every row ends
            ' in CR LF.
            Assert.Equal(vbTab & "(ガイダンス)" & New String(CChar(vbTab), 6) & "G1" & New String(CChar(vbTab), 4) & vbCrLf &
                         New String(CChar(vbTab), 8) & "排水工" & vbTab & "0" & vbTab & "×" & vbCrLf &
                         New String(CChar(vbTab), 8) & "土留工" & vbTab & "2" & vbTab & "〇" & vbCrLf,
                         IK_Zalrovik_ViewModels.GuidanceDataCompare("A010=G1;A012=;C010=0[改行]A010=B1;A012=排水工;C010=0[改行]A010=B2;A012=土留工;C010=2"))
        End Using
    End Sub
End Class
