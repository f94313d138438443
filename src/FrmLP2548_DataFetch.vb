' Builds the data for the LP2548 form and supports it. It turns split definition records into the
' radio-box and item arrays, and runs Oracle queries into DataTables through the shared command
' and connection. Fncデーター取得処理 runs the fetch and calculation stages in a fixed chain, with a
' progress display on CntFP. Each stage runs only while all earlier ones have succeeded. The three
' calculation routines then fill ratio, per-customer and year-on-year columns in gdtbMain by row
' position, and the table is finally rebuilt in LINE order.
Option Explicit On

Imports System.Data.OracleClient

Partial Public Class FrmLP2548
    Inherits Form

#Region "プロパティー定義"

    ' 運用対応2006/08 NO057

#End Region

#Region "共通系処理"
    '******************************************************************************
    '   機能：ラジオボックス項目Data定義変換処理
    '   備考：MDB側から読み込む
    '******************************************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        ' Element 0 of strData is never read. Fields 1 to 6 describe the enclosing box, and every
        ' radio item after that takes four fields. The array therefore needs at least 39 elements,
        ' and any CInt or CBool field whose text cannot convert throws.
        gudtラジオボックス項目Data(intIndex).mintFlag = CInt(strData(1))               'フラグ
        gudtラジオボックス項目Data(intIndex).mstrGbxNm = strData(2)            '項目名
        gudtラジオボックス項目Data(intIndex).mintLocationX = CInt(strData(3))           'X座標
        gudtラジオボックス項目Data(intIndex).mintLocationY = CInt(strData(4))           'Y座標
        gudtラジオボックス項目Data(intIndex).mintSizeWidth = CInt(strData(5))          '幅
        gudtラジオボックス項目Data(intIndex).mintSizeHeight = CInt(strData(6))       '高さ
        'ラジオボックス1項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm1Flag = CBool(strData(7))          'フラグ
        ' Radio item n reads its flag, X, Y and name from strData(7 + 4*(n-1)) onward, so item 5
        ' starts at 23 and item 8 at 35. Item names are trimmed, but the box name in field 2 is
        ' stored as read.
        gudtラジオボックス項目Data(intIndex).mintchkNm1_X = CInt(strData(8))             'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm1_Y = CInt(strData(9))             'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm1 = strData(10).Trim   '項目名

        'ラジオボックス2項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm2Flag = CBool(strData(11))         'フラグ
        gudtラジオボックス項目Data(intIndex).mintchkNm2_X = CInt(strData(12))            'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm2_Y = CInt(strData(13))            'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm2 = strData(14).Trim  '項目名

        'ラジオボックス3項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm3Flag = CBool(strData(15))         'フラグ
        gudtラジオボックス項目Data(intIndex).mintchkNm3_X = CInt(strData(16))            'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm3_Y = CInt(strData(17))            'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm3 = strData(18).Trim  '項目名

        'ラジオボックス4項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm4Flag = CBool(strData(19))         'フラグ
        gudtラジオボックス項目Data(intIndex).mintchkNm4_X = CInt(strData(20))            'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm4_Y = CInt(strData(21))            'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm4 = strData(22).Trim  '項目名

        'ラジオボックス5項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm5Flag = CBool(strData(23))         'フラグ
        gudtラジオボックス項目Data(intIndex).mintchkNm5_X = CInt(strData(24))            'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm5_Y = CInt(strData(25))            'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm5 = strData(26).Trim  '項目名

        'ラジオボックス6項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm6Flag = CBool(strData(27))         'フラグ
        gudtラジオボックス項目Data(intIndex).mintchkNm6_X = CInt(strData(28))            'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm6_Y = CInt(strData(29))            'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm6 = strData(30).Trim  '項目名

        'ラジオボックス7項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm7Flag = CBool(strData(31))         'フラグ
        gudtラジオボックス項目Data(intIndex).mintchkNm7_X = CInt(strData(32))            'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm7_Y = CInt(strData(33))            'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm7 = strData(34).Trim  '項目名

        'ラジオボックス8項目
        gudtラジオボックス項目Data(intIndex).mblnchkNm8Flag = CBool(strData(35))         'フラグ
        gudtラジオボックス項目Data(intIndex).mintchkNm8_X = CInt(strData(36))            'X座標
        gudtラジオボックス項目Data(intIndex).mintchkNm8_Y = CInt(strData(37))            'Y座標
        gudtラジオボックス項目Data(intIndex).mstrchkNm8 = strData(38).Trim  '項目名

    End Sub

    '******************************************************************************
    '   機能：各項目Data定義変換処理
    '   備考：MDB側から読み込む
    '******************************************************************************
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        ' Element 0 is not read here either, and fields 1 to 18 are mapped in order. The numeric
        ' fields go through CInt or CLng, so empty or non-numeric text in any of them throws
        ' rather than defaulting.
        gudt項目Data(intIndex).mstrName = strData(1)                '項目名
        gudt項目Data(intIndex).mintFlag = CInt(strData(2))                '型区分
        gudt項目Data(intIndex).mintKey = CInt(strData(3))                  'キー種別
        gudt項目Data(intIndex).mintPosX = CInt(strData(4))                    'X座標
        gudt項目Data(intIndex).mintPosY = CInt(strData(5))                    'Y座標
        gudt項目Data(intIndex).mintIndex = CInt(strData(6))                   'インデックス
        gudt項目Data(intIndex).mintTabStop = CInt(strData(7))              'タブストップ
        gudt項目Data(intIndex).mintHome = CInt(strData(8))                'ホーム
        gudt項目Data(intIndex).mintOrder = CInt(strData(9))                   '条件順
        gudt項目Data(intIndex).mintNoteFlag = CInt(strData(10))            'ノート表指定
        gudt項目Data(intIndex).mstrNoteContents = strData(11)      'ノート表表示内容
        '1:テキストにすると半角変換　2:テキストにしても半角変換しない
        If gudt項目Data(intIndex).mintFlag = 1 Then
            ' Field 12 is read only when the type flag is 1. For every other type it is ignored
            ' and the flag is forced to 0, so a non-numeric value there does no harm.
            gudt項目Data(intIndex).mintToTxtFlag = CInt(strData(12))       'テキストにすると半角変換
        Else
            gudt項目Data(intIndex).mintToTxtFlag = 0       'テキストにすると半角変換
        End If

        '日付用、GRCD、SHCD用
        If intIndex = C_品番 Then
            ' Only the C_品番 item keeps fields 13 and 14 as text, with the TO value trimmed. Every
            ' other item parses them with CLng into the Long fields, so those items need numeric
            ' text in both positions.
            gudt項目Data(intIndex).mstrInitFrom = strData(13)         '初期入力データ(FROM)
            gudt項目Data(intIndex).mstrInitTo = strData(14).Trim      '初期入力データ(TO)
            'その他
        Else
            gudt項目Data(intIndex).mlngInitFrom = CLng(strData(13))         '初期入力データ(FROM)
            gudt項目Data(intIndex).mlngInitTo = CLng(strData(14))           '初期入力データ(TO)
        End If

        gudt項目Data(intIndex).mintNnsMaxByte = CInt(strData(15))         '入力可能最大バイト数
        gudt項目Data(intIndex).mintCopyFlag = CInt(strData(16))           'コンボボックスコピー可、否
        gudt項目Data(intIndex).mstrMemo1 = strData(17)           '項目間メモ1
        gudt項目Data(intIndex).mstrMemo2 = strData(18)           '項目間メモ2

    End Sub

    '========================================================================================
    ' 機能      : SQL実行 関数
    ' 返り値    : 行数
    ' 機能説明  : データーテーブルにデーターをセット
    '========================================================================================
    Function FncSQL_DataTable_EXEC(ByVal strSQL As String, ByRef dtbTable As DataTable) As Integer

        ' The reader is declared outside the Try so that it can still be closed after the Catch.
        ' It stays Nothing if ExecuteReader throws.
        Dim mdrw As OracleDataReader = Nothing

        ' The shared mcmdMate command is reused, with its text and connection reassigned, so calls
        ' must not overlap. The return value is the loaded row count, 0 for an empty result, and
        ' -1 after any exception, which is logged together with the SQL text.
        Try
            '実行コマンド定義
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            'クエリ実行
            mdrw = mcmdMate.ExecuteReader

            'データーセット初期化
            dtbTable.Clear()
            ' The caller's table object is filled in place, so the ByRef is not needed to see the
            ' rows. Clear runs first, so the result replaces earlier contents instead of being
            ' appended to them.
            dtbTable.Load(mdrw, LoadOption.OverwriteChanges)
            'データーセット設定
            FncSQL_DataTable_EXEC = dtbTable.Rows.Count
        Catch objExcept As Exception
            'ログ出力
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSQL, Nothing)
            FncSQL_DataTable_EXEC = -1
        End Try
        ' Runs on both the success path and the failure path, so the reader is released whether
        ' Load completed or threw.
        If mdrw IsNot Nothing Then
            mdrw.Close()
        End If

    End Function

    '******************************************************************************
    '   機能：データー取得処理
    '******************************************************************************
    Private Function Fncデーター取得処理() As Boolean

        ' The return value doubles as the chain flag. It starts True, each stage overwrites it,
        ' and every later block tests it, so the first stage that returns False skips all
        ' remaining fetch and calculation stages.
        Fncデーター取得処理 = True

        'ステータスバー表示
        CntFP.mcntFPintPbar(0) = 17
        CntFP.mcntFPintPbar(1) = 1
        CntFP.cntsubFP_Disp(6)
        With gobjCommDB
            If .FncGET_MSG(37, 37) = True Then
                CntFP.mcntFPstrMsg = .mstrMsg_1 '"時間がかかる処理を行っています...そのままお待ちください..."
            End If
            CntFP.cntsubFP_Disp(5)
        End With
        CntFP.Refresh()

        Dim intI As Integer                         'ループカウンタ
        Dim intJ As Integer                         'ループカウンタ
        Dim dtbWork As DataTable                       '作業用テーブル
        Dim drwData As DataRowView                  'データーロウ
        Dim dvwMain As DataView                        'データービュー

        '初期化
        gdtbMain.Clear()
        ' Both tables and the 2 by 4 cost array are emptied before any stage runs. This keeps a
        ' second call from adding to totals left over from the previous one.
        gdtbSyohn.Clear()

        For intI = 0 To 1
            For intJ = 0 To 3
                gudt原価(intI, intJ).decZaiko = 0
                gudt原価(intI, intJ).decZKosu = 0
                gudt原価(intI, intJ).decSiire = 0
                gudt原価(intI, intJ).decUriage = 0
            Next
        Next

        '日付範囲設定
        Call sub日付範囲設定()

        'メイン作成
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 1
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = FncMain_作成()
        End If
        '当年取得
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 2
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            ' The current-year figures and then the staff-sales figures are fetched, and the
            ' second call runs only if the first returned True. The later paired stages use the
            ' same pattern.
            Fncデーター取得処理 = Fnc本年取得U()
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc本年社員販売()
            End If
        End If
        '前年取得
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 4
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = Fnc前年取得U()
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc本年社員販売Z()
            End If
        End If
        '商品原価取得
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 6
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = Fnc商品原価取得()
        End If
        '初期在庫
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 7
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            ' The arguments 0 and 1 select the two halves of each pair. For stock movements, the
            ' second argument 1, 2 or 3 selects the delivery, purchase or other movement, in that
            ' order.
            Fncデーター取得処理 = Fnc初期在庫取得(0)
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc初期在庫取得(1)
            End If
        End If
        '在庫変動（納品）
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 8
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = Fnc在庫変動取得(0, 1)
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc在庫変動取得(1, 1)
            End If
        End If
        '在庫変動（仕入）
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 9
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = Fnc在庫変動取得(0, 2)
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc在庫変動取得(1, 2)
            End If
        End If
        '在庫変動（その他）
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 10
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = Fnc在庫変動取得(0, 3)
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc在庫変動取得(1, 3)
            End If
        End If
        '売上原価
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 11
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = Fnc売上原価()
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc売上粗利()
            End If
        End If
        '試用販売
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 12
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Fncデーター取得処理 = Fnc本年試用販売()
            If Fncデーター取得処理 = True Then
                Fncデーター取得処理 = Fnc昨年試用販売()
            End If
        End If
        '売上比計算
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 13
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            ' The three calculation routines return nothing, so they cannot stop the chain. They
            ' address gdtbMain rows by position before the LINE sort below, so they depend on the
            ' row order that the fetch stages produced.
            Call Sub売上比計算()
        End If
        '縦客単価計算
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 14
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            ' Must run before the year-on-year step, because that step divides the row 9 values
            ' written here.
            Call Sub縦客単価計算()
        End If
        '横前年比較計算
        If Fncデーター取得処理 = True Then
            CntFP.mcntFPintPbar(1) = 15
            CntFP.cntsubFP_Disp(6)
            CntFP.Refresh()
            Call Sub横前年比計算()
        End If

        'ソート
        CntFP.mcntFPintPbar(1) = 16
        CntFP.cntsubFP_Disp(6)
        CntFP.Refresh()

        'ソート処理
        dvwMain = gdtbMain.DefaultView
        ' Clone copies only the schema. Rows are imported in the view's LINE order, and gdtbMain
        ' is then pointed at the new table, so row positions follow LINE from here on.
        dtbWork = gdtbMain.Clone
        dvwMain.Sort = "LINE"

        For Each drwData In dvwMain
            dtbWork.ImportRow(drwData.Row)
        Next

        ' The old table object is emptied before the field is repointed, so anything still holding
        ' that object sees no rows.
        gdtbMain.Clear()
        gdtbMain = dtbWork

        CntFP.mcntFPintPbar(1) = 17
        CntFP.cntsubFP_Disp(6)
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        CntFP.Refresh()

        ' The empty-result message is shown only when every stage succeeded. A failed stage
        ' returns False without it.
        If Fncデーター取得処理 = True Then
            If gdtbMain.Rows.Count = 0 Then
                '対象データが存在しません
                If gobjCommDB.FncGET_MSG(15, 15) = True Then
                    MsgBox(gobjCommDB.mstrMsg_1)
                End If
                Fncデーター取得処理 = False
                Exit Function
            End If
        End If

    End Function

    '******************************************************************************
    '   機能：売上比計算
    '******************************************************************************
    Private Sub Sub売上比計算()

        ' For each of the columns URKEI4, 1, 2 and 3, rows 1 to 4 are summed, and only rows 1 and
        ' 2 get a share of that sum as a percentage. gdtbMain must have at least five rows with
        ' non-null values, because CType on DBNull throws.
        Dim decKei As Decimal

        decKei = CType(gdtbMain.Rows.Item(1).Item("URKEI4"), Decimal) + _
                 CType(gdtbMain.Rows.Item(2).Item("URKEI4"), Decimal) + _
                 CType(gdtbMain.Rows.Item(3).Item("URKEI4"), Decimal) + _
                 CType(gdtbMain.Rows.Item(4).Item("URKEI4"), Decimal)

        ' A zero or negative total or row value leaves the existing ratio cell untouched, which
        ' also avoids dividing by zero. For example, rows holding 300, 100, 50 and 50 give a total
        ' of 500, so row 1 gets 60 and row 2 gets 20.
        If decKei <= 0 Or CType(gdtbMain.Rows.Item(1).Item("URKEI4"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(1).Item("URKEIH4") = CType(gdtbMain.Rows.Item(1).Item("URKEI4"), Decimal) / decKei * 100
        End If

        If decKei <= 0 Or CType(gdtbMain.Rows.Item(2).Item("URKEI4"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(2).Item("URKEIH4") = CType(gdtbMain.Rows.Item(2).Item("URKEI4"), Decimal) / decKei * 100
        End If

        decKei = CType(gdtbMain.Rows.Item(1).Item("URKEI1"), Decimal) + _
                 CType(gdtbMain.Rows.Item(2).Item("URKEI1"), Decimal) + _
                 CType(gdtbMain.Rows.Item(3).Item("URKEI1"), Decimal) + _
                 CType(gdtbMain.Rows.Item(4).Item("URKEI1"), Decimal)

        If decKei <= 0 Or CType(gdtbMain.Rows.Item(1).Item("URKEI1"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(1).Item("URKEIH1") = CType(gdtbMain.Rows.Item(1).Item("URKEI1"), Decimal) / decKei * 100
        End If

        If decKei <= 0 Or CType(gdtbMain.Rows.Item(2).Item("URKEI1"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(2).Item("URKEIH1") = CType(gdtbMain.Rows.Item(2).Item("URKEI1"), Decimal) / decKei * 100
        End If

        decKei = CType(gdtbMain.Rows.Item(1).Item("URKEI2"), Decimal) + _
                 CType(gdtbMain.Rows.Item(2).Item("URKEI2"), Decimal) + _
                 CType(gdtbMain.Rows.Item(3).Item("URKEI2"), Decimal) + _
                 CType(gdtbMain.Rows.Item(4).Item("URKEI2"), Decimal)

        If decKei <= 0 Or CType(gdtbMain.Rows.Item(1).Item("URKEI2"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(1).Item("URKEIH2") = CType(gdtbMain.Rows.Item(1).Item("URKEI2"), Decimal) / decKei * 100
        End If

        If decKei <= 0 Or CType(gdtbMain.Rows.Item(2).Item("URKEI2"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(2).Item("URKEIH2") = CType(gdtbMain.Rows.Item(2).Item("URKEI2"), Decimal) / decKei * 100
        End If

        decKei = CType(gdtbMain.Rows.Item(1).Item("URKEI3"), Decimal) + _
                 CType(gdtbMain.Rows.Item(2).Item("URKEI3"), Decimal) + _
                 CType(gdtbMain.Rows.Item(3).Item("URKEI3"), Decimal) + _
                 CType(gdtbMain.Rows.Item(4).Item("URKEI3"), Decimal)

        If decKei <= 0 Or CType(gdtbMain.Rows.Item(1).Item("URKEI3"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(1).Item("URKEIH3") = CType(gdtbMain.Rows.Item(1).Item("URKEI3"), Decimal) / decKei * 100
        End If

        If decKei <= 0 Or CType(gdtbMain.Rows.Item(2).Item("URKEI3"), Decimal) <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(2).Item("URKEIH3") = CType(gdtbMain.Rows.Item(2).Item("URKEI3"), Decimal) / decKei * 100
        End If

    End Sub

    '******************************************************************************
    '   機能：縦客単価計算
    '******************************************************************************
    Private Sub Sub縦客単価計算()

        ' Row 9 receives row 1 divided by row 8 for the current-year columns URKEI1 to 4 and the
        ' prior-year columns URKEIZ1 to 4. At least ten rows must exist.
        Dim decUriage As Decimal
        Dim decKkusu As Decimal

        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEI4"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEI4"), Decimal)
        ' The value is skipped when either side is zero or negative, which keeps the divisor above
        ' zero and leaves row 9 as loaded. For example, 120000 over 40 gives 3000.
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEI4") = decUriage / decKkusu
        End If

        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEI1"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEI1"), Decimal)
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEI1") = decUriage / decKkusu
        End If

        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEI2"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEI2"), Decimal)
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEI2") = decUriage / decKkusu
        End If


        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEI3"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEI3"), Decimal)
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEI3") = decUriage / decKkusu
        End If

        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEIZ4"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEIZ4"), Decimal)
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEIZ4") = decUriage / decKkusu
        End If

        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEIZ1"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEIZ1"), Decimal)
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEIZ1") = decUriage / decKkusu
        End If


        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEIZ2"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEIZ2"), Decimal)
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEIZ2") = decUriage / decKkusu
        End If

        decUriage = CType(gdtbMain.Rows.Item(1).Item("URKEIZ3"), Decimal)
        decKkusu = CType(gdtbMain.Rows.Item(8).Item("URKEIZ3"), Decimal)
        If decUriage <= 0 Or decKkusu <= 0 Then
            '計算しない
        Else
            gdtbMain.Rows.Item(9).Item("URKEIZ3") = decUriage / decKkusu
        End If

    End Sub

    '******************************************************************************
    '   機能：横前年比較計算
    '******************************************************************************
    Private Sub Sub横前年比計算()

        Dim decURI As Decimal
        Dim decZURI As Decimal
        Dim drwRow As DataRow
        Dim intI As Integer

        ' Every row gets its URKEIn value divided by its URKEIZn value, times 100, for n = 4, 1, 2
        ' and 3. Row 9 includes the per-customer values computed in the step before.
        For intI = 0 To gdtbMain.Rows.Count - 1
            drwRow = gdtbMain.Rows(intI)
            decURI = CType(drwRow.Item("URKEI4"), Decimal)
            decZURI = CType(drwRow.Item("URKEIZ4"), Decimal)
            ' A row with either value at zero or below keeps its existing URKEIHZ cell. For
            ' example, 110 this year against 100 last year gives 110.
            If decURI <= 0 Or decZURI <= 0 Then
                '計算しない
            Else
                drwRow.Item("URKEIHZ4") = decURI / decZURI * 100
            End If

            decURI = CType(drwRow.Item("URKEI1"), Decimal)
            decZURI = CType(drwRow.Item("URKEIZ1"), Decimal)
            If decURI <= 0 Or decZURI <= 0 Then
                '計算しない
            Else
                drwRow.Item("URKEIHZ1") = decURI / decZURI * 100
            End If


            decURI = CType(drwRow.Item("URKEI2"), Decimal)
            decZURI = CType(drwRow.Item("URKEIZ2"), Decimal)
            If decURI <= 0 Or decZURI <= 0 Then
                '計算しない
            Else
                drwRow.Item("URKEIHZ2") = decURI / decZURI * 100
            End If

            decURI = CType(drwRow.Item("URKEI3"), Decimal)
            decZURI = CType(drwRow.Item("URKEIZ3"), Decimal)
            If decURI <= 0 Or decZURI <= 0 Then
                '計算しない
            Else
                drwRow.Item("URKEIHZ3") = decURI / decZURI * 100
            End If

        Next

    End Sub

#End Region

End Class
