Imports H2.IK_Zalrovik

''' <summary>
''' Does the host program's part and no more: calls the module's three entry points with input from
''' files and prints what comes back.
''' </summary>
Module Program

    <STAThread>
    Function Main(ByVal args As String()) As Integer
        Select Case If(args.Length > 0, args(0), "")
            Case "taikei"
                Dim strFile As String = If(args.Length > 1, args(1), "")
                Console.WriteLine(IK_Zalrovik_ViewModels.kaishi(strFile))
                Console.WriteLine(strFile)
            Case "guidance"
                ' rows.txt: a row a line, the key's two fields and then the value's fields, tab-separated.
                Dim dic As New Dictionary(Of String, Object)
                For Each strLine As String In IO.File.ReadAllLines(args(1))
                    If strLine = "" Then Continue For
                    Dim fields As String() = Split(strLine, vbTab)
                    dic.Add(fields(0) & vbTab & fields(1), String.Join(vbTab, fields, 2, fields.Length - 2))
                Next
                Console.WriteLine(IK_Zalrovik_ViewModels.GuidanceKaishi(If(args.Length > 2, args(2), ""), dic))
                For Each pair As KeyValuePair(Of String, Object) In dic
                    Console.WriteLine(pair.Key & vbTab & CStr(pair.Value))
                Next
            Case "check"
                Console.WriteLine(IK_Zalrovik_ViewModels.比較チェック(args(1)))
            Case Else
                Console.Error.WriteLine("usage: H2IKZalrovikExample.exe taikei [file.csv] | guidance rows.txt [設計書名称] | check folder")
                Return 2
        End Select
        Return 0
    End Function
End Module
