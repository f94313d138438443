' Gathers the figures for a sales and gross-profit report and drives its output from the function
' keys. Every fetch reuses the shared aggregation dialog gFrm集計明細 in the same way: reset and set
' its parameters, show it modally, then copy gudtOutTable_1 into gdtbSyohn (keyed by store and
' product) or gdtbMain (keyed by one integer row id) unless gblnCancel is set. Each period-set
' routine fetches up to three date ranges in turn and stops at the first cancelled one. Writes
' that earlier ranges made to gdtbMain stay in place. A print, preview, PDF or Excel key first
' checks mblnERR_On, then runs Fncデーター取得処理, then passes gintPrintType to the report form.
Option Strict On
Option Explicit On

Imports System.Data.OracleClient
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Export

Imports cls共通処理

Imports frmMASTER_GET
Imports Frm店舗選択
Imports Frm集計明細
Imports frmMT2_SYOHN_GET
Imports Frmプリント範囲
Imports clsCommDB


Partial Public Class FrmLP2548
    Inherits System.Windows.Forms.Form

#Region " 売上粗利合計 "
    '-------------------------------------------------------------------------------
    '　機能：売上粗利合計
    '　引数：なし
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc売上粗利() As Boolean

        ' The default is True, so a missing gross-profit row also returns True and callers cannot
        ' tell a skip from a completed calculation.
        Fnc売上粗利 = True

        ' A one-element key array is used because gdtbMain's primary key is a single column; row
        ' id 12 receives the gross profit.
        Dim aintKey(0) As Object
        aintKey(0) = 12
        Dim dtRec As DataRow = gdtbMain.Rows.Find(aintKey)
        '該当レコードがない場合
        If dtRec Is Nothing Then
            Exit Function
        End If

        ' Rows(1) and Rows(11) are positional indexes, not key lookups, so the result depends on
        ' the order in which gdtbMain's rows were added. Example: a sales value of 1000 and a cost
        ' value of 700 give 300.
        dtRec("URKEI1") = CDec(gdtbMain.Rows(1)("URKEI1")) - CDec(gdtbMain.Rows(11)("URKEI1")) '売上　－　売上原価
        dtRec("URKEI2") = CDec(gdtbMain.Rows(1)("URKEI2")) - CDec(gdtbMain.Rows(11)("URKEI2")) '売上　－　売上原価
        dtRec("URKEI3") = CDec(gdtbMain.Rows(1)("URKEI3")) - CDec(gdtbMain.Rows(11)("URKEI3")) '売上　－　売上原価
        ' The total must be computed after the three period lines, since it reads their new
        ' values. Example: 300 + 200 + 100 gives URKEI4 = 600, which replaces any earlier total.
        dtRec("URKEI4") = CDec(dtRec("URKEI1")) + CDec(dtRec("URKEI2")) + CDec(dtRec("URKEI3"))

        ' Prior-year columns (Z suffix) follow the same subtract-then-total order, with the same
        ' positional rows.
        dtRec("URKEIZ1") = CDec(gdtbMain.Rows(1)("URKEIZ1")) - CDec(gdtbMain.Rows(11)("URKEIZ1")) '売上　－　売上原価
        dtRec("URKEIZ2") = CDec(gdtbMain.Rows(1)("URKEIZ2")) - CDec(gdtbMain.Rows(11)("URKEIZ2")) '売上　－　売上原価
        dtRec("URKEIZ3") = CDec(gdtbMain.Rows(1)("URKEIZ3")) - CDec(gdtbMain.Rows(11)("URKEIZ3")) '売上　－　売上原価
        dtRec("URKEIZ4") = CDec(dtRec("URKEIZ1")) + CDec(dtRec("URKEIZ2")) + CDec(dtRec("URKEIZ3"))

    End Function
#End Region

