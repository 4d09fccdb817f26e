' Plain stand-in of the host program's Ct.T000B, which loads the taikei records into the host.
Namespace Ct

    Public Class T000B

        ''' <summary>Writes each record it is given as one line, key then value, to standard output.</summary>
        Public Shared Function T000TaiKeiYomikomi(ByVal dic As Dictionary(Of String, Object)) As Boolean
            For Each kvp As KeyValuePair(Of String, Object) In dic
                Console.WriteLine(kvp.Key & vbTab & CStr(kvp.Value))
            Next
            Return True
        End Function
    End Class
End Namespace
