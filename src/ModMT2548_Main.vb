''' <summary>
''' Holds the shared constants, settings, data tables, form instances and lookup objects that the
''' rest of the MT2548 program reads and writes, plus a few name-lookup functions. Item, check-box,
''' free-control and function-key constants are integer ids kept in fixed numeric patterns, so
''' adding an item means adding matching ids in each group. Module-level objects are created once,
''' when the module is first used, and every caller shares the same instance. The lookup functions
''' all copy gintIni会社 and a code onto a shared lookup object, run its check, and read the name
''' back. gintIni会社 must be set before any lookup, and each call overwrites the state the previous
''' call left on that object.
''' </summary>
Module ModMT2548_Main

    ''' <summary>
    ''' Caps the number of screen items and function keys; C_MAX_Fkey is 24, and every function-key
    ''' index below lies within 1 to 24.
    ''' </summary>
    Public Const C_MAX_項目 As Integer = 99        '画面上の最大項目数
    Public Const C_MAX_Fkey As Integer = 24        '画面上の最大Fkey数

    Public Const C_SIZE_INIT As Integer = 5        '画面項目のリストサイズ

    'Fkey項目のＩｎｄｅｘ
    Public Const C_F終了 As Integer = 1
    ''' <summary>
    ''' These function-key indexes are not consecutive: 2, 4, 9 to 11 and others have no constant
    ''' here, so a new key can take a free number without moving existing ones.
    ''' </summary>
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FEXCEL As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17
    '-----------------------------------------
    Public Const C_店舗 As Integer = 1
    ''' <summary>
    ''' Item ids run from 1 with no gaps up to C_テンダー = 28, which equals the upper bound of
    ''' gudt項目Data(28), so slot 0 of that array is not addressed by any of these ids.
    ''' </summary>
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    ''' <summary>
    ''' At 91, C_担当者変更 sits outside the 1 to 28 sequence and has no check-box id in either group
    ''' below.
    ''' </summary>
    Public Const C_担当者変更 As Integer = 91

    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    'Ver2.9Ａ-------------------------
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    '---------------------------------
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23
    Public Const C_年月日５ As Integer = 24

    Public Const C_カラー名称 As Integer = 25
    Public Const C_サイズ名称 As Integer = 26
    Public Const C_店舗１ As Integer = 27
    Public Const C_テンダー As Integer = 28
    '------------------------------------------------------------
    'チェックボックスのコントロール
    Public Const C_店舗F As Integer = 1
    ''' <summary>
    ''' Each check-box id is twice its item id minus one, so C_年月 = 2 gives 3 and C_テンダー = 28 gives
    ''' 55; a new item needs an id that keeps this pattern.
    ''' </summary>
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45
    Public Const C_年月日５F As Integer = 47
    Public Const C_カラー名称F As Integer = 49
    Public Const C_サイズ名称F As Integer = 51
    Public Const C_店舗１F As Integer = 53
    Public Const C_テンダーF As Integer = 55

    'チェックボックス（複数起動）のコントロール
    Public Const C_店舗T As Integer = 2
    ''' <summary>
    ''' Each multiple-launch id is twice its item id, the even partner of the odd id above, so C_年月
    ''' maps to 3 and 4 and C_テンダー to 55 and 56.
    ''' </summary>
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46
    Public Const C_年月日５T As Integer = 48
    Public Const C_カラー名称T As Integer = 50
    Public Const C_サイズ名称T As Integer = 52
    Public Const C_店舗１T As Integer = 54
    Public Const C_テンダーT As Integer = 56

    'フリーコントロール
    Public Const C_店舗Free As Integer = 101
    ''' <summary>
    ''' Free-control ids start at 101, above the highest check-box id of 56, so they never collide
    ''' with those; only six items have one.
    ''' </summary>
    Public Const C_部門Free As Integer = 102
    Public Const C_仕入先Free As Integer = 103
    Public Const C_メーカーFree As Integer = 104
    Public Const C_季節Free As Integer = 105
    Public Const C_店舗１Free As Integer = 106

    'チェックボックスのコントロール
    Public Const C_チェック1 As Integer = 1
    ''' <summary>
    ''' These ids start at 1 while the arrays they match are zero-based, so gudtチェックボックス項目Data(2)
    ''' has slots 0 to 2 and only 1 and 2 are named here.
    ''' </summary>
    Public Const C_チェック2 As Integer = 2
    'ラジオボタンコントロール
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3
    'ヘッダー
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1


    '--------------------------------------------
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long

    Public gintInt複数起動 As Integer

    Public Const C_本部店舗 As Integer = 99999
    Public gintTAXKUBN As Integer
    Public gintTAXCOMP As Integer
    Public gintReadMax As Integer

    Public gstrName As String = "SAMPLE_MATE"
    Public gstrVER As String = ""
    Public gstrPGMID As String = "LP2548"
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gintIni週開始曜日 As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint端数処理 As Integer

    Public gHeaderTitle As String

    Public gstrPrinterNm As String

    Public gintPrintType As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gintBasicPageCnt As Integer
    Public gintIniCSV_READ_Last As Integer
    Public gintIniCSV_WRITE_Last As Integer

    'add start 20130201
    Public gblnFlgGuidMsg残す As Boolean = False
    'add start 20150205 売上・返品・相殺計付加
    Public gint発注区分 As Integer
    Public gint発注方法 As Integer
    Public gblnUse As Boolean = True
    'add end 20150205 売上・返品・相殺計付加
    'add start 20150226 仕入先条件（発注区分・発注方法・相殺コード・XXXXXX）検索集計値不整合
    Public gblnDiffMaker As Boolean = True
    'add end 20150226 仕入先条件（発注区分・発注方法・相殺コード・XXXXXX）検索集計値不整合
    'add start 20160411 チェックｱｳﾄレット用修正
    Public gblnInAllTenpo As Boolean = False
    'add end 20160411 チェックｱｳﾄレット用修正
    'add start 20160607 試験用テーブル試験中
    Public gintS_DateMode As Integer = 0 '1→*_日付(試験中) 0→*_日付
    'add end 20160607 試験用テーブル試験中
    'add start 20180710 見切り込率利益率対応
    Public gintRound原価 As Integer = 0
    Public gintRound売価 As Integer = 0
    'add end 20180710 見切り込率利益率対応

    'add start 20190726 消費税増税対応 F5の背景色を作る
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)    'F実行で使用
    ''' <summary>
    ''' Each colour here is full-strength, and the B colour of the same name below is its pale
    ''' counterpart, for example 40,255,40 and 190,255,190.
    ''' </summary>
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)

    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)   'B4001テーブル背景色
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)
    'add end

    '-----商品名称検索用------
    Public gblnSenmonten As Boolean
    '-----季節名称検索------
    Public gblnKisetuZkubnNot2 As Boolean
    Public gblnColorNameType As Boolean
    Public gblnSizeNameType As Boolean
    ''' <summary>
    ''' These tables are created empty, with no columns, and shared module-wide, so whatever code
    ''' fills one first defines the columns that later readers rely on.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbPrint As New DataTable
    '-----商品名称検索用------
    Public gdtbSyohn As New DataTable
    Public gXmlプリンター As String = ""

    ''' <summary>
    ''' One function-key panel instance serves the whole program, so settings made on it persist
    ''' until changed again.
    ''' </summary>
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel
    '条件入力のコマンドキー用
    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目
    '印字用項目
    'Ver2.8Dでより項目数が22から29に増えた
    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    ''' <summary>
    ''' Array bounds are upper indexes, so the header array holds 5 records, the check-box array 3
    ''' and the radio array 4, each with index 0 below the first constant.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    ''' <summary>
    ''' gudt項目Data has 29 slots, 0 to 28, which matches the item ids 1 to 28 above.
    ''' </summary>
    Public gudt項目Data(28) As Frmプリント範囲.mFrmプリント範囲.項目
    ''' <summary>
    ''' g日付管理 and gobj日付管理 are two separate instances of the same class, so state set through one is
    ''' not seen through the other.
    ''' </summary>
    Public g日付管理 As New cls共通.mCls日付管理
    'Mod Start 2013/09/02 018外税の外税額を計算する処理を追加
    Public Structure gudt検索条件Def
        ''' <summary>
        ''' One shared copy of these fields, gudt検索条件, holds the store code, store name and store
        ''' counts.
        ''' </summary>
        Dim strTENPO_CD As String
        Dim strTENPO_NM As String
        Dim intTenpo_Max As Integer
        Dim intTenpo_Sel As Integer
    End Structure
    Public gstrWhereTenpo As String
    Public gstrWhereDate As String
    Public gudt検索条件 As gudt検索条件Def
    'Mod End 2013/09/02 018外税の外税額を計算する処理を追加

    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET  '//検索
    ''' <summary>
    ''' These forms are each created once and reused, so fields left on a form by one use are still
    ''' there the next time it opens.
    ''' </summary>
    Public gFrm店舗選択 As New Frm店舗選択.mFrm店舗選択
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmMT2_Syohn_Get As New frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET

    Public gintIni検索 As Integer
    Public gint値引端数処理 As Integer = 0
    Public gintIni処理店舗 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni合計検証 As Integer
    Public gintIni複数実行 As Integer
    Public gintIni履歴実行 As Integer
    Public gintIniMATE As Integer
    Public gintIni発仕分配 As Integer
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gintIni下代表示 As Integer
    Public gstrIniプリンター As String

    'add start 20130131 管理設定画面の対応
    Public gintSyohnTenpoLock As Integer
    'add end 20130131 管理設定画面の対応

    Public gstrAPL_PATH As String

    '個々で利用するＤＢ操作系
    Public mcnnMate As New System.Data.OracleClient.OracleConnection
    ''' <summary>
    ''' Every lookup function in this module writes its company and code onto these shared objects,
    ''' so their properties always reflect the most recent call.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjbumon As New clsBUMON.mclsBUMON
    Public gobjHinban As New clsHINBAN.mclsHINBAN
    Public gobjSyohn As New clsSYOHN.mclsSYOHN
    Public gobjSNAME As New clsSNAME.mclsSNAME
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF
    Public gobjPassWord As New cls共通.mFrmPassWord
    Public gobj日付管理 As New cls共通.mCls日付管理
    Public gobj共通TAX As New cls共通.mclsTAX
    Public gobj共通JAN As New cls共通.mClsＪＡＮ管理
    Public gobj共通4Out5in As New cls共通.mcls4Out5in

    Public gstrTS_File As String
    Public gstrWork_File As String
    'Ver2.8Ｄより
    Public ExcelBook As New DataDynamics.SpreadBuilder.Workbook()

    'Ver2.9A
    'Ver2.9C 背景表示において引数を記録
    Public gintRow_Pos As Integer = 1
    'Ver2.9C


    'Mod Start 2013/09/02 018外税の外税額を計算する処理を追加
    '端数処理 Mod Start 2013/08/22
    Public Structure Date_data
        ''' <summary>
        ''' Each _S field pairs with the _E field of the same name, giving three plain ranges and
        ''' three Z ranges, and one shared copy lives in gudt日付.
        ''' </summary>
        Dim intDate1_S As Integer
        Dim intDate1_E As Integer
        Dim intDate2_S As Integer
        Dim intDate2_E As Integer
        Dim intDate3_S As Integer
        Dim intDate3_E As Integer

        Dim intDateZ1_S As Integer
        Dim intDateZ1_E As Integer
        Dim intDateZ2_S As Integer
        Dim intDateZ2_E As Integer
        Dim intDateZ3_S As Integer
        Dim intDateZ3_E As Integer

        Dim intYear As Integer
        Dim intYearZ As Integer

        Dim intYyyyMm1 As Integer
        Dim intYyyyMm2 As Integer
        Dim intYyyyMm3 As Integer
    End Structure
    Public gudt日付 As Date_data
    '端数処理 Mod End 2013/08/22
    'Mod End 2013/09/02 018外税の外税額を計算する処理を追加

    Public gudt原価(1, 3) As Date_Genka
    ''' <summary>
    ''' Four Decimal totals; gudt原価 is a 2 by 4 array of them, and every field starts at zero.
    ''' </summary>
    Public Structure Date_Genka
        '在庫額
        Dim decZaiko As Decimal
        '在庫個数
        Dim decZKosu As Decimal
        '仕入額
        Dim decSiire As Decimal
        '売上額
        Dim decUriage As Decimal
    End Structure

    ''' <summary>
    ''' Thirty header names per record, held five records at a time in gudt帳票ヘッダー項目Data.
    ''' </summary>
    Public Structure 帳票ヘッダー項目
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' gudt項目Data uses a type of the same name from Frmプリント範囲.mFrmプリント範囲, not this structure.
    ''' </summary>
    Public Structure 項目
        Dim strName As String
        Dim intLevel As Integer
        Dim intInit As Integer
        Dim intIndex As Integer
        Dim intTabStop As Integer
        Dim intFocus As Integer
        Dim strNewSet As String
        Dim strMemo1 As String
        Dim strMemo2 As String
    End Structure

    'Add-Sta 2013/09/02
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String

        ' Returns the store name for intCd under gintIni会社 when fncTENPO_Check succeeds; otherwise
        ' falls back to the text of message 87 from gobjCommDB, and if that read also fails the
        ' result stays an empty string.
        gFnc店舗名称取得 = ""
        With gobjTenpo
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            If .fncTENPO_Check = True Then
                gFnc店舗名称取得 = .mstrTENPO_Name
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc店舗名称取得 = .mstrMsg_1
                    Else

                    End If
                End With
            End If
        End With

    End Function
    ''' <summary>
    ''' Same steps as the store lookup, but through gobjTanto with a Long code: the staff name on
    ''' success, message 87's text as a fallback, or an empty string if both fail.
    ''' </summary>
    Public Function gFnc担当名称取得(ByVal lngCd As Long) As String

        gFnc担当名称取得 = ""
        With gobjTanto
            .mintKAISYA = gintIni会社
            .mlngCD = lngCd
            If .fncTANTO_Check = True Then
                gFnc担当名称取得 = .mstrTANTO_Name
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc担当名称取得 = .mstrMsg_1
                    Else

                    End If
                End With
            End If
        End With

    End Function
    ''' <summary>
    ''' Same pattern through gobjHinban, using Fnc品番_Check_2 with a string code; the result is the
    ''' name, message 87's text as a fallback, or an empty string.
    ''' </summary>
    Public Function gFnc品番名称取得(ByVal strHinban As String) As String

        gFnc品番名称取得 = ""
        With gobjHinban
            .mintKAISYA = gintIni会社
            .mstrHINBAN = strHinban
            If .Fnc品番_Check_2 = True Then
                gFnc品番名称取得 = .mstrHINBAN_NM
            Else
                With gobjCommDB
                    If .FncGET_MSG(87, 87) = True Then
                        gFnc品番名称取得 = .mstrMsg_1
                    Else

                    End If
                End With
            End If
        End With

    End Function

    ''' <summary>
    ''' Unlike the lookups above, this has no message fallback: it fills slot 0 of
    ''' gobjSNAME.mudtSNAME with the company, category 8 and the code, and returns an empty string
    ''' when fncその他名_get fails.
    ''' </summary>
    Public Function gFncカラー名称取得(ByVal intCOLOR As Integer) As String

        gFncカラー名称取得 = ""
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            '取得する名称の種類を設定
            .mudtSNAME(0).mintMAIN = 8
            .mudtSNAME(0).mlngSUB = intCOLOR
            'mode,会社コード,名称区分コード、名称コード
            'をセットし、データの取得を行ってください。SELECT文が実行されます
            If .fncその他名_get = True Then
                gFncカラー名称取得 = .mudtSNAME(0).mstrNM
            End If
        End With
    End Function
    ''' <summary>
    ''' Identical to the colour lookup except for category 6; both write slot 0 of the same shared
    ''' array, so each result must be read before the next lookup overwrites it.
    ''' </summary>
    Public Function gFncサイズ名称取得(ByVal intSIZE As Integer) As String

        gFncサイズ名称取得 = ""
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            '取得する名称の種類を設定
            .mudtSNAME(0).mintMAIN = 6
            .mudtSNAME(0).mlngSUB = intSIZE
            'mode,会社コード,名称区分コード、名称コード
            'をセットし、データの取得を行ってください。SELECT文が実行されます
            If .fncその他名_get = True Then
                gFncサイズ名称取得 = .mudtSNAME(0).mstrNM
            End If
        End With
    End Function

    'Add-End

End Module
