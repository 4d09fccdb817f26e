' Replacement of the outside library SkClasses.Common: only the members that src/ calls, written
' from their callers.
Namespace SkClasses.Common

    ''' <summary>Constructed by the callers and not used further.</summary>
    Public Class Dictionary
    End Class

    Namespace SkStringMath

        ''' <summary>Constructed by the callers and not used further.</summary>
        Public Class SkStringMath
        End Class

        Public Class SkStringData

            ''' <summary>
            ''' The value of the first delimiter-separated field whose part before its first "="
            ''' is strKey, else "".
            ''' </summary>
            Public Function PrmGet(ByVal strText As String, ByVal strKey As String, ByVal strDelimiter As String) As String
                For Each strField As String In Split(strText, strDelimiter)
                    Dim pos As Integer = strField.IndexOf("="c)
                    If pos >= 0 AndAlso strField.Substring(0, pos) = strKey Then
                        Return strField.Substring(pos + 1)
                    End If
                Next
                Return ""
            End Function

            ''' <summary>Turns the keywords [タブ], [セミコロン] and [改行] into the characters they name.</summary>
            Public Function KeywordHenkanToKey(ByVal strText As String) As String
                Return strText.Replace("[タブ]", vbTab).Replace("[セミコロン]", ";").Replace("[改行]", vbCrLf)
            End Function
        End Class
    End Namespace

    Namespace SkFile

        Public Class SkFile

            ''' <summary>Reads the whole file as UTF-8 text (a byte order mark is honoured).</summary>
            Public Sub Textfile_Input(ByVal strPath As String, ByRef strText As String)
                strText = File.ReadAllText(strPath, System.Text.Encoding.UTF8)
            End Sub

            ''' <summary>Writes the text as it is, replacing the file.</summary>
            Public Sub Textfile_Output(ByVal strPath As String, ByVal strText As String)
                File.WriteAllText(strPath, strText)
            End Sub
        End Class
    End Namespace
End Namespace
