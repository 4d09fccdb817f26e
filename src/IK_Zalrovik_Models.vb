' Holds helper objects and one path-taking method that reports success as a Boolean.
Option Strict On

Imports SkClasses
Imports SkClasses.Common
Public Class IK_Zalrovik_Models

    Private skData As New SkStringMath.SkStringData
    Private skMath As New SkStringMath.SkStringMath

    Private skDic As New Dictionary

    Private skFile As New SkFile.SkFile

    ''' <summary>
    ''' Returns True for any strPath, including Nothing, because the Try body reads nothing.
    ''' </summary>
    Public Function SekkeisyoDataYomikomi(ByVal strPath As String) As Boolean
        Try
            Return True
        Catch ex As Exception

            Return False
        End Try
    End Function
End Class
