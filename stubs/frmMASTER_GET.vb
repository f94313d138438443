' Stand-in for the suite's master pick list frmMASTER_GET: the rows of the master that
' mintInMaster names (30: HINBAN) for a company, within the code range of condition 1 when its
' flag is set.
Imports System.Data.OracleClient

Namespace frmMASTER_GET

    Public Class mfrmMASTER_GET
        Inherits Form

        Public Const C_HINBAN As Integer = 30

        Public mcnnMate As OracleConnection
        Public mobjCmn As clsCommDB.mclsCommDB
        Public mblnInCond1_Flag As Boolean
        Public mstrInCond1_Name As String = ""
        Public mlngInCond1_From As Long
        Public mlngInCond1_To As Long
        Public mblnInCond2_Flag As Boolean
        Public mstrInCond2_Name As String = ""
        Public mlngInCond2_From As Long
        Public mlngInCond2_To As Long
        Public mintInMaster As Integer
        Public mintInKaisya As Integer
        ''' <summary>True when a row was picked.</summary>
        Public mblnOutFlag As Boolean

        Private ReadOnly mlstMaster As New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}

        Public Sub New()
            ClientSize = New Size(420, 420)
            StartPosition = FormStartPosition.CenterScreen
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button With {.Text = "確定", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange({cancel, ok})
            Controls.Add(mlstMaster)
            Controls.Add(buttons)
            AcceptButton = ok
            CancelButton = cancel
            AddHandler mlstMaster.DoubleClick, Sub() If mlstMaster.SelectedIndex >= 0 Then DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            mblnOutFlag = False
            mlstMaster.Items.Clear()
            Select Case mintInMaster
                Case C_HINBAN
                    Text = "品番"
                    Dim rows = QueryTable(mcnnMate, "SELECT HINBAN, NAME FROM HINBAN WHERE KAISYA = @p0 AND (NOT @p1 OR CASE WHEN HINBAN ~ '^[0-9]+$' THEN CAST(HINBAN AS numeric) BETWEEN @p2 AND @p3 ELSE FALSE END) ORDER BY HINBAN",
                                          mintInKaisya, mblnInCond1_Flag, mlngInCond1_From, mlngInCond1_To)
                    For Each row As DataRow In rows.Rows
                        mlstMaster.Items.Add(CStr(row("HINBAN")) & "  " & CStr(row("NAME")))
                    Next
            End Select
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            mblnOutFlag = DialogResult = DialogResult.OK AndAlso mlstMaster.SelectedIndex >= 0
        End Sub

    End Class

End Namespace
