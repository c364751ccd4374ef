' Stand-in for the page's outside Vision4 libraries (VS4Standard, VS4Database, VS4Database2),
' which can't be had here: only the members that the page calls.
Namespace Global.Vision4.VS4Standard
    Public Class StandardObject
        ' "day/month/year" text to a date; a year past 2400 is Buddhist era (year + 543).
        Public Function CTDATE(ByVal text As String) As Date
            Dim parts() As String = text.Split("/"c)
            Dim year As Integer = CInt(parts(2))
            If year > 2400 Then year -= 543
            Return New Date(year, CInt(parts(1)), CInt(parts(0)))
        End Function
    End Class
End Namespace

Namespace Global.Vision4.VS4Database
    Public Class DatabaseObject
        ' The statement for the named database; the page writes its statements in MSSQL form,
        ' which the connection of stubs/OleDb.vb runs as they are.
        Public Function FormatSQL(ByVal sql As String, ByVal database As String, ByVal a As Boolean, ByVal b As Boolean) As String
            Return sql
        End Function
    End Class
End Namespace

Namespace Global.Vision4.VS4Database2
    ' Created by the page; no member of these is called.
    Public Class Database2Object
    End Class

    Public Class BillFooterObject2
    End Class
End Namespace
