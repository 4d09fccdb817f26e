' Shows a tab-separated comparison file from the folder in str大系テキストパス in a Spread grid and lets
' the user narrow it to flagged rows or export it to Excel. Load fills sheet 0 from the text file,
' and Shown then colours rows marked "×" in column 10 orange. The filter button builds a second
' sheet from sheet 0 on first use and afterwards only switches sheets. ActiveSheetChanged keeps
' the button caption in step with the active sheet, and the button handler reads that caption to
' decide which way to switch.
Imports System.IO
Imports H2Classes.Model

Public Class IK_Zalrovik_積算結果のガイダンス情報チェック
    ''********************************************************************************
    ''*
    ''* クラス名        :  比較チェックフォーム
    ''* クラス概要      :  比較チェックの結果を表示するフォーム
    ''*
    ''* 作成日時        :  2022/05/16
    ''********************************************************************************

#Region "変数定義"
    ''' <summary>
    ''' Folder that holds both the input text file and the exported workbook; Load reads it, so it
    ''' must be set before the form is shown.
    ''' </summary>
    Public Property str大系テキストパス As String = ""

    ''' <summary>
    ''' TryCast leaves this Nothing when the AppDomain slot "variable" is unset or holds another
    ''' type, instead of throwing.
    ''' </summary>
    Private Global_Variable As Global_Variable = TryCast(AppDomain.CurrentDomain.GetData("variable"), H2Classes.Model.Global_Variable)

