' Stand-in for the suite's system master class clsSYSTM: the SYSTM row of a company.
Imports System.Data.OracleClient

Namespace clsSYSTM

    Public Class mclsSYSTM

        Public Structure SYSTM_Data
            Dim mintKAISYA As Integer
            ''' <summary>Rounding rule.</summary>
            Dim mintHASU As Integer
            ''' <summary>First month of the fiscal year.</summary>
            Dim mintHAJIME As Integer
            ''' <summary>Closing day; 0 or 28 and over mean the month end.</summary>
            Dim mintSIME As Integer
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB
        Public mudtSYSTM(0) As SYSTM_Data

        Public Sub subシステム_Clear_All()
            mudtSYSTM(0) = New SYSTM_Data
        End Sub

        ''' <summary>Fills mudtSYSTM(0) for its company; False when there is no row.</summary>
        Public Function fncシステム_get() As Boolean
            Dim row = QueryRow(mcnnMate, "SELECT HASU, HAJIME, SIME FROM SYSTM WHERE KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
            If row Is Nothing Then Return False
            mudtSYSTM(0).mintHASU = CInt(row(0))
            mudtSYSTM(0).mintHAJIME = CInt(row(1))
            mudtSYSTM(0).mintSIME = CInt(row(2))
            Return True
        End Function
    End Class

End Namespace
