' Stand-in for the suite's product master class clsSYOHN: the program only hands it its connection and
' common object.
Imports System.Data.OracleClient

Namespace clsSYOHN

    Public Class mclsSYOHN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintSyohnTenpoLock As Integer
    End Class

End Namespace
