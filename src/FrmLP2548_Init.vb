' Prepares the program's global state and this form's startup layout. fncStartMain gives each
' master-access object and lookup form the shared connection and common DB object, then records
' the startup date and time and copies the XML initial settings into globals. It then reads the
' system master and a series of "other names" rows under main code 999 into global flags and
' values. The other procedures fill the header panel, the function-key panel and the form
' properties, and open a calendar dialog for the base-date box whose chosen date mclMCalender_Get
' writes back. The header shows store, terminal and staff values that fncStartMain loads, and the
' form title reads header slot 0, so subInit_Form's title depends on subInit_HeadPanel having run.
Option Strict On
Imports LP2548.ModMT2548_Main

Partial Public Class FrmLP2548
    Inherits System.Windows.Forms.Form

    Public Function fncStartMain() As Boolean
        ' The result starts as True, and only the system-master failure path returns False; the
        ' final Return hands back this value.
        fncStartMain = True


        'オブジェクト共通プロパティ設定
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every master object and lookup form gets the same connection object from gobjCommDB, so
        ' they all work through one database session; the 集計明細 form receives it through its
        ' gcnnMate member.
        gobjbumon.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate                'システムマスタ
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate                '担当者
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate                '消費税
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate               '品番調査
        gFrm店舗選択.mcnnMate = gobjCommDB.mcnnMate             '店舗選択
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate             '集計明細
        gFrmMT2_Syohn_Get.mcnnMate = gobjCommDB.mcnnMate

        ' This second pass gives the objects the common DB object itself, not just its connection;
        ' the 集計明細 form is not given one here.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjbumon.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjTaxmf.mobjcommDB = gobjCommDB
        gFrmMs_Get.mobjCmn = gobjCommDB                         '品番調査
        gFrm店舗選択.gobjcommDB = gobjCommDB                    '店舗選択
        gFrmMT2_Syohn_Get.mobjCmn = gobjCommDB

        '起動時の日付取得
        gobjCommDB.pfcGetSysdate()
        ' pfcGetSysdate must run first so that mintSYSDATE and mintSYSDATE_Time hold current
        ' values. The date is kept as an eight-digit number that the calendar later formats with
        ' "0000/00/00" as its fallback date.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        '初期設定取得

        'ユーザー情報設定＆表示関連
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        ' CInt, CLng and CBool throw on text that is not a valid number or Boolean, so a blank or
        ' malformed XML setting stops startup with an exception rather than a False result.
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        'ユーザーレベル
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)

        ' CBool accepts "True" or "False" or a numeric string, and any nonzero number becomes
        ' True.
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)

        '検索関連
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)

        '処理店舗
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        gintIni週開始曜日 = CInt(gobjCommDB.Xml初期設定.Xml週開始曜日)

        'プリンター
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        '合計検証
        gintIni合計検証 = CInt(gobjCommDB.Xml初期設定.Xml合計検証)

        '複数実行
        gintIni複数実行 = CInt(gobjCommDB.Xml初期設定.Xml複数実行)

        '履歴実行
        gintIni履歴実行 = CInt(gobjCommDB.Xml初期設定.Xml履歴実行)

        'マテ表示
        gintIniMATE = CInt(gobjCommDB.Xml初期設定.XmlMATE)

        '発注仕入配分
        gintIni発仕分配 = CInt(gobjCommDB.Xml初期設定.Xml発仕分配)

        '伝票変更PassWord
        gintIni伝票変更Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票変更Pass)

        '伝票削除
        gintIni伝票削除Pass = CInt(gobjCommDB.Xml初期設定.Xml伝票削除Pass)

        '下代表示
        gintIni下代表示 = CInt(gobjCommDB.Xml初期設定.Xml下代表示)


        'システムマスタより取得
        With gobjSystm

            'システムマスタ情報クリア
            .subシステム_Clear_All()

            '会社を設定して情報を表示
            .mudtSYSTM(0).mintKAISYA = gintIni会社

            'システムマスタより端数処理取得
            If .fncシステム_get() = True Then
                ' fncシステム_get searches by the company placed in row 0 just above, and only row 0
                ' of the result is read for rounding, period start and closing day.
                gint端数処理 = .mudtSYSTM(0).mintHASU
                gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME    '期首情報取得
                gint締日 = gobjSystm.mudtSYSTM(0).mintSIME      '締日情報取得
            Else
                ' On failure the user is told the program will close and False is returned, so
                ' none of the other-names flags below are set.
                MsgBox("システムマスター情報の取得に失敗しました。強制終了します。")
                Return False
            End If

        End With

        'その他名称より「Use」取得
        With gobjSNAME
            ' Each lookup below sets company, main code 999 and a sub code in row 0 before calling
            ' fncその他名_get, and the keys are set again every time because a call can overwrite row
            ' 0. For this flag the default is True, and a positive VALUE1 turns it off, so a
            ' missing row keeps it True.
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 23

            gblnUse = True
            If .fncその他名_get() Then
                If 0 < .mudtSNAME(0).mdecVALUE1 Then
                    gblnUse = False
                End If
            End If

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 24

            gblnDiffMaker = True
            If .fncその他名_get() Then
                If 0 < .mudtSNAME(0).mdecVALUE1 Then
                    gblnDiffMaker = False
                End If
            End If

            'その他名称より全店情報入力Lock取得
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 27

            ' Unlike the two flags above, this one defaults to False and a positive VALUE1 turns
            ' it on.
            gblnInAllTenpo = False
            If .fncその他名_get() Then
                If 0 < .mudtSNAME(0).mdecVALUE1 Then
                    gblnInAllTenpo = True
                End If
            End If

            'その他名より初期店舗取得

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40

            ' Missing rows leave 0. CInt rounds a decimal to the nearest even integer at .5, so a
            ' VALUE1 of 2.5 becomes 2 and 3.5 becomes 4.
            gintSyohnTenpoLock = 0
            If .fncその他名_get() Then
                gintSyohnTenpoLock = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
            ' The lock is copied into the product object so that its queries use the same value as
            ' the global.
            gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

            'その他名称より色名称設定取得
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49

            gblnColorNameType = False
            ' VB's And does not short-circuit, so VALUE1 is read even when the lookup fails. The
            ' result still matches nested Ifs, because False And anything is False.
            If .fncその他名_get And (0 < .mudtSNAME(0).mdecVALUE1) Then
                gblnColorNameType = True
            End If

            'その他名称よりサイズ名称設定取得
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50

            gblnSizeNameType = False
            If .fncその他名_get And (0 < .mudtSNAME(0).mdecVALUE1) Then
                gblnSizeNameType = True
            End If

            '専門店区分
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 52
            gblnSenmonten = False
            If .fncその他名_get And (0 < .mudtSNAME(0).mdecVALUE1) Then
                gblnSenmonten = True
            End If

            '値引端数処理設定取得
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 65

            gint値引端数処理 = 0
            ' Like sub code 40, this stores VALUE1 as a number instead of testing it, with 0 when
            ' the row is missing.
            If .fncその他名_get Then
                gint値引端数処理 = CInt(.mudtSNAME(0).mdecVALUE1)
            End If

            '日付指定モード
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 68

            gintS_DateMode = 0
            If .fncその他名_get Then
                gintS_DateMode = CInt(.mudtSNAME(0).mdecVALUE1)
            End If

            '消費税 季節Zone区分２
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 97

            gblnKisetuZkubnNot2 = False
            If .fncその他名_get And (0 < .mudtSNAME(0).mdecVALUE1) Then
                gblnKisetuZkubnNot2 = True
            End If

            'その他名称より原売価端数処理設定取得
            gintRound原価 = 0
            gintRound売価 = 0

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 302

            If .fncその他名_get Then
                gintRound原価 = CInt(.mudtSNAME(0).mdecVALUE1)
                gintRound売価 = CInt(.mudtSNAME(0).mdecVALUE2)
            End If



        End With

        Return fncStartMain

    End Function

    ''' <summary>
    ''' ヘッダーパネル 初期化処理
    ''' </summary>
    Private Sub subInit_HeadPanel()
        ' Slots 0 to 9 always get text here; slot 11 gets text only when a printer name is
        ' defined, and slot 10 keeps whatever mcntHP_Init gave it.
        With CntHP

            'ヘッダーパネル初期化
            .mcntHP_Init()

            '------------------------------------------------------------------
            'ヘッダーパネル表示
            '------------------------------------------------------------------
            .mcntHP_NAME(0) = gHeaderTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            ' The "####0" format prints at least one digit and no leading zeros, so 7 shows as "7"
            ' and 0 as "0".
            .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            .mcntHP_NAME(9) = gFnc担当名称取得(glngIni担当者)
            '追加 2010/04/22
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
                lblPrinter.Text = mXml画面定義.Xmlプリンター
            Else
                lblPrinter.Text = ""
            End If

        End With


    End Sub

    ''' <summary>
    ''' ファンクションパネル変数初期化ファンクション
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)

        '機能変更 2010/06/15

        Dim Ctr As Integer

        ' blnFkeyUse is filled from index 1 to C_MAX_Fkey, so the caller's array must reach at
        ' least that index.
        With CntFP

            .mcntFP_Init()

            ' Slot 0 is set enabled, but the copy loop below starts at 1, so it is not passed to
            ' the caller.
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(1) = True

            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            .mcntFPintF_FUNC(3) = True
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red

            .mcntFPintF_FUNC(5) = True
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "表示"
            .mcntFPcolBColor(5) = gcolB表示
            .mcntFPcolFColor(5) = gcolF表示

            .mcntFPintF_FUNC(6) = True
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "即印字"
            .mcntFPcolBColor(6) = gcolB即印字
            .mcntFPcolFColor(6) = gcolF即印字

            .mcntFPintF_FUNC(7) = True
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "ＰＤＦ"
            .mcntFPcolBColor(7) = gcolBＰＤＦ
            .mcntFPcolFColor(7) = gcolFＰＤＦ

            ' F8, F11, F12 and slots 13 and 15 receive labels and colours but are disabled, so
            ' they only become usable if their flags are set True later.
            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "EXECL"
            .mcntFPcolBColor(8) = gcolBＣＳＶ
            .mcntFPcolFColor(8) = gcolFＣＳＶ

            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = Color.White
            .mcntFPcolFColor(12) = Color.Black

            .mcntFPintF_FUNC(13) = False
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(15) = False
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = Color.LightPink
            .mcntFPcolFColor(15) = Color.Red

            ' Slots 13 to 17 carry key labels with a trailing space, and of these only slot 17 is
            ' enabled here.
            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black

            ' Copying the enable flags out lets the caller check whether a key is allowed without
            ' reading the panel.
            For Ctr = 1 To C_MAX_Fkey
                blnFkeyUse(Ctr) = .mcntFPintF_FUNC(Ctr)
            Next

        End With


    End Sub


    ''' <summary>
    ''' フォーム変数初期化関数
    ''' </summary>
    Private Sub subInit_Form()

        '共通関数で変数定義が必要
        With Me

            'FWSコンポーネントの初期設定
            '================================================================================================================================================
            '↓フォームのサイズや最大化ボックス、最小化ボックスを制御する処理を記述

            .MaximizeBox = False
            ' With the control box gone, the title bar has no close button, so the form is closed
            ' through its own keys.
            .MinimizeBox = False
            .ControlBox = False

            .StartPosition = FormStartPosition.CenterScreen

            '↓キープレビュープロパティーをTrueとすると、フォーカスのあるコントロールの前にフォームのKeyPressイベントが発生します。
            '================================================================================================================================================
            .KeyPreview = True

            '↓フォームタイトル
            .Text = gstrPGMID & Replace(.CntHP.mcntHP_NAME(0), " ", "")


            '------------------------------------------------------------------
            'client独自フォーム変数
            '------------------------------------------------------------------

            '名称入力ボックスの枠を消す
            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None

        End With

        With Me
            ' The Tag marks the base-date box as the date item; the same C_日付 index selects its
            ' entry in gudt項目Data when a date is returned.
            .txt基準日.Tag = C_日付
        End With

    End Sub
    ''' <summary>
    ''' カレンダー処理
    ''' </summary>
    Private Sub subCalender_Syori(ByVal mintTag As Integer)

        Dim frmMCalender As New mFrmMCalender

        With frmMCalender

            '設定
            Select Case gintIni週開始曜日
                ' Setting values 1 to 7 map to Sunday through Saturday; any other value leaves the
                ' calendar's default first day.
                Case 1
                    .mclMCalender1.FirstDayOfWeek = Day.Sunday
                Case 2
                    .mclMCalender1.FirstDayOfWeek = Day.Monday
                Case 3
                    .mclMCalender1.FirstDayOfWeek = Day.Tuesday
                Case 4
                    .mclMCalender1.FirstDayOfWeek = Day.Wednesday
                Case 5
                    .mclMCalender1.FirstDayOfWeek = Day.Thursday
                Case 6
                    .mclMCalender1.FirstDayOfWeek = Day.Friday
                Case 7
                    .mclMCalender1.FirstDayOfWeek = Day.Saturday
            End Select


            ' Only tag 5, the base-date box, is handled; any other tag opens the calendar with no
            ' preset date and no title.
            Select Case mintTag
                Case 5
                    ' Slashes are removed, the digits are read as a number, and slashes are put
                    ' back at fixed positions, so an 8-digit value becomes yyyy/MM/dd. IsDate then
                    ' rejects impossible values such as month 13. Val reads only the leading digits,
                    ' so a letter typed in the box does not stop the calendar.
                    If IsDate(Format(Val(Replace(txt基準日.Text, "/", "")), "0000/00/00")) Then
                        .mclMCalender1.SelectionEnd = CDate(Format(Format(Val(Replace(txt基準日.Text, "/", "")), "0000/00/00"), ""))
                    Else
                        ' When the typed text is not a valid date, the calendar opens on the
                        ' startup date recorded in fncStartMain.
                        .mclMCalender1.SelectionEnd = CDate(Format(gintSTART_Date, "0000/00/00"))
                    End If

                    .Text = "年月日の選択"
            End Select

            ' ShowDialog blocks until the calendar closes, so mblnOutFlag and mdtmOutDate are read
            ' only after the user finishes.
            .ShowDialog()

            ' mblnOutFlag tells a chosen date apart from a cancel, and only a chosen date is
            ' passed to mclMCalender_Get.
            If frmMCalender.mblnOutFlag = True Then
                Call mclMCalender_Get(frmMCalender.mdtmOutDate, mintTag)
            Else
                Select Case mintTag
                    Case 5
                        ' Moving focus forward from txt基準日 and then back from the new control
                        ' normally lands focus on txt基準日 again after a cancel.
                        Me.SelectNextControl(txt基準日, True, True, True, True)
                        Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End Select
            End If

        End With

        ' The dialog is disposed here because ShowDialog does not release a modal form's resources
        ' when it closes.
        frmMCalender.Dispose()
        frmMCalender = Nothing

        'テスト追加
        Call Me.Refresh()

    End Sub

    ''' <summary>
    ''' カレンダーコントロールよりの値取得処理
    ''' </summary>
    Private Sub mclMCalender_Get(ByVal dtmOutdate As Date, ByVal mintTAG As Integer)

        Select Case mintTAG
            Case 5
                ' The chosen date is written as yyyy/MM/dd, the same shape that subCalender_Syori
                ' parses when it next opens the calendar.
                txt基準日.Text = Format(dtmOutdate, "yyyy/MM/dd")
                If gudt項目Data(C_日付).mintCopyFlag = 1 Then
                End If
                ' Focusing the box and then selecting the next control moves input past the date
                ' once it has been filled.
                txt基準日.Focus()
                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

        End Select

    End Sub

End Class
