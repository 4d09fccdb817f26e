''' <summary>
''' Plain property bag for one compared row, with row numbers kept as strings and the level as an
''' Integer.
''' </summary>
Public Class 大系チェックデータ

    Public Property str行番号 As String
    Public Property str比較行番号 As String
    Public Property str設計書名称 As String
    Public Property str大系名称 As String
    Public Property 判定記号 As String

    Public Property int階層番号 As Integer


End Class
