' Stand-in for the suite's named-option master class clsSNAME: one SNAME row by company, main and
' sub key.
Imports System.Data.OracleClient

Namespace clsSNAME

    Public Class mclsSNAME

        Public Structure SNAME_Data
            Dim mintKAISYA As Integer
            Dim mintMAIN As Integer
            Dim mlngSUB As Long
            Dim mstrNM As String
            Dim mdecVALUE1 As Decimal
            Dim mdecVALUE2 As Decimal
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSNAME(0) As SNAME_Data

        ''' <summary>Fills the name and values of mudtSNAME(0) from its keys; False when there is no row.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim row = QueryRow(mcnnMate, "SELECT NM, VALUE1, VALUE2 FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2", .mintKAISYA, .mintMAIN, .mlngSUB)
                If row Is Nothing Then Return False
                .mstrNM = CStr(row(0))
                .mdecVALUE1 = CDec(row(1))
                .mdecVALUE2 = CDec(row(2))
            End With
            Return True
        End Function
    End Class

End Namespace
