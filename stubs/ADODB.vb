' Stand-in for ADO's ADODB.Connection, a COM library that these machines lack; Form1 only creates one.
Namespace Global.ADODB
    Public Class Connection
    End Class
End Namespace