#End Region

    Private Sub IK_Zalrovik_積算結果のガイダンス情報チェック_Load(sender As Object, e As EventArgs) Handles Me.Load


        Try
            FpSpread1.Sheets.Count = 1
            With FpSpread1.Sheets(0)
                .SheetName = "全体表示"
                .RowCount = 0
                .ColumnCount = 0
                ' Path.Combine with one argument returns it unchanged, so the separator comes only
                ' from the "\" in the literal.
                Dim str結合テキストパス As String = Path.Combine(str大系テキストパス + "\比較チェック用設計書.txt")
                ' Rows split on newlines and columns on tabs with no header rows, so the sheet
                ' size comes from the file; the counts were zeroed first so no designer rows or
                ' columns remain.
                .LoadTextFile(str結合テキストパス, FarPoint.Win.Spread.TextFileFlags.None, FarPoint.Win.Spread.Model.IncludeHeaders.None, Environment.NewLine, vbTab, "")
                Text = "ガイダンス設定チェック"
                ' Fixing the count at 11 after loading drops extra file columns and adds blank
                ' ones if the file is short, so column 10 is always the check column the other
                ' handlers read.
                .ColumnCount = 11
                .ColumnHeader.Cells(0, 0).Text = "行数"
                .ColumnHeader.Cells(0, 1).Text = "名称"
                .ColumnHeader.Cells(0, 2).Text = "レベル1"
                .ColumnHeader.Cells(0, 3).Text = "レベル2"
                .ColumnHeader.Cells(0, 4).Text = "レベル3"
                .ColumnHeader.Cells(0, 5).Text = "レベル4"
                .ColumnHeader.Cells(0, 6).Text = "レベル5"
                .ColumnHeader.Cells(0, 7).Text = "補助工法"
                .ColumnHeader.Cells(0, 8).Text = "明細名称"
                .ColumnHeader.Cells(0, 9).Text = "数量"
                .ColumnHeader.Cells(0, 10).Text = "チェック"
                .Columns(0).Width = 54
                .Columns(1).Width = 85
                .Columns(8).Width = 120
                .Columns(9).Width = 54
                .Columns(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Columns(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                .Columns(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                ' With protection on, locked data cells become read-only, while the header row and
                ' row-header column are unlocked.
                .Protect = True
                .ColumnHeader.Rows(0).Locked = False
                .RowHeader.Columns(0).Locked = False

                FpSpread1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
                FpSpread1.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded
            End With


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub Button_Excel出力_Click(sender As Object, e As EventArgs) Handles Button_Excel出力.Click
        Try
            Dim str出力パス As String = Path.Combine(str大系テキストパス + "\比較チェック用設計書.xlsx")
            ' An earlier workbook is deleted before SaveExcel writes to the same path.
            If File.Exists(str出力パス) Then
                ' Deleting first means the export always replaces an earlier workbook at this
                ' path.
                File.Delete(str出力パス)
            Else
            End If
            ' The workbook is written from the whole control, so it also holds the filtered sheet
            ' once that has been built.
            FpSpread1.SaveExcel(str出力パス, CType(6, FarPoint.Excel.ExcelSaveFlags))
            ' Starting a process on the .xlsx path opens it in the program that handles that file
            ' type; Using disposes only the Process object right after Start.
            Using Excel As New Process()
                Excel.StartInfo.FileName = str出力パス
                Excel.Start()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub IK_Zalrovik_積算結果のガイダンス情報チェック_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            With FpSpread1.Sheets(0)
                ' Shown runs after Load, so sheet 0 already holds the file rows; any error in this
                ' loop is swallowed without a message.
                Dim max行 As Integer = .RowCount - 1
                For i As Integer = 0 To max行
                    ' Only an exact "×" colours a row, and then every column of it, e.g. a row
                    ' whose column 10 reads "×" turns orange in all 11 cells.
                    If .Cells(i, 10).Text = "×" Then
                        Dim max列 As Integer = .ColumnCount - 1
                        For c As Integer = 0 To max列
                            .Cells(i, c).ForeColor = Color.Orange
                        Next
                    End If
                Next
            End With

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button_チェック項目のみ表示_Click(sender As Object, e As EventArgs) Handles Button_チェック項目のみ表示.Click

        Try
            With FpSpread1.Sheets(0)
                ' The caption decides direction; it stays correct because ActiveSheetChanged
                ' rewrites it whenever the sheet changes.
                If Button_チェック項目のみ表示.Text = "チェック項目のみ表示" Then
                    ' Sheet 1 is built once and reused, so later edits to sheet 0 are not copied
                    ' into it.
                    If FpSpread1.Sheets.Count = 2 Then
                        FpSpread1.ActiveSheet = FpSpread1.Sheets(1)
                    Else
                        FpSpread1.Sheets.Count = 2
                        With FpSpread1.Sheets(1)
                            .SheetName = "ガイダンス情報"
                            .ColumnCount = 11
                            .ColumnHeader.Cells(0, 0).Text = "行数"
                            .ColumnHeader.Cells(0, 1).Text = "名称"
                            .ColumnHeader.Cells(0, 2).Text = "レベル1"
                            .ColumnHeader.Cells(0, 3).Text = "レベル2"
                            .ColumnHeader.Cells(0, 4).Text = "レベル3"
                            .ColumnHeader.Cells(0, 5).Text = "レベル4"
                            .ColumnHeader.Cells(0, 6).Text = "レベル5"
                            .ColumnHeader.Cells(0, 7).Text = "補助工法"
                            .ColumnHeader.Cells(0, 8).Text = "明細名称"
                            .ColumnHeader.Cells(0, 9).Text = "数量"
                            .ColumnHeader.Cells(0, 10).Text = "チェック"
                            .Columns(0).Width = 54
                            .Columns(1).Width = 85
                            .Columns(8).Width = 120
                            .Columns(9).Width = 54
                            .Columns(0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            .Columns(9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                            .Columns(10).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Center
                            .Protect = True
                            .ColumnHeader.Rows(0).Locked = False
                            .RowHeader.Columns(0).Locked = False


                            ' Index of the last row written to sheet 1; starting at -1 makes the
                            ' first copied row land at 0.
                            Dim rowindex As Integer = -1
                            For index As Integer = 0 To FpSpread1.Sheets(0).RowCount - 1
                                ' Rows with an auxiliary method are copied whatever their check
                                ' mark, and without orange colouring.
                                If Not String.IsNullOrWhiteSpace(FpSpread1.Sheets(0).Cells(index, 7).Text) Then  '補助工法が存在する明細の場合
                                    ' If the row above has no detail name and was not copied
                                    ' itself, it is copied first so the auxiliary row keeps its
                                    ' heading row.
                                    If index > 0 AndAlso String.IsNullOrWhiteSpace(FpSpread1.Sheets(0).Cells(index - 1, 8).Text) AndAlso
                                        String.IsNullOrWhiteSpace(FpSpread1.Sheets(0).Cells(index - 1, 7).Text) AndAlso
                                        String.IsNullOrWhiteSpace(FpSpread1.Sheets(0).Cells(index - 1, 10).Text) Then
                                        ' Example: if row 4 has blank columns 7, 8 and 10 and row
                                        ' 5 has an auxiliary method, row 4 is copied to the next
                                        ' free row and row 5 after it. Requiring blank columns 7
                                        ' and 10 on the row above avoids copying a row that this
                                        ' loop may already have copied.
                                        rowindex += 1
                                        For column As Integer = 0 To FpSpread1.Sheets(0).ColumnCount - 1
                                            .Cells(rowindex, column).Text = FpSpread1.Sheets(0).Cells(index - 1, column).Text
                                        Next
                                    Else
                                    End If
                                    rowindex += 1
                                    For column As Integer = 0 To FpSpread1.Sheets(0).ColumnCount - 1
                                        .Cells(rowindex, column).Text = FpSpread1.Sheets(0).Cells(index, column).Text
                                    Next
                                Else
                                    ' The mark is read from ActiveSheet while the other cells come
                                    ' from Sheets(0); these are the same sheet only while sheet 0
                                    ' is still active during this loop.
                                    If FpSpread1.ActiveSheet.Cells(index, 10).Text = "×" Then   '一致してない場合
                                        rowindex += 1
                                        For column As Integer = 0 To FpSpread1.Sheets(0).ColumnCount - 1
                                            .Cells(rowindex, column).Text = FpSpread1.Sheets(0).Cells(index, column).Text
                                            ' Mismatched rows are coloured orange in the copy as
                                            ' well; rows with neither "×" nor "〇" and no auxiliary
                                            ' method are left out.
                                            .Cells(rowindex, column).ForeColor = Color.Orange
                                        Next
                                        ''一致したものはそのまま格納
                                    ElseIf FpSpread1.ActiveSheet.Cells(index, 10).Text = "〇" Then
                                        rowindex += 1
                                        For column As Integer = 0 To FpSpread1.Sheets(0).ColumnCount - 1
                                            .Cells(rowindex, column).Text = FpSpread1.Sheets(0).Cells(index, column).Text
                                        Next
                                    Else

                                    End If

                                End If
                            Next

                            ' Trimming to rowindex + 1 leaves exactly the copied rows, or none
                            ' when nothing matched.
                            .RowCount = rowindex + 1
                            ' Switching here fires ActiveSheetChanged, which changes the caption
                            ' to "全体を表示" so the next click goes back.
                            FpSpread1.ActiveSheet = FpSpread1.Sheets(1)
                        End With
                    End If
                Else
                    If Button_チェック項目のみ表示.Text = "全体を表示" Then
                        FpSpread1.ActiveSheet = FpSpread1.Sheets(0)
                    End If

                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' Dropping the half-built sheet means the next click rebuilds it from the start
            ' instead of reusing it.
            FpSpread1.Sheets.Count = 1
        End Try
    End Sub

    Private Sub FpSpread1_ActiveSheetChanged(sender As Object, e As EventArgs) Handles FpSpread1.ActiveSheetChanged

        ' Only sheet identity and count are checked; when neither branch matches, the caption is
        ' left as it was.
        If FpSpread1.ActiveSheet Is FpSpread1.Sheets(0) Then    ''全体が表示されている場合
            Button_チェック項目のみ表示.Text = "チェック項目のみ表示"
        ElseIf FpSpread1.Sheets.Count = 2 Then  ''チェック項目が表示されている場合
            Button_チェック項目のみ表示.Text = "全体を表示"
        Else

        End If

    End Sub

    Private Sub IK_Zalrovik_積算結果のガイダンス情報チェック_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' Every way of closing, including the window's close box, reports OK to a caller that used
        ' ShowDialog.
        Me.DialogResult = DialogResult.OK

    End Sub
End Class