#Region " 商品情報取得 "
    '-------------------------------------------------------------------------------
    '　機能：商品情報取得
    '　引数：なし
    '　戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc商品原価取得() As Boolean
        ' This local only refers to the shared dialog, so setting it to Nothing at the end neither
        ' disposes the dialog nor clears its parameters.
        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        Fnc商品原価取得 = True

        '抽出条件コントロール設定
        Sub商品取得_設定()

        ' ShowDialog blocks until the dialog has run the aggregation or been cancelled; its
        ' outcome is read back from gblnCancel and gudtOutTable_1.
        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            'データテーブルからデータ設定
            Call SubdtbData_To_gdtbSyohn(objFrm集計明細.gudtOutTable_1)
        Else
            ' A cancel returns False and copies nothing into gdtbSyohn.
            Fnc商品原価取得 = False
        End If
        objFrm集計明細 = Nothing
    End Function

    '-------------------------------------------------------------------------------
    '　機能：抽出条件コントロール設定
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub Sub商品取得_設定()

        ' This must run before ShowDialog in Fnc商品原価取得, because the dialog runs with whatever
        ' parameters are set here.
        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        ' Each setup in this file calls this first and then sets only the indexes it needs on the
        ' reused dialog.
        objFrm集計明細.subPara_new()                    'パラメータークラスの作成
        objFrm集計明細.gintDataTableNo = 1              'データテーブルNO 0:集計ﾌｧｲﾙ
        objFrm集計明細.gintBaraType = 0               '部門母集団 0:商品 1:売上分析     
        objFrm集計明細.gblnFrmDisp = True                'フォームを起動
        sub店舗_範囲_To_集計()                                 '殻入力情報を集計フォームへ

        objFrm集計明細.gPara基本(3).intGroup = 0        '０：店合計無し，1:，2:計毎改頁，3:　〃　改行,10:品単位店内訳 
        objFrm集計明細.gPara基本(10).intGroup = 1       '０：商品合計無し，1:，2:計毎改頁，3:　〃　改行      

        ' The product fetch requests gPara取得(68) and gPara明細(4). The employee and trial sales
        ' setups request gPara取得(19) and gPara明細(3) instead.
        objFrm集計明細.gPara取得(68).blnGetFlag = True 'テナント原価
        objFrm集計明細.gPara明細(4).blnGetFlag = True

        objFrm集計明細 = Nothing

    End Sub
#End Region

#Region "商品取得_データテーブルからデータ設定"
    '-------------------------------------------------------------------------------
    '　機能：商品取得_データテーブルからデータ設定
    '　引数：イン／アウトテーブル（指定フィールド分）
    '  戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub SubdtbData_To_gdtbSyohn(ByVal dtbTable As DataTable)

        Dim dtRow As DataRow
        Dim i As Integer
        ''主キー検索用
        Dim aKey(1) As Object
        Dim dtSyohnRow As DataRow


        ' An empty output table leaves gdtbSyohn unchanged.
        For i = 0 To dtbTable.Rows.Count - 1

            dtRow = dtbTable.Rows(i)

            ' CInt and CLng throw if the column is DBNull or not numeric, which ends the copy
            ' part-way through.
            aKey(0) = CInt(dtRow("GTENPO"))
            aKey(1) = CLng(dtRow("GSYOHN"))

            '主キー検索
            dtSyohnRow = gdtbSyohn.Rows.Find(aKey)

            '該当が無い時は、新規追加
            If dtSyohnRow Is Nothing Then

                ' Only keys not yet in gdtbSyohn are added; a later row with the same store and
                ' product is skipped, not summed. Example: rows of 500 then 300 for one pair leave
                ' DKIN = 500.
                dtSyohnRow = gdtbSyohn.NewRow
                dtSyohnRow("TENPO") = CInt(dtRow("GTENPO"))   '店舗
                dtSyohnRow("JAN") = CLng(dtRow("GSYOHN"))     '商品コード
                dtSyohnRow("DKIN") = CDec(dtRow("TENPOJAN_URKEI"))

                ' Rows.Add cannot hit a duplicate-key error here, because the Find just above has
                ' returned Nothing for this key.
                gdtbSyohn.Rows.Add(dtSyohnRow)

            End If

        Next


    End Sub
#End Region

