' Plain stand-in of the host program's H2Classes.Model: the check form only looks it up.
Namespace H2Classes.Model

    Public Class Global_Variable
    End Class
End Namespace
