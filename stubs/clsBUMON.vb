' Stand-in for the suite's department master class clsBUMON: the program only hands it its connection and
' common object.
Imports System.Data.OracleClient

Namespace clsBUMON

    Public Class mclsBUMON
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class

End Namespace
