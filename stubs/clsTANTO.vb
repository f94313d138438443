' Stand-in for the suite's staff master class clsTANTO: one TANTO row by company and code.
Imports System.Data.OracleClient

Namespace clsTANTO

    Public Class mclsTANTO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""

        ''' <summary>True and the name set when the staff member exists.</summary>
        Public Function fncTANTO_Check() As Boolean
            Dim row = QueryRow(mcnnMate, "SELECT NAME FROM TANTO WHERE KAISYA = @p0 AND CD = @p1", mintKAISYA, mlngCD)
            mstrTANTO_Name = If(row Is Nothing, "", CStr(row(0)))
            Return row IsNot Nothing
        End Function
    End Class

End Namespace
