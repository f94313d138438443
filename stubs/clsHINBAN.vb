' Stand-in for the suite's article-number master class clsHINBAN: one HINBAN row by company and
' article number.
Imports System.Data.OracleClient

Namespace clsHINBAN

    Public Class mclsHINBAN
        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mintKAISYA As Integer
        Public mstrHINBAN As String = ""
        Public mstrHINBAN_NM As String = ""

        ''' <summary>True and the name set when the article number exists.</summary>
        Public Function Fnc品番_Check_2() As Boolean
            Dim row = QueryRow(mcnnMate, "SELECT NAME FROM HINBAN WHERE KAISYA = @p0 AND HINBAN = @p1", mintKAISYA, mstrHINBAN)
            mstrHINBAN_NM = If(row Is Nothing, "", CStr(row(0)))
            Return row IsNot Nothing
        End Function
    End Class

End Namespace
