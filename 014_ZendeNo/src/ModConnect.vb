Imports System.Data.SqlClient
Imports System.Windows.Forms

Friend Module ModConnect
    Public InstComp_Name As String = "DEMO"
End Module