#Region " 本年社員販売取得処理 "
    '-------------------------------------------------------------------------------
    '　機能：本年社員販売取得
    '　引数：なし
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc本年社員販売() As Boolean

        ' The calls are nested so that each period is fetched only if the one before it succeeded.
        ' A cancel on period 2 skips period 3, but period 1 data is already copied.
        Fnc本年社員販売 = True

        '当年1
        If Fnc社員販売取得(1, gudt日付.intDate1_S, gudt日付.intDate1_E) = True Then
            '当年2
            If Fnc社員販売取得(2, gudt日付.intDate2_S, gudt日付.intDate2_E) = True Then
                '当年3
                If Fnc社員販売取得(3, gudt日付.intDate3_S, gudt日付.intDate3_E) = True Then
                Else
                    Fnc本年社員販売 = False
                End If
            Else
                Fnc本年社員販売 = False
            End If
        Else
            Fnc本年社員販売 = False
        End If

    End Function

    '-------------------------------------------------------------------------------
    '　機能：社員販売取得_範囲明細()
    '　引数：int  : 取得する年を区分 
    '　　　　1:当年1  2:当年2  3:当年3
    '　　　　イン／アウトテーブル（指定フィールド分）
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc社員販売取得(ByVal intType As Integer, ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean
        ' intType is not used by the dialog; it is only forwarded to the copy routine to pick
        ' target columns (1 to 3 current year, 11 to 13 prior year).
        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        Fnc社員販売取得 = True

        'コントロール設定
        Call Sub社員販売_設定()
        ' The date range is set after Sub社員販売_設定 so that it is applied on top of that setup. The
        ' Integer dates are widened into the Long From/To fields.
        objFrm集計明細.gPara基本(1).blnWhereFlag = True         '計上区分  
        objFrm集計明細.gPara基本(1).lngFrom = intDateS          '計上区分  
        objFrm集計明細.gPara基本(1).lngTo = intDateE            '計上区分  

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            'データテーブルからデータ設定
            Call SubdtbData_To_gdtbMain社員販売(intType, objFrm集計明細.gudtOutTable_1)
        Else
            Fnc社員販売取得 = False
        End If

        ' Releasing the local reference leaves the shared dialog and its output table alive for
        ' the next fetch.
        objFrm集計明細 = Nothing

    End Function

    '-------------------------------------------------------------------------------
    '　機能：抽出条件コントロール設定
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub Sub社員販売_設定()

        ' These settings are identical to Sub試用販売_設定; the employee and trial fetches differ only
        ' in the copy routine that reads the output.
        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        objFrm集計明細.subPara_new()                    'パラメーターリストの作成
        objFrm集計明細.gintDataTableNo = 1              'データテーブルNO 0:集計ﾌｧｲﾙ
        objFrm集計明細.gintBaraType = 0                 '部門母集団 0:商品 1:売上分析
        objFrm集計明細.gblnFrmDisp = True               'フォームを起動
        sub店舗_範囲_To_集計()                               '殻入力情報を集計フォームへ
        objFrm集計明細.gPara基本(3).intGroup = 0        '０：店合計無し，1:，2:計毎改頁，3:　〃　改行,10:品単位店内訳 
        objFrm集計明細.gPara基本(40).intGroup = 1       '０：商品合計無し，1:，2:計毎改頁，3:　〃　改行      
        objFrm集計明細.gPara取得(19).blnGetFlag = True
        objFrm集計明細.gPara明細(3).blnGetFlag = True

        objFrm集計明細 = Nothing

    End Sub
#End Region

#Region " 本年社員販売Z取得処理 "
    '-------------------------------------------------------------------------------
    '　機能：本年社員販売取得
    '　引数：なし
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc本年社員販売Z() As Boolean

        ' Although it is named for the current year, this routine passes the prior-year Z date
        ' ranges with type codes 11, 12 and 13.
        Fnc本年社員販売Z = True

        '昨年1
        If Fnc社員販売取得(11, gudt日付.intDateZ1_S, gudt日付.intDateZ1_E) = True Then
            '昨年2
            If Fnc社員販売取得(12, gudt日付.intDateZ2_S, gudt日付.intDateZ2_E) = True Then
                '昨年3
                If Fnc社員販売取得(13, gudt日付.intDateZ3_S, gudt日付.intDateZ3_E) = True Then
                Else
                    Fnc本年社員販売Z = False
                End If
            Else
                Fnc本年社員販売Z = False
            End If
        Else
            Fnc本年社員販売Z = False
        End If

    End Function
#End Region

#Region " 本年試用販売取得処理 "
    '-------------------------------------------------------------------------------
    '　機能：本年試用販売取得
    '　引数：なし
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc本年試用販売() As Boolean

        ' Same stop-at-first-cancel chain as Fnc本年社員販売, but the rows go through the trial-sales
        ' copy routine.
        Fnc本年試用販売 = True

        '当年1
        If Fnc試用販売取得(1, gudt日付.intDate1_S, gudt日付.intDate1_E) = True Then
            '当年2
            If Fnc試用販売取得(2, gudt日付.intDate2_S, gudt日付.intDate2_E) = True Then

                '当年3
                If Fnc試用販売取得(3, gudt日付.intDate3_S, gudt日付.intDate3_E) = True Then
                Else
                    Fnc本年試用販売 = False
                End If
            Else
                Fnc本年試用販売 = False
            End If
        Else
            Fnc本年試用販売 = False
        End If

    End Function

    '-------------------------------------------------------------------------------
    '　機能：試用販売取得
    '　引数：int  : 取得する年を区分 
    '　　　　1:当年1  2:当年2  3:当年3
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc試用販売取得(ByVal intType As Integer, ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean
        ' This mirrors Fnc社員販売取得 step for step, so changes to the date or cancel handling should
        ' be kept in step across both.
        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細

        Fnc試用販売取得 = True

        'コントロール設定
        Call Sub試用販売_設定()
        objFrm集計明細.gPara基本(1).blnWhereFlag = True         '計上区分  
        objFrm集計明細.gPara基本(1).lngFrom = intDateS          '計上区分  
        objFrm集計明細.gPara基本(1).lngTo = intDateE            '計上区分  

        objFrm集計明細.ShowDialog()

        If objFrm集計明細.gblnCancel = False Then
            'データテーブルからデータ設定
            Call SubdtbData_To_gdtbMain試用販売(intType, objFrm集計明細.gudtOutTable_1)
        Else
            Fnc試用販売取得 = False
        End If

        objFrm集計明細 = Nothing

    End Function

    '-------------------------------------------------------------------------------
    '　機能：抽出条件コントロール設定
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub Sub試用販売_設定()
        Dim objFrm集計明細 As Frm集計明細.mFrm集計明細 = gFrm集計明細


        objFrm集計明細.subPara_new()                    'パラメーターリストの作成
        objFrm集計明細.gintDataTableNo = 1              'データテーブルNO 0:集計ﾌｧｲﾙ
        objFrm集計明細.gintBaraType = 0                 '部門母集団 0:商品 1:売上分析
        objFrm集計明細.gblnFrmDisp = True               'フォームを起動
        sub店舗_範囲_To_集計()                               '殻入力情報を集計フォームへ
        objFrm集計明細.gPara基本(3).intGroup = 0        '０：店合計無し，1:，2:計毎改頁，3:　〃　改行,10:品単位店内訳 
        objFrm集計明細.gPara基本(40).intGroup = 1       '０：商品合計無し，1:，2:計毎改頁，3:　〃　改行      
        objFrm集計明細.gPara取得(19).blnGetFlag = True
        objFrm集計明細.gPara明細(3).blnGetFlag = True

        objFrm集計明細 = Nothing

    End Sub
#End Region

#Region " 昨年試用販売取得処理 "
    '-------------------------------------------------------------------------------
    '　機能：昨年試用販売取得
    '　引数：なし
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc昨年試用販売() As Boolean
        ' Prior-year counterpart of Fnc本年試用販売, using Z date ranges and type codes 11 to 13.
        Fnc昨年試用販売 = True

        '昨年1
        If Fnc試用販売取得(11, gudt日付.intDateZ1_S, gudt日付.intDateZ1_E) = True Then

            '昨年2
            If Fnc試用販売取得(12, gudt日付.intDateZ2_S, gudt日付.intDateZ2_E) = True Then

                '昨年3
                If Fnc試用販売取得(13, gudt日付.intDateZ3_S, gudt日付.intDateZ3_E) = True Then
                Else
                    Fnc昨年試用販売 = False
                End If
            Else
                Fnc昨年試用販売 = False
            End If
        Else
            Fnc昨年試用販売 = False
        End If

    End Function

    '-------------------------------------------------------------------------------
    '　機能：データテーブルからデータ設定
    '　引数：イン／アウトテーブル（指定フィールド分）
    '  戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub SubdtbData_To_gdtbMain試用販売(ByVal intType As Integer, ByVal dtbTable As DataTable)

        Dim dtRow As DataRow
        Dim i As Integer
        Dim intFRKUBN As Integer
        ''主キー検索用
        Dim aintKey(0) As Object
        Dim dtRec As DataRow

        ' Each output row is handled on its own, so several rows for one period accumulate into
        ' the same gdtbMain cells.
        For i = 0 To dtbTable.Rows.Count - 1

            dtRow = dtbTable.Rows(i)

            ''本年試用売上　　フリー区分　６
            intFRKUBN = CInt(dtRow("GFRKUBN"))
            ' Only rows whose free category is 6 are applied; rows with any other category are
            ' ignored.
            Select Case intFRKUBN
                Case 6
                    ' Trial sales are booked against gdtbMain row id 70, and rows are skipped if
                    ' that row is absent.
                    aintKey(0) = 70
                    dtRec = gdtbMain.Rows.Find(aintKey)

                    '該当レコードがない場合
                    If dtRec Is Nothing Then Continue For
                    ' An intType outside 1 to 3 and 11 to 13 changes nothing.
                    Select Case intType
                        Case 1 '当年1　試用売上
                            ' Adding the amount times -1 subtracts it. The total column is
                            ' adjusted by the same amount here, rather than recomputed as in
                            ' Fnc売上粗利. Example: URKEI1 = 0 and URKEI4 = 0 with FUR_O_UKEI = 1500
                            ' leave both at -1500.
                            dtRec("URKEI4") = CDec(dtRec("URKEI4")) + CDec(dtRow("FUR_O_UKEI")) * -1
                            dtRec("URKEI1") = CDec(dtRec("URKEI1")) + CDec(dtRow("FUR_O_UKEI")) * -1
                        Case 2 '当年2　試用売上
                            dtRec("URKEI4") = CDec(dtRec("URKEI4")) + CDec(dtRow("FUR_O_UKEI")) * -1
                            dtRec("URKEI2") = CDec(dtRec("URKEI2")) + CDec(dtRow("FUR_O_UKEI")) * -1
                        Case 3 '当年3　試用売上
                            dtRec("URKEI4") = CDec(dtRec("URKEI4")) + CDec(dtRow("FUR_O_UKEI")) * -1
                            dtRec("URKEI3") = CDec(dtRec("URKEI3")) + CDec(dtRow("FUR_O_UKEI")) * -1

                        Case 11 '前年1　試用売上
                            ' Prior-year types write only the Z columns, so current-year figures
                            ' in row 70 are untouched.
                            dtRec("URKEIZ4") = CDec(dtRec("URKEIZ4")) + CDec(dtRow("FUR_O_UKEI")) * -1
                            dtRec("URKEIZ1") = CDec(dtRec("URKEIZ1")) + CDec(dtRow("FUR_O_UKEI")) * -1
                        Case 12 '前年2　試用売上
                            dtRec("URKEIZ4") = CDec(dtRec("URKEIZ4")) + CDec(dtRow("FUR_O_UKEI")) * -1
                            dtRec("URKEIZ2") = CDec(dtRec("URKEIZ2")) + CDec(dtRow("FUR_O_UKEI")) * -1
                        Case 13 '前年3　試用売上
                            dtRec("URKEIZ4") = CDec(dtRec("URKEIZ4")) + CDec(dtRow("FUR_O_UKEI")) * -1
                            dtRec("URKEIZ3") = CDec(dtRec("URKEIZ3")) + CDec(dtRow("FUR_O_UKEI")) * -1

                    End Select
            End Select


        Next

    End Sub
#End Region


#Region " Fkeyイベント処理 "
    '-------------------------------------------------------------------------------
    '　機能：ファンクションキーイベント
    '　引数：int   : e       ファンションキーNo
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        ' One report form is created per key press. Before each ShowDialog it is given
        ' gintPrintType: 1 for preview, 2 for print image, 3 for PDF.
        Dim mFrm As New mFrmRptPrint


        Select Case e

            Case C_F終了
                '終了
                Call Me.Close()

            Case C_F中止            '取消
                ' Cancel resets the screen, clears the message, redraws the function area in mode
                ' 5 and returns focus to the key control.
                Call sub画面初期化()

                CntFP.mcntFPstrMsg = ""                         'ファンクションエリアのｷｬﾌﾟｼｮﾝ変更
                CntFP.cntsubFP_Disp(5)
                Call subSetFocus_KeyControl()

            Case C_F印刷
                ''実行条件チェック
                If Fnc実行条件チェック() = True Then

                    ' The report is shown only if the data fetch returns True, so a cancelled
                    ' aggregation dialog ends the print silently.
                    If Fncデーター取得処理() = True Then
                        gintPrintType = 1 'プレビュー
                        mFrm.ShowDialog()
                        mFrm.Dispose()
                        mFrm = Nothing
                    End If

                End If

            Case C_F即印刷
                ''実行条件チェック
                If Fnc実行条件チェック() = True Then
                    If Fncデーター取得処理() = True Then
                        gintPrintType = 2 '印刷イメージ
                        mFrm.ShowDialog()
                        mFrm.Dispose()
                        mFrm = Nothing
                    End If
                End If
            Case C_FＰＤＦ
                '実行条件チェック
                If Fnc実行条件チェック() = True Then
                    '該当データーを各シートに展開する
                    If Fncデーター取得処理() = True Then
                        ''各種ＰＤＦファイル出力 
                        If FncPDFFile_Out() = 0 Then
                            gintPrintType = 3 'PDF作成

                            mFrm.ShowDialog()
                            mFrm.Dispose()
                            mFrm = Nothing
                        End If
                    End If
                End If
            Case C_FEXCEL
                '実行条件チェック
                If Fnc実行条件チェック() = True Then
                    '該当データーを各シートに展開する
                    If Fncデーター取得処理() = True Then
                        '各種ＥＸＣＥＬファイル出力 
                        If FncExcelFile_Out() = 0 Then

                            ' A message is shown only once the Excel file step has returned 0; a
                            ' non-zero return gives no message at all.
                            If FncExcel_Syori_main() = True Then

                                Me.CntFP.mcntFPstrMsg = "ＥＸＣＥＬ作成終了しました。"
                                Me.CntFP.cntsubFP_Disp(5)
                            Else
                                Me.CntFP.mcntFPstrMsg = "ＥＸＣＥＬ作成に失敗しました。"
                                Me.CntFP.cntsubFP_Disp(5)
                            End If
                        End If
                    End If
                End If
            Case C_F設定            '設定
                ' The settings dialog is disposed right after it closes, so a new one is built on
                ' each press.
                Dim frm設定 As New FrmLP2548_設定
                frm設定.ShowDialog()
                frm設定.Dispose()
        End Select
    End Sub
#End Region

#Region " 実行条件チェック処理 "
    '-------------------------------------------------------------------------------
    '　機能：実行条件チェック処理
    '　引数：なし
    '  戻値：True False
    '-------------------------------------------------------------------------------
    Private Function Fnc実行条件チェック() As Boolean
        Fnc実行条件チェック = True

        ' When mblnERR_On is set, every output key is blocked and message 17/17 is shown. If
        ' FncGET_MSG fails, the previous message text is redisplayed instead.
        If Me.mblnERR_On = True Then
            '実行条件を取得し表示
            With gobjCommDB
                If .FncGET_MSG(17, 17) = True Then
                    Me.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If

            End With
            Me.CntFP.cntsubFP_Disp(5)

            Fnc実行条件チェック = False
        End If

    End Function
#End Region

#Region " マスター取得子画面表示 "
    '-------------------------------------------------------------------------------
    '　機能：マスター取得子画面表示
    '   引数：Int   : intHome   HOMEキー押し後アクティブになるタブインデックス
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub subHome_Key_Down(ByVal intHome As Integer)

        Dim mFrm As frmMASTER_GET.mfrmMASTER_GET = gFrmMs_Get                               'マスター選択子フォーム
        Dim intMasterKbn As Integer

        ' The master type is fixed for every Home key press; intHome is not used to choose it.
        intMasterKbn = 30

        With mFrm
            .mblnInCond1_Flag = False                      '検索条件１指定有（True:有り,False;無し）
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0

            .mblnInCond2_Flag = False                        '検索条件２指定有（True:有り,False;無し）
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            ' Condition 1 is assigned a second time, and these later values are what the dialog
            ' receives: flag False, range 0 to 999999999.
            .mblnInCond1_Flag = False                      '検索条件１指定有（True:有り,False;無し）
            .mlngInCond1_From = 0
            .mlngInCond1_To = 999999999
            .mintInMaster = intMasterKbn                         'マスタータイプ
            .mintInKaisya = gintIni会社
            .ShowDialog()

            ' No intHome case is handled, so a selection only moves focus to the next control.
            If .mblnOutFlag = True Then
                '選択されたマスターキー設定項目へ代入
                Select Case intHome

                End Select
                '次のコントロールへフォーカスを移す
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Else
                ' On cancel, the function area is redrawn in mode 1 and focus stays where it was.
                Call Me.CntFP.cntsubFP_Disp(1)
            End If
        End With



    End Sub
#End Region

End Class
