' Stand-in for the suite's aggregation engine Frm集計明細: it sums the fact table SYUKEI by the
' parameters it is given, showing a small 集計中 window with a 中止 button while the query runs.
Imports System.Data.OracleClient
Imports System.Threading.Tasks
Imports Npgsql

Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits Form

        ''' <summary>One parameter: a where range, a grouping, or an item or field to fetch.</summary>
        Public Class mclsPara
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
            Public intGroup As Integer
            Public blnGetFlag As Boolean
            ''' <summary>Factor of this item in total 41 (and 42).</summary>
            Public intTotal41 As Integer
            Public intTotal42 As Integer
        End Class

        Public Const C_MAX_PARA As Integer = 99

        Public gcnnMate As OracleConnection
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        ''' <summary>(1) YMD range, (3) store filter, (10) group by product, (40) group by free category.</summary>
        Public gPara基本(C_MAX_PARA) As mclsPara
        ''' <summary>Items by KOUMOKU number; 41 and 42 are totals of the others.</summary>
        Public gPara取得(C_MAX_PARA) As mclsPara
        ''' <summary>Fields: 1 KOSU, 2 DKEI, 3 UKEI, 4 URKEI, 6 KSUU, 7 NKEI.</summary>
        Public gPara明細(C_MAX_PARA) As mclsPara
        Public mudtTENPO_SET() As Integer = {}
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        ''' <summary>True after 中止 or a database error.</summary>
        Public gblnCancel As Boolean
        Public gudtOutTable_1 As New DataTable

        Private Shared ReadOnly FieldNames As New Dictionary(Of Integer, String) From {
            {1, "KOSU"}, {2, "DKEI"}, {3, "UKEI"}, {4, "URKEI"}, {6, "KSUU"}, {7, "NKEI"}}
        Private Shared ReadOnly ItemNames As New Dictionary(Of Integer, String) From {
            {19, "FUR_O"}, {39, "URIALL"}, {41, "TOT1"}, {42, "TOT2"}, {51, "KYAKU"}, {68, "TENPOJAN"}}

        Private mCommand As NpgsqlCommand

        Public Sub New()
            Text = "集計中"
            ClientSize = New Size(240, 96)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            ControlBox = False
            Dim stop_ As New Button With {.Text = "中止", .Location = New Point(80, 56)}
            AddHandler stop_.Click, Sub() subCancel()
            Controls.Add(New Label With {.Text = "集計中です...", .Location = New Point(16, 20), .AutoSize = True})
            Controls.Add(stop_)
            subPara_new()
        End Sub

        ''' <summary>Resets every parameter.</summary>
        Public Sub subPara_new()
            For i As Integer = 0 To C_MAX_PARA
                gPara基本(i) = New mclsPara
                gPara取得(i) = New mclsPara
                gPara明細(i) = New mclsPara
            Next
            mudtTENPO_SET = {}
            mintTENPO_Free_MAX = 0
            mblnTenpoFree = False
        End Sub

        Private Shared Function ItemName(ByVal intItem As Integer) As String
            Return If(ItemNames.ContainsKey(intItem), ItemNames(intItem), "K" & intItem)
        End Function

        ''' <summary>Starts the query when the window shows; it closes itself when the query ends.</summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            gblnCancel = False
            Opacity = If(gblnFrmDisp, 1.0, 0.0)
            Dim keys As New List(Of String) From {"TENPO"}
            If gPara基本(10).intGroup > 0 Then keys.Add("SYOHN")
            If gPara基本(40).intGroup > 0 Then keys.Add("FRKUBN")
            Dim items = Enumerable.Range(0, C_MAX_PARA + 1).Where(Function(i) gPara取得(i).blnGetFlag).ToArray()
            Dim where As New List(Of String) From {"KOUMOKU = ANY(@items)"}
            mCommand = New NpgsqlCommand()
            mCommand.Parameters.AddWithValue("items", items)
            If gPara基本(1).blnWhereFlag Then
                where.Add("YMD BETWEEN @from AND @to")
                mCommand.Parameters.AddWithValue("from", CInt(gPara基本(1).lngFrom))
                mCommand.Parameters.AddWithValue("to", CInt(gPara基本(1).lngTo))
            End If
            If gPara基本(3).blnWhereFlag AndAlso mblnTenpoFree Then
                where.Add("TENPO = ANY(@stores)")
                mCommand.Parameters.AddWithValue("stores", mudtTENPO_SET.Take(mintTENPO_Free_MAX).ToArray())
            End If
            mCommand.CommandText = "SELECT " & String.Join(", ", keys) & ", KOUMOKU, " &
                String.Join(", ", FieldNames.Values.Select(Function(f) "SUM(" & f & ") AS " & f)) &
                " FROM SYUKEI WHERE " & String.Join(" AND ", where) &
                " GROUP BY " & String.Join(", ", keys) & ", KOUMOKU ORDER BY " & String.Join(", ", keys)
            mCommand.Connection = gcnnMate.Npgsql
            Dim command = mCommand
            Task.Run(Function() Fetch(command)).ContinueWith(Sub(t) BeginInvoke(New Action(Sub() subFinish(t, keys, items))))
        End Sub

        Private Shared Function Fetch(ByVal command As NpgsqlCommand) As DataTable
            Dim sums As New DataTable
            Using reader = command.ExecuteReader()
                sums.Load(reader)
            End Using
            Return sums
        End Function

        ''' <summary>中止: cancels the running query; the window closes when it has stopped.</summary>
        Private Sub subCancel()
            gblnCancel = True
            mCommand?.Cancel()
        End Sub

        ''' <summary>Turns the sums per key and item into one row per key with the item_field
        ''' columns, totals 41 and 42 included, then closes.</summary>
        Private Sub subFinish(ByVal fetch As Task(Of DataTable), ByVal keys As List(Of String), ByVal items As Integer())
            If fetch.IsFaulted OrElse gblnCancel Then
                gblnCancel = True
                Close()
                Exit Sub
            End If
            Dim output As New DataTable
            Dim keyTypes As New Dictionary(Of String, Type) From {{"TENPO", GetType(Integer)}, {"SYOHN", GetType(Long)}, {"FRKUBN", GetType(Integer)}}
            For Each key In keys
                output.Columns.Add("G" & key, keyTypes(key))
            Next
            output.PrimaryKey = output.Columns.Cast(Of DataColumn).ToArray()
            Dim fields = FieldNames.Keys.Where(Function(i) gPara明細(i).blnGetFlag).ToList()
            For Each item In items
                For Each field In fields
                    output.Columns.Add(ItemName(item) & "_" & FieldNames(field), GetType(Decimal)).DefaultValue = 0D
                Next
            Next
            For Each sum As DataRow In fetch.Result.Rows
                Dim keyValues = keys.Select(Function(k) sum(k)).ToArray()
                Dim row = output.Rows.Find(keyValues)
                If row Is Nothing Then
                    row = output.NewRow()
                    For i As Integer = 0 To keys.Count - 1
                        row(i) = keyValues(i)
                    Next
                    output.Rows.Add(row)
                End If
                Dim item = CInt(sum("KOUMOKU"))
                For Each field In fields
                    Dim value = If(IsDBNull(sum(FieldNames(field))), 0D, CDec(sum(FieldNames(field))))
                    Dim name = "_" & FieldNames(field)
                    If item <> 41 AndAlso item <> 42 Then
                        row(ItemName(item) & name) = CDec(row(ItemName(item) & name)) + value
                        If gPara取得(41).blnGetFlag Then row("TOT1" & name) = CDec(row("TOT1" & name)) + value * gPara取得(item).intTotal41
                        If gPara取得(42).blnGetFlag Then row("TOT2" & name) = CDec(row("TOT2" & name)) + value * gPara取得(item).intTotal42
                    End If
                Next
            Next
            gudtOutTable_1 = output
            Close()
        End Sub

    End Class

End Namespace
