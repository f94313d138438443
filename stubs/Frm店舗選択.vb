' Stand-in for the suite's store pick list Frm店舗選択: the company's stores within a code range,
' each with a tick box, code and name.
Imports System.Data.OracleClient

Namespace Frm店舗選択

    Public Class mFrm店舗選択
        Inherits Form

        Public Structure TENPO_SET
            Dim blnTSEL As Boolean
            Dim intCd As Integer
            Dim strTNM As String
        End Structure

        Public mcnnMate As OracleConnection
        Public gobjcommDB As clsCommDB.mclsCommDB
        Public mint店舗選択 As Integer
        Public mstr名称 As String = ""
        Public mintTenpo_S As Integer
        Public mintTenpo_E As Integer
        ''' <summary>Number of stores listed in mudtTENPO_SET.</summary>
        Public mintTenpo_Max As Integer
        Public mudtTENPO_SET() As TENPO_SET = {}
        ''' <summary>True when the list was confirmed.</summary>
        Public mblnOutFlag As Boolean

        Private ReadOnly mlstTenpo As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}

        Public Sub New()
            ClientSize = New Size(360, 420)
            StartPosition = FormStartPosition.CenterScreen
            Font = New Font(SystemFonts.DefaultFont.FontFamily, 11)
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel, .AutoSize = True}
            Dim ok As New Button With {.Text = "確定", .DialogResult = DialogResult.OK, .AutoSize = True}
            buttons.Controls.AddRange({cancel, ok})
            Controls.Add(mlstTenpo)
            Controls.Add(buttons)
            CancelButton = cancel
        End Sub

        ''' <summary>Lists the stores again, keeping the ticks of codes that were ticked before.</summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            Text = mstr名称
            mblnOutFlag = False
            Dim ticked As New HashSet(Of Integer)
            For i As Integer = 0 To Math.Min(mintTenpo_Max, mudtTENPO_SET.Length) - 1
                If mudtTENPO_SET(i).blnTSEL Then ticked.Add(mudtTENPO_SET(i).intCd)
            Next
            Dim stores = QueryTable(mcnnMate, "SELECT CD, NAME FROM TENPO WHERE KAISYA = @p0 AND CD BETWEEN @p1 AND @p2 ORDER BY CD",
                                    CInt(gobjcommDB.Xml初期設定.Xml会社), mintTenpo_S, mintTenpo_E)
            mintTenpo_Max = stores.Rows.Count
            ReDim mudtTENPO_SET(mintTenpo_Max - 1)
            mlstTenpo.Items.Clear()
            For i As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(i).intCd = CInt(stores.Rows(i)("CD"))
                mudtTENPO_SET(i).strTNM = CStr(stores.Rows(i)("NAME"))
                mudtTENPO_SET(i).blnTSEL = ticked.Contains(mudtTENPO_SET(i).intCd)
                mlstTenpo.Items.Add(Format(mudtTENPO_SET(i).intCd, "00000") & "  " & mudtTENPO_SET(i).strTNM, mudtTENPO_SET(i).blnTSEL)
            Next
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            mblnOutFlag = DialogResult = DialogResult.OK
            If Not mblnOutFlag Then Exit Sub
            For i As Integer = 0 To mintTenpo_Max - 1
                mudtTENPO_SET(i).blnTSEL = mlstTenpo.GetItemChecked(i)
            Next
        End Sub

    End Class

End Namespace
