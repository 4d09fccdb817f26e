' Property bag for one row, where -1 marks an unset number and text fields default to empty
' strings.
Option Strict On

Public Class 大系データ
    Public Sub New()

    End Sub

    Public Property int行番号 As Integer = -1
    Public Property int階層番号 As Integer = -1
    Public Property str名称 As String = ""
    Public Property str単位 As String = ""
    Public Property str備考 As String = ""


End Class
