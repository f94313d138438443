' Gathers sales and budget figures for three current-year and three prior-year periods, and
' manages the store selection, the store filter and PDF export for this report. Fnc本年取得U and
' Fnc前年取得U each run three period fetches in order, and each fetch reconfigures the shared
' aggregation form gFrm集計明細 and shows it modally. Each fetch's output table goes to a numbered
' slot through SubdtbData_To_gdtbMain本年 or SubdtbData_To_gdtbMain前年. Sub店舗自由選択 fills gudt検索条件 with
' the chosen stores, which sub店舗_範囲_To_集計 and subWhere店舗 later read. gdtbMain and gdtbSyohn are
' shared tables whose columns the two Set routines build.
Option Strict Off
Option Explicit On
Imports System.Data.OracleClient

Partial Public Class FrmLP2548
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Report parameters: the CL_nn trailing comments map most fields to the CL_nn report items,
    ''' and several fields share a slot, such as 年月 and 日付 on CL_02.
    ''' </summary>
    Structure XmlData
        ' ﾚﾎﾟｰﾄ名
        Dim Xml名称 As String
        ' ﾀｲﾄﾙ
        Dim Xmlタイトル As String
        ' 項目
        'CL＿01
        Dim Xml店舗 As String           'CL_01
        'CL＿02
        Dim Xml年月 As String           'CL_02
        Dim Xml日付 As String           'CL_02

        'CL_03
        Dim Xml大分類 As String           'CL_03
        Dim Xml分類 As String           'CL_03

        Dim Xml部門 As String           'CL_04
        Dim Xmlメーカー As String           'CL_05
        Dim Xml仕入先 As String
        Dim Xml商品 As String           'CL_06
        Dim Xml得意先 As String           'CL_07
        Dim Xml担当者 As String           'CL_08
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String

        Dim Xml年月日 As String        'CL_09
        Dim Xml年月日２ As String        'CL_09
        Dim Xml年月日３ As String        'CL_10
        Dim Xml年月日４ As String        'CL_10
        Dim Xml年月日５ As String        'CL_11
        'CL_12
        Dim Xml店舗１ As String
        'CL_13,15,17
        Dim Xmlテンダー As String
        'CL_14,16
        'CL_18
        Dim Xmlチェック1 As String
        'CL_19
        Dim Xmlチェック2 As String
        'CL_20
        Dim Xmlラジオ1 As String
        'CL_21
        Dim Xmlラジオ2 As String
        'CL_22
        Dim Xmlラジオ3 As String

        '帳票ヘッダー
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String

        'プリンタ－名
        Dim Xmlプリンター As String
    End Structure

    ''' <summary>
    ''' Builds the gdtbMain schema with LINE as primary key, so each line number can appear only
    ''' once. It then adds NAME and four groups of seven Decimal columns, suffixed 4, 1, 2 and 3,
    ''' each defaulting to 0. DataTable.Clear removes rows but not columns, and adding an existing
    ''' column name throws, so this must run only once per table instance.
    ''' </summary>
    Private Sub subMainDataTable_Set()

        Dim key(0) As DataColumn

        gdtbMain.Clear()
        key(0) = gdtbMain.Columns.Add("LINE", GetType(Integer))
        gdtbMain.Columns("LINE").DefaultValue = 0
        gdtbMain.PrimaryKey = key
        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns("NAME").DefaultValue = ""

        gdtbMain.Columns.Add("YOSAN4", GetType(Decimal))
        gdtbMain.Columns("YOSAN4").DefaultValue = 0

        gdtbMain.Columns.Add("YOSANH4", GetType(Decimal))
        gdtbMain.Columns("YOSANH4").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI4", GetType(Decimal))
        gdtbMain.Columns("URKEI4").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH4", GetType(Decimal))
        gdtbMain.Columns("URKEIH4").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIHZ4", GetType(Decimal))
        gdtbMain.Columns("URKEIHZ4").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIZ4", GetType(Decimal))
        gdtbMain.Columns("URKEIZ4").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH4Z", GetType(Decimal))
        gdtbMain.Columns("URKEIH4Z").DefaultValue = 0


        gdtbMain.Columns.Add("YOSAN1", GetType(Decimal))
        gdtbMain.Columns("YOSAN1").DefaultValue = 0

        gdtbMain.Columns.Add("YOSANH1", GetType(Decimal))
        gdtbMain.Columns("YOSANH1").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI1", GetType(Decimal))
        gdtbMain.Columns("URKEI1").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH1", GetType(Decimal))
        gdtbMain.Columns("URKEIH1").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIHZ1", GetType(Decimal))
        gdtbMain.Columns("URKEIHZ1").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIZ1", GetType(Decimal))
        gdtbMain.Columns("URKEIZ1").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH1Z", GetType(Decimal))
        gdtbMain.Columns("URKEIH1Z").DefaultValue = 0

        gdtbMain.Columns.Add("YOSAN2", GetType(Decimal))
        gdtbMain.Columns("YOSAN2").DefaultValue = 0

        gdtbMain.Columns.Add("YOSANH2", GetType(Decimal))
        gdtbMain.Columns("YOSANH2").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI2", GetType(Decimal))
        gdtbMain.Columns("URKEI2").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH2", GetType(Decimal))
        gdtbMain.Columns("URKEIH2").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIHZ2", GetType(Decimal))
        gdtbMain.Columns("URKEIHZ2").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIZ2", GetType(Decimal))
        gdtbMain.Columns("URKEIZ2").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH2Z", GetType(Decimal))
        gdtbMain.Columns("URKEIH2Z").DefaultValue = 0

        gdtbMain.Columns.Add("YOSAN3", GetType(Decimal))
        gdtbMain.Columns("YOSAN3").DefaultValue = 0

        gdtbMain.Columns.Add("YOSANH3", GetType(Decimal))
        gdtbMain.Columns("YOSANH3").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI3", GetType(Decimal))
        gdtbMain.Columns("URKEI3").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH3", GetType(Decimal))
        gdtbMain.Columns("URKEIH3").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIHZ3", GetType(Decimal))
        gdtbMain.Columns("URKEIHZ3").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIZ3", GetType(Decimal))
        gdtbMain.Columns("URKEIZ3").DefaultValue = 0

        gdtbMain.Columns.Add("URKEIH3Z", GetType(Decimal))
        gdtbMain.Columns("URKEIH3Z").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Builds gdtbSyohn keyed on the TENPO and JAN pair, so the same JAN may appear once per store,
    ''' with a Decimal DKIN amount.
    ''' </summary>
    Private Sub subSyohnDataTable_Set()

        Dim key(1) As DataColumn

        gdtbSyohn.Clear()
        key(0) = gdtbSyohn.Columns.Add("TENPO", GetType(Integer))
        gdtbSyohn.Columns("TENPO").DefaultValue = 0
        key(1) = gdtbSyohn.Columns.Add("JAN", GetType(Long))
        gdtbSyohn.Columns("TENPO").DefaultValue = 0


        gdtbSyohn.PrimaryKey = key
        gdtbSyohn.Columns.Add("DKIN", GetType(Decimal))
        gdtbSyohn.Columns("DKIN").DefaultValue = 0


    End Sub

    ''' <summary>
    ''' Fetches the three prior-year periods from gudt日付 (Z1, Z2, Z3) in order. The first fetch that
    ''' returns False, when its dialog was cancelled, skips the remaining periods and makes the
    ''' result False. Slots already filled by earlier periods keep their data.
    ''' </summary>
    Private Function Fnc前年取得U() As Boolean

        Fnc前年取得U = True


        '日付設定
        If Fnc前年1取得(gudt日付.intDateZ1_S, gudt日付.intDateZ1_E) = False Then
            GoTo Fnc前年取得_Err
        End If

        If Fnc前年2取得(gudt日付.intDateZ2_S, gudt日付.intDateZ2_E) = False Then
            GoTo Fnc前年取得_Err
        End If

        If Fnc前年3取得(gudt日付.intDateZ3_S, gudt日付.intDateZ3_E) = False Then
            GoTo Fnc前年取得_Err
        End If

        Exit Function

Fnc前年取得_Err:
        Fnc前年取得U = False

    End Function
    ''' <summary>
    ''' Fetches one period into slot 1: it resets the aggregation form through Sub取得U_設定, then
    ''' applies this period's date range as condition 1. It runs the form modally and, unless the
    ''' user cancelled, hands gudtOutTable_1 to the prior-year loader with slot number 1.
    ''' </summary>
    Private Function Fnc前年1取得(ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean

        Fnc前年1取得 = True
        With gFrm集計明細
            Sub取得U_設定()

            '日付
            .gPara基本(1).blnWhereFlag = True
            ' The date range is written after Sub取得U_設定, so it sits on top of the freshly
            ' configured parameters for this run.
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            .ShowDialog()
            If .gblnCancel = False Then
                SubdtbData_To_gdtbMain前年(.gudtOutTable_1, 1)
            Else
                Fnc前年1取得 = False
            End If
        End With
    End Function
    ''' <summary>
    ''' Same as Fnc前年1取得, but writes its result to slot 2.
    ''' </summary>
    Private Function Fnc前年2取得(ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean

        Fnc前年2取得 = True
        With gFrm集計明細
            Sub取得U_設定()

            '日付
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            .ShowDialog()
            If .gblnCancel = False Then
                SubdtbData_To_gdtbMain前年(.gudtOutTable_1, 2)
            Else
                Fnc前年2取得 = False
            End If
        End With
    End Function
    ''' <summary>
    ''' Same as Fnc前年1取得, but writes its result to slot 3.
    ''' </summary>
    Private Function Fnc前年3取得(ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean

        Fnc前年3取得 = True
        With gFrm集計明細
            Sub取得U_設定()

            '日付
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            .ShowDialog()
            If .gblnCancel = False Then
                SubdtbData_To_gdtbMain前年(.gudtOutTable_1, 3)
            Else
                Fnc前年3取得 = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Current-year counterpart of Fnc前年取得U, using the intDate1, intDate2 and intDate3 ranges. A
    ''' cancel at any step stops the chain and returns False.
    ''' </summary>
    Private Function Fnc本年取得U() As Boolean

        Fnc本年取得U = True


        '日付設定
        If Fnc本年1取得(gudt日付.intDate1_S, gudt日付.intDate1_E) = False Then
            GoTo Fnc本年取得_Err
        End If

        If Fnc本年2取得(gudt日付.intDate2_S, gudt日付.intDate2_E) = False Then
            GoTo Fnc本年取得_Err
        End If

        If Fnc本年3取得(gudt日付.intDate3_S, gudt日付.intDate3_E) = False Then
            GoTo Fnc本年取得_Err
        End If

        Exit Function

Fnc本年取得_Err:
        Fnc本年取得U = False

    End Function
    ''' <summary>
    ''' Current-year fetch for slot 1; it follows the same steps as the prior-year fetches but feeds
    ''' SubdtbData_To_gdtbMain本年.
    ''' </summary>
    Private Function Fnc本年1取得(ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean

        Fnc本年1取得 = True
        With gFrm集計明細
            Sub取得U_設定()

            '日付
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            .ShowDialog()
            If .gblnCancel = False Then
                SubdtbData_To_gdtbMain本年(.gudtOutTable_1, 1)
            Else
                Fnc本年1取得 = False
            End If
        End With
    End Function
    ''' <summary>
    ''' Current-year fetch for slot 2.
    ''' </summary>
    Private Function Fnc本年2取得(ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean

        Fnc本年2取得 = True
        With gFrm集計明細
            Sub取得U_設定()

            '日付
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            .ShowDialog()
            If .gblnCancel = False Then
                SubdtbData_To_gdtbMain本年(.gudtOutTable_1, 2)
            Else
                Fnc本年2取得 = False
            End If
        End With
    End Function
    ''' <summary>
    ''' Current-year fetch for slot 3.
    ''' </summary>
    Private Function Fnc本年3取得(ByVal intDateS As Integer, ByVal intDateE As Integer) As Boolean

        Fnc本年3取得 = True
        With gFrm集計明細
            Sub取得U_設定()

            '日付
            .gPara基本(1).blnWhereFlag = True
            .gPara基本(1).lngFrom = intDateS
            .gPara基本(1).lngTo = intDateE

            .ShowDialog()
            If .gblnCancel = False Then
                SubdtbData_To_gdtbMain本年(.gudtOutTable_1, 3)
            Else
                Fnc本年3取得 = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Common setup run before every period fetch: it resets the form's parameters, selects output
    ''' table 1 with aggregation type 0, and applies the store selection. It then turns on the fetch
    ''' and detail items that the loaders read. The date condition is left to the caller.
    ''' </summary>
    Private Sub Sub取得U_設定()

        With gFrm集計明細
            .subPara_new()    '自動の引数でなくするにはこれが必要
            .gintDataTableNo = 1     'テーブル指定
            .gintBaraType = 0        '0はバラ集計-1は定金バラ元数量表示


            .gblnFrmDisp = True '集計中 

            '店舗
            sub店舗_範囲_To_集計()
            .gPara基本(3).intGroup = 0       '0のとき 1 1分置きのとき5

            .gPara取得(39).blnGetFlag = True '取得項目
            .gPara取得(51).blnGetFlag = True '取得項目
            .gPara明細(2).blnGetFlag = True
            .gPara明細(4).blnGetFlag = True
            .gPara明細(7).blnGetFlag = True
            .gPara明細(6).blnGetFlag = True

        End With

    End Sub

    ''' <summary>
    ''' Copies the stores ticked in the store-selection form into the aggregation form's free store
    ''' list. Example: wk_max = 5 with indices 1 and 3 ticked gives mudtTENPO_SET = {code1, code3}
    ''' and mintTENPO_Free_MAX = 2. When intTenpo_Sel is 0, nothing is written and no store
    ''' condition is turned on.
    ''' </summary>
    Private Sub sub店舗_範囲_To_集計()
        Dim W_cnt As Integer
        Dim wk_No As Integer
        Dim wk_max As Integer

        wk_max = gFrm店舗選択.mintTenpo_Max      '営業所Max


        If gudt検索条件.intTenpo_Sel <> 0 Then
            With gFrm集計明細
                wk_No = -1

                .gPara基本(3).blnWhereFlag = True
                '自由 
                ReDim .mudtTENPO_SET(-1)        '店舗設定
                .mintTENPO_Free_MAX = 0         '元ＭＡＸ
                .mblnTenpoFree = True           '営業所自由指定
                '最初の選択された営業所を置き換える（初期値のデフォルト営業所の他Ｍａｘ256チェック）
                For W_cnt = 0 To wk_max - 1
                    If gFrm店舗選択.mudtTENPO_SET(W_cnt).blnTSEL = True Then
                        wk_No = wk_No + 1
                        ' Kept at wk_No + 1, so after the loop it equals the number of stores
                        ' copied.
                        .mintTENPO_Free_MAX = wk_No + 1
                        ReDim Preserve .mudtTENPO_SET(wk_No)        '店舗設定
                        .mudtTENPO_SET(wk_No) = gFrm店舗選択.mudtTENPO_SET(W_cnt).intCd
                    End If
                Next

            End With
        End If

    End Sub

    ''' <summary>
    ''' Builds the store SQL fragment from the comma list that Sub店舗自由選択 produces. For example,
    ''' "3,15" gives " AND  A.CD IN( 3,15) ". With no stores selected, the fragment stays empty and
    ''' the query is not filtered by store.
    ''' </summary>
    Private Sub subWhere店舗()
        gstrWhereTenpo = ""
        If gudt検索条件.intTenpo_Sel <> 0 Then
            gstrWhereTenpo = gstrWhereTenpo & " AND  A.CD IN( "
            gstrWhereTenpo = gstrWhereTenpo & gudt検索条件.strTENPO_CD & ") "
        End If

    End Sub

    Private Sub subWhere日付()

    End Sub

    '============================================================================
    '  機能: 営業所自由選択
    '  引数: なし
    '  戻値: なし    
    '============================================================================
    Public Sub Sub店舗自由選択()
        Dim W_Buf_col As String
        Dim W_Buf_Nam As String
        Dim i As Integer
        Dim Record(0) As Object

        With gFrm店舗選択
            .gobjcommDB = gobjCommDB
            .mint店舗選択 = gudt項目Data(C_店舗).mintFlag
            .mstr名称 = Replace(Replace(gudt項目Data(C_店舗).mstrName, "*", ""), ":", "")
            .mintTenpo_S = gudt項目Data(C_店舗).mlngInitFrom
            .mintTenpo_E = gudt項目Data(C_店舗).mlngInitTo
            ' Cleared before the dialog opens, so a dialog closed without output leaves no stores
            ' counted as selected, while strTENPO_CD and strTENPO_NM keep their earlier values.
            gudt検索条件.intTenpo_Sel = 0
            .mintTenpo_Max = gudt検索条件.intTenpo_Max
            .gobjcommDB.mbln起動終了No_Log = True
            .ShowDialog()
            If .mblnOutFlag = True Then
                W_Buf_col = ""
                W_Buf_Nam = ""
                gudt検索条件.intTenpo_Sel = 0
                ' Joins the ticked stores into parallel comma lists. For example, ticked codes 3
                ' and 15 give "3,15", their trimmed names joined the same way, and intTenpo_Sel =
                ' 2.
                For i = 0 To .mintTenpo_Max - 1
                    If .mudtTENPO_SET(i).blnTSEL = True Then
                        If W_Buf_col <> "" Then
                            W_Buf_col = W_Buf_col & ","
                            W_Buf_Nam = W_Buf_Nam & ","
                        End If
                        ' The "####0" format writes the code with no leading zeros or separators,
                        ' so 7 becomes "7".
                        W_Buf_col = W_Buf_col & Format(.mudtTENPO_SET(i).intCd, "####0")
                        W_Buf_Nam = W_Buf_Nam & .mudtTENPO_SET(i).strTNM.Trim
                        gudt検索条件.intTenpo_Sel = gudt検索条件.intTenpo_Sel + 1
                    End If
                Next
                gudt検索条件.strTENPO_CD = W_Buf_col
                gudt検索条件.strTENPO_NM = W_Buf_Nam
                gudt検索条件.intTenpo_Max = .mintTenpo_Max
            End If
        End With
    End Sub


    'ＰＤＦ出力
    Private Function FncPDFFile_Out() As Integer
        Dim W_Flg As Integer

        With gobjCommDB
            .mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"           ' 表示されるタイトル
            .mstrCSV_Write_Path = gstrIniPDF_PATH                                              ' 表示されるファイルパス
            .mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"                  ' 表示されるファイル名
            .mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"                        ' 表示されるファイルタイプ(ワイルドカード)
            .mstrCSV_Write_Filter_Chk = ".PDF"                        ' 表示されるファイルタイプ(厳密)
            .pfcCSV_Write_Main()                                                               'ファイル作成/表示
            W_Flg = .mintCSV_Write_Status           ' 処理結果ステータス
            '処理結果による分岐(メッセージを表示)
            Select Case W_Flg
                Case 0                  '0=成功
                    ' The message text is set only if FncGET_MSG finds it; otherwise the
                    ' function-key panel shows whatever text mcntFPstrMsg already held.
                    If .FncGET_MSG(29, 29) Then             'ＰＤＦ出力完了
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                Case 1
                    If .FncGET_MSG(22, 22) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                Case 2
                    If .FncGET_MSG(23, 23) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
                Case Else
                    If .FncGET_MSG(20, 20) Then
                        CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    CntFP.cntsubFP_Disp(5)
            End Select
            FncPDFFile_Out = W_Flg
        End With
    End Function

End Class
