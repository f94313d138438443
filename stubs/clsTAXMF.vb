' Stand-in for the suite's consumption-tax master class clsTAXMF: the program only hands it its connection and
' common object.
Imports System.Data.OracleClient

Namespace clsTAXMF

    Public Class mclsTAXMF
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
    End Class

End Namespace
