Imports FarPoint.Win.Spread

''' <summary>ガイダンス: quantities typed into 補助工法 come back in the host's rows.</summary>
Public Class GuidanceTests

    ''' <summary>The host's rows: A rows 足場工 (checked; B rows 10 and 0) and 掘削工 (unchecked; B rows 0, 0, 0).</summary>
    Private Shared Function Rows() As Dictionary(Of String, Object)
        ' Keys are the code, a tab and the row kind, "0" for A rows and "1" for their B rows; the
        ' tests read I010 as the check flag and C010 as the quantity inside each tab-separated
        ' value.
        Dim dic As New Dictionary(Of String, Object)
        dic.Add("K100" & vbTab & "0", "A010=足場工" & vbTab & "I010=1")
        dic.Add("B101" & vbTab & "1", "A010=B101" & vbTab & "A012=養生シート" & vbTab & "A013=m2" & vbTab & "C010=10" & vbTab & "I010=1")
        dic.Add("B102" & vbTab & "1", "A010=B102" & vbTab & "A012=安全ネット" & vbTab & "A013=m2" & vbTab & "C010=0" & vbTab & "I010=0")
        dic.Add("K200" & vbTab & "0", "A010=掘削工" & vbTab & "I010=0")
        dic.Add("B201" & vbTab & "1", "A010=B201" & vbTab & "A012=排水工" & vbTab & "A013=式" & vbTab & "C010=0" & vbTab & "I010=0")
        dic.Add("B202" & vbTab & "1", "A010=B202" & vbTab & "A012=土留工" & vbTab & "A013=m" & vbTab & "C010=0" & vbTab & "I010=0")
        dic.Add("B203" & vbTab & "1", "A010=B203" & vbTab & "A012=湧水処理" & vbTab & "A013=式" & vbTab & "C010=0" & vbTab & "I010=0")
        Return dic
    End Function

    ''' <summary>Selects the A row and clicks it, as a user does to open 補助工法.</summary>
    Private Shared Sub Pick(ByVal f As IK_Zalrovik_ガイダンス, ByVal index As Integer)
        ' Setting SelectedIndex raises no Click, so UiDriver.Click raises it through
        ' Control.OnClick, because a CheckedListBox is not a Button.
        DirectCast(UiDriver.Find(f, "CheckedListBox1"), CheckedListBox).SelectedIndex = index
        UiDriver.Click(f, "CheckedListBox1")
    End Sub

    <Fact>
    Public Sub GuidanceKaishi_BringsTheTypedQuantityBack()
        Dim dic = Rows()
        Dim shown As String = "", checks As String = "", grid As String = ""
        Using ui As New UiDriver
            ' Three steps run in order, each waiting until its form is the topmost visible one:
            ' the list form, then the 補助工法 editor opened over it by the pick, then the list form
            ' again to finish.
            ui.OnForm(Of IK_Zalrovik_ガイダンス)(
                Sub(f)
                    shown = UiDriver.Find(f, "Label1").Text
                    Dim list = DirectCast(UiDriver.Find(f, "CheckedListBox1"), CheckedListBox)
                    checks = String.Join(",", Enumerable.Range(0, list.Items.Count).Select(Function(i) list.Items(i).ToString() & list.GetItemChecked(i)))
                    Pick(f, 1)
                End Sub).OnForm(Of IK_Zalrovik_補助工法)(
                Sub(f)
                    With DirectCast(UiDriver.Find(f, "FpSpread1"), FpSpread).ActiveSheet
                        ' The expected title is the picked A row's name, and each grid row holds a
                        ' B row's name, quantity and unit.
                        grid = f.Text & ":" & String.Join("/", Enumerable.Range(0, .RowCount).Select(Function(r) .Cells(r, 0).Text & " " & .Cells(r, 1).Text & " " & .Cells(r, 2).Text))
                    End With
                    UiDriver.Type(f, 1, 1, "2.5")
                    UiDriver.Click(f, "Button_OK")
                End Sub).OnForm(Of IK_Zalrovik_ガイダンス)(Sub(f) UiDriver.Click(f, "Button_設定完了"))
            Assert.True(IK_Zalrovik_ViewModels.GuidanceKaishi("設計書A", dic))
            Assert.Equal(0, ui.Pending)
        End Using
        Assert.Equal("【選択中の項目】" & Environment.NewLine & "設計書A", shown)
        Assert.Equal("足場工True,掘削工False", checks)
        Assert.Equal("掘削工:排水工 0 式/土留工 0 m/湧水処理 0 式", grid)
        ' Expected: 2.5 replaces 土留工's C010 and its I010 turns to 1, the untouched B rows keep 0,
        ' 掘削工's A row gets I010=1, and 足場工 stays as it was.
        Assert.Equal("A010=B202" & vbTab & "A012=土留工" & vbTab & "A013=m" & vbTab & "C010=2.5" & vbTab & "I010=1", dic("B202" & vbTab & "1"))
        Assert.Equal("A010=B201" & vbTab & "A012=排水工" & vbTab & "A013=式" & vbTab & "C010=0" & vbTab & "I010=0", dic("B201" & vbTab & "1"))
        Assert.Equal("A010=掘削工" & vbTab & "I010=1", dic("K200" & vbTab & "0"))
        Assert.Equal("A010=足場工" & vbTab & "I010=1", dic("K100" & vbTab & "0"))
    End Sub

    <Fact>
    Public Sub AllZero_UnlinksTheRowsAndClearsTheCheck()
        ' 足場工's B rows hold 10 and 0, so typing 0 over the 10 leaves no quantity in any of its
        ' rows.
        Dim dic = Rows()
        Dim checkedAfter As Boolean = True
        Using ui As New UiDriver
            ui.OnForm(Of IK_Zalrovik_ガイダンス)(Sub(f) Pick(f, 0)).OnForm(Of IK_Zalrovik_補助工法)(
                Sub(f)
                    UiDriver.Type(f, 0, 1, "0")
                    UiDriver.Click(f, "Button_OK")
                End Sub).OnForm(Of IK_Zalrovik_ガイダンス)(
                Sub(f)
                    ' The check is read after the editor has closed and is expected to be cleared.
                    checkedAfter = DirectCast(UiDriver.Find(f, "CheckedListBox1"), CheckedListBox).GetItemChecked(0)
                    UiDriver.Click(f, "Button_設定完了")
                End Sub)
            Assert.True(IK_Zalrovik_ViewModels.GuidanceKaishi("設計書A", dic))
        End Using
        Assert.False(checkedAfter)
        Assert.EndsWith("C010=0" & vbTab & "I010=0", dic("B101" & vbTab & "1").ToString())
        Assert.Equal("A010=足場工" & vbTab & "I010=0", dic("K100" & vbTab & "0"))
    End Sub

    <Fact>
    Public Sub ACheckChangedAlone_IsWrittenBack()
        Dim dic = Rows()
        Using ui As New UiDriver
            ui.OnForm(Of IK_Zalrovik_ガイダンス)(
                Sub(f)
                    ' The check is set directly, with no editor, so only the A row's I010 should
                    ' change.
                    DirectCast(UiDriver.Find(f, "CheckedListBox1"), CheckedListBox).SetItemChecked(1, True)
                    UiDriver.Click(f, "Button_設定完了")
                End Sub)
            Assert.True(IK_Zalrovik_ViewModels.GuidanceKaishi("設計書A", dic))
        End Using
        Assert.Equal("A010=掘削工" & vbTab & "I010=1", dic("K200" & vbTab & "0"))
        ' A fresh Rows() serves as the reference because dic itself was edited in place.
        Assert.Equal(Rows()("B101" & vbTab & "1"), dic("B101" & vbTab & "1"))
    End Sub

    <Fact>
    Public Sub CancelAndTheXPrompt_LeaveTheRowsAsTheyWere()
        Dim dic = Rows()
        ' before holds the same reference, so Assert.Same checks that the dictionary was not
        ' replaced, while Assert.Equal against a fresh Rows() checks its contents.
        Dim before = dic
        Using ui As New UiDriver
            ' The 7 typed into the editor is cancelled. The X on the list form then raises a save
            ' prompt, answered Cancel, which keeps the form open, and 設定キャンセル ends it.
            ui.OnForm(Of IK_Zalrovik_ガイダンス)(Sub(f) Pick(f, 0)).OnForm(Of IK_Zalrovik_補助工法)(
                Sub(f)
                    UiDriver.Type(f, 0, 1, "7")
                    UiDriver.Click(f, "Button_キャンセル")
                End Sub).OnForm(Of IK_Zalrovik_ガイダンス)(Sub(f) f.Close()).Answer(DialogResult.Cancel).OnForm(Of IK_Zalrovik_ガイダンス)(
                Sub(f) UiDriver.Click(f, "Button_設定キャンセル"))
            Assert.True(IK_Zalrovik_ViewModels.GuidanceKaishi("設計書A", dic))
            Assert.Equal(0, ui.Pending)
            ' Only the opening words of the prompt are checked.
            Assert.StartsWith("変更した内容は保存しますか？", ui.Messages(0))
        End Using
        Assert.Same(before, dic)
        Assert.Equal(Rows(), dic)
    End Sub

    <Fact>
    Public Sub strChange_A_Part_ReplacesTheField_OrLeavesTheTextWithAMessage()
        ' The form is created but never shown; strChange_A_Part is called as a plain method.
        Dim frm As New IK_Zalrovik_ガイダンス
        Using ui As New UiDriver
            Assert.Equal("A010=足場工" & vbTab & "I010=0", frm.strChange_A_Part("A010=足場工" & vbTab & "I010=1", "I010", "0"))
            ui.Answer(DialogResult.OK)
            ' C010 is not a field of this text, so the text is expected back unchanged with a
            ' message box, which the queued OK closes.
            Assert.Equal("A010=足場工", frm.strChange_A_Part("A010=足場工", "C010", "5"))
            Assert.Equal({"この項目では使えません。"}, ui.Messages)
        End Using
    End Sub
End Class
