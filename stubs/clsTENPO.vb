' Stand-in for the suite's store master class clsTENPO: one TENPO row by company and code.
Imports System.Data.OracleClient

Namespace clsTENPO

    Public Class mclsTENPO
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mintCD As Integer
        Public mstrTENPO_Name As String = ""

        ''' <summary>True and the name set when the store exists.</summary>
        Public Function fncTENPO_Check() As Boolean
            Dim row = QueryRow(mcnnMate, "SELECT NAME FROM TENPO WHERE KAISYA = @p0 AND CD = @p1", mintKAISYA, mintCD)
            mstrTENPO_Name = If(row Is Nothing, "", CStr(row(0)))
            Return row IsNot Nothing
        End Function
    End Class

End Namespace
