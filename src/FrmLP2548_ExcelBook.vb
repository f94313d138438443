' Builds a one-sheet Excel workbook of sales figures and saves it to disk. Three helper routines
' first add current-year, prior-year and employee-sale rows into the shared table gdtbMain,
' looking up its rows by key 1, 2 and 8. FncExcel_Syori_main then clears ExcelBook, adds a single
' sheet and runs the layout routines in a fixed order. Each routine addresses Sheets(0) at offsets
' from gintRow_Pos, so the sheet must exist before any of them runs. Finally the book is saved
' either directly or through a work file, depending on gobjCommDB.gintSYS_TYPE.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient
Imports System.Math

Partial Public Class FrmLP2548
    Inherits System.Windows.Forms.Form

#Region " Private Sub SubdtbData_To_gdtbMain "

    '   機能      : Dataを編集して、gdtbMainに条件付けして格納する

    '   備考      : 

#Region " Private Sub SubdtbData_To_gdtbMain本年(dtbTable) 本年データをgdtbMainへ編集する"
    ''' <summary>
    ''' ・・・
    ''' </summary>
    ''' <param name="dtbTable"></param>
    ''' <remarks></remarks>
    ''' <hystory>
    ''' </hystory>
    Private Sub SubdtbData_To_gdtbMain本年(ByVal dtbTable As DataTable, _
                                               ByVal intType As Integer)
        '-------------------------------------------------------------------
        ' 起動条件 : 
        '-------------------------------------------------------------------
        Dim intRow As Integer
        ' objRow is the current source row and objFind the matching gdtbMain row. objFindObj is a
        ' one-element key array reused for every Find, so gdtbMain needs a single-column primary
        ' key; without one, Rows.Find throws.
        Dim objRow As DataRow
        Dim objFind As DataRow
        Dim objFindObj(0) As Object

        '/******************************/
        '/*   粗利額                   */
        '/******************************/
        For intRow = 0 To dtbTable.Rows.Count - 1
            objRow = dtbTable.Rows(intRow)

            ' For every source row, URIALL_URKEI is added to URKEI4 and to one period column
            ' chosen by intType. For example, intType 2 with a value of 500 raises both URKEI4 and
            ' URKEI2 by 500. URKEI4 therefore totals every call whatever the period, and an
            ' intType outside 1 to 3 updates only URKEI4.
            objFindObj(0) = 1    '売上計
            objFind = gdtbMain.Rows.Find(objFindObj)
            ' The empty Then branch means a missing key-1 row skips only this block; the
            ' customer-count block below still runs for the same source row.
            If objFind Is Nothing Then
            Else
                ' CDec on a DBNull value throws, so one null amount aborts the whole loop. Rows
                ' already processed keep their additions, leaving gdtbMain partly accumulated.
                objFind("URKEI4") = CDec(objFind("URKEI4")) + CDec(objRow("URIALL_URKEI"))
                Select Case intType
                    Case 1  '当日
                        objFind("URKEI1") = CDec(objFind("URKEI1")) + CDec(objRow("URIALL_URKEI"))
                    Case 2  '月計
                        objFind("URKEI2") = CDec(objFind("URKEI2")) + CDec(objRow("URIALL_URKEI"))
                    Case 3  '累計
                        objFind("URKEI3") = CDec(objFind("URKEI3")) + CDec(objRow("URIALL_URKEI"))
                End Select
            End If

            '/******************************/
            '/*   客数                     */
            '/******************************/
            objFindObj(0) = 8    '客数
            objFind = gdtbMain.Rows.Find(objFindObj)
            ' Continue For skips only the customer-count updates for this source row. The loop
            ' goes on with the next row.
            If objFind Is Nothing Then Continue For
            objFind("URKEI4") = CDec(objFind("URKEI4")) + CDec(objRow("KYAKU_KSUU"))
            Select Case intType
                Case 1  '当日
                    objFind("URKEI1") = CDec(objFind("URKEI1")) + CDec(objRow("KYAKU_KSUU"))
                Case 2  '月計
                    objFind("URKEI2") = CDec(objFind("URKEI2")) + CDec(objRow("KYAKU_KSUU"))
                Case 3  '累計
                    objFind("URKEI3") = CDec(objFind("URKEI3")) + CDec(objRow("KYAKU_KSUU"))
            End Select
        Next

    End Sub
#End Region

#Region " Private Sub SubdtbData_To_gdtbMain前年(dtbTable) 前年データをgdtbMainへ編集する"
    ''' <summary>
    ''' ・・・
    ''' </summary>
    ''' <param name="dtbTable"></param>
    ''' <remarks></remarks>
    ''' <hystory>
    ''' </hystory>
    Private Sub SubdtbData_To_gdtbMain前年(ByVal dtbTable As DataTable, _
                                               ByVal intType As Integer)
        '-------------------------------------------------------------------
        ' 起動条件 : 
        '-------------------------------------------------------------------
        Dim intRow As Integer
        Dim objRow As DataRow
        Dim objFind As DataRow
        Dim objFindObj(0) As Object

        '/******************************/
        '/*   粗利額                   */
        '/******************************/
        For intRow = 0 To dtbTable.Rows.Count - 1
            objRow = dtbTable.Rows(intRow)

            ' Same accumulation as the current-year routine, but into the URKEIZ columns. Both
            ' years therefore end up side by side in the same gdtbMain rows, key 1 for amounts and
            ' key 8 for customers.
            objFindObj(0) = 1    '売上計
            objFind = gdtbMain.Rows.Find(objFindObj)
            If objFind Is Nothing Then
            Else
                objFind("URKEIZ4") = CDec(objFind("URKEIZ4")) + CDec(objRow("URIALL_URKEI"))
                Select Case intType
                    Case 1  '前年当日
                        objFind("URKEIZ1") = CDec(objFind("URKEIZ1")) + CDec(objRow("URIALL_URKEI"))
                    Case 2  '前年月計
                        objFind("URKEIZ2") = CDec(objFind("URKEIZ2")) + CDec(objRow("URIALL_URKEI"))
                    Case 3  '前年累計
                        objFind("URKEIZ3") = CDec(objFind("URKEIZ3")) + CDec(objRow("URIALL_URKEI"))
                End Select
            End If

            '/******************************/
            '/*   客数                     */
            '/******************************/
            objFindObj(0) = 8    '客数
            ' A missing key-8 row skips the count for this source row only.
            objFind = gdtbMain.Rows.Find(objFindObj)
            If objFind Is Nothing Then Continue For
            objFind("URKEIZ4") = CDec(objFind("URKEIZ4")) + CDec(objRow("KYAKU_KSUU"))
            Select Case intType
                Case 1  '前年当日
                    objFind("URKEIZ1") = CDec(objFind("URKEIZ1")) + CDec(objRow("KYAKU_KSUU"))
                Case 2  '前年月計
                    objFind("URKEIZ2") = CDec(objFind("URKEIZ2")) + CDec(objRow("KYAKU_KSUU"))
                Case 3  '前年累計
                    objFind("URKEIZ3") = CDec(objFind("URKEIZ3")) + CDec(objRow("KYAKU_KSUU"))
            End Select
        Next

    End Sub
#End Region

#Region " Private Sub SubdtbData_To_gdtbMain社員販売(intType, dtbTable) 社員販売データをgdtbMainへ編集する"
    ''' <summary>
    ''' ・・・
    ''' </summary>
    ''' <param name="intType"></param>
    ''' <param name="dtbTable"></param>
    ''' <remarks></remarks>
    ''' <hystory>
    ''' </hystory>
    Private Sub SubdtbData_To_gdtbMain社員販売(ByVal intType As Integer, _
                                         ByVal dtbTable As DataTable)
        '-------------------------------------------------------------------
        ' 起動条件 : 
        '-------------------------------------------------------------------
        Dim intRow As Integer
        Dim objRow As DataRow
        Dim objFind As DataRow
        Dim objFindObj(0) As Object
        ' intFRKUBN holds the GFRKUBN code of each source row. CInt throws on a null or
        ' non-numeric code, which stops the loop partway through.
        Dim intFRKUBN As Integer
        'データ件数分処理

        For intRow = 0 To dtbTable.Rows.Count - 1
            '読込データテーブルから１件取り出す
            objRow = dtbTable.Rows(intRow)
            intFRKUBN = CInt(objRow("GFRKUBN"))
            ' Only code 5 is accumulated. Rows with any other code pass through without changing
            ' gdtbMain.
            Select Case intFRKUBN
                Case 5
                    ' Key-2 rows receive FUR_O_UKEI with its sign flipped. A source value of 1,200
                    ' adds -1,200 to the running totals.
                    objFindObj(0) = 2    ' 金額(−)
                    objFind = gdtbMain.Rows.Find(objFindObj)
                    If objFind Is Nothing Then Continue For
                    '/******************************/
                    '/*   売上計へ売上額集計データ格納  */
                    '/******************************/
                    Select Case intType
                        ' intType 1 to 3 writes to the current-year URKEI columns and 11 to 13 to
                        ' the prior-year URKEIZ columns. The units digit picks the period column,
                        ' and column 4 of that year is always raised as well. Any other intType
                        ' leaves the row unchanged. Note that this routine takes intType as its
                        ' first parameter, unlike the two routines above.
                        Case 1  ' 4号及び資料は当日、月計、累計に出力
                            objFind("URKEI4") = CDec(objFind("URKEI4")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                            objFind("URKEI1") = CDec(objFind("URKEI1")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                        Case 2  ' 4号及び資料は当日、月計、累計に出力
                            objFind("URKEI4") = CDec(objFind("URKEI4")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                            objFind("URKEI2") = CDec(objFind("URKEI2")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                        Case 3  ' 4号及び資料は当日、月計、累計に出力
                            objFind("URKEI4") = CDec(objFind("URKEI4")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                            objFind("URKEI3") = CDec(objFind("URKEI3")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                        Case 11
                            objFind("URKEIZ4") = CDec(objFind("URKEIZ4")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                            objFind("URKEIZ1") = CDec(objFind("URKEIZ1")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                        Case 12
                            objFind("URKEIZ4") = CDec(objFind("URKEIZ4")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                            objFind("URKEIZ2") = CDec(objFind("URKEIZ2")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                        Case 13
                            objFind("URKEIZ4") = CDec(objFind("URKEIZ4")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                            objFind("URKEIZ3") = CDec(objFind("URKEIZ3")) + (CDec(objRow("FUR_O_UKEI")) * -1)
                    End Select
            End Select

        Next

    End Sub
#End Region

#End Region

#Region " Private Sub ExcelBook_Syori_main() メイン処理"
    ''' <summary>
    ''' ExcelBook_Syori_main() メイン処理
    ''' </summary>
    ''' <remarks>
    ''' 機能      : メイン処理
    ''' 備考      : 
    ''' </remarks>
    ''' <history>
    ''' </history>
    Private Function FncExcel_Syori_main() As Boolean
        '/********************************************************************/
        '/*   戻り値                                                         */
        '/********************************************************************/
        FncExcel_Syori_main = True

        '/********************************************************************/
        '/*   データ取得                                                     */
        '/********************************************************************/

        ExcelBook.Clear()
        ' Clear followed by AddNew leaves exactly one sheet, index 0, which every layout routine
        ' below addresses.
        ExcelBook.Sheets.AddNew()

        'シート設定
        With ExcelBook.Sheets(0)
            .Name = "全店"
        End With

        ' The layout calls run in this order because later ones overwrite cell properties set
        ' earlier. For example, Subカラム名称設定 sets size 9 on header cells that Subシート基本設定 gave size
        ' 11.5.
        Subシート基本設定()

        'カラム幅定義
        Subカラム幅定義()

        'ロウ高さ定義
        Subロウ高さ定義()

        'カラム名称設定
        Subカラム名称設定()

        'ロウ名称設定
        Subロウ名称設定()

        '【２】セル罫線定義
        Sub罫線処理()


        'SubData_Title_Set() 見出し設定()
        SubData_Title_Set()

        SubData_Set() 'データ設定処理(マスターからテープレイアウトへ)

        'ファイル書き込み
        If (gobjCommDB.gintSYS_TYPE = 0) Then
            '事務用の場合
            If (System.IO.File.Exists(gobjCommDB.mstrCSV_Write_File_Name)) Then

                ' The save is wrapped only when the target file already exists. A failure then
                ' shows a message and returns False, while a failure saving a new file propagates
                ' to the caller.
                Try
                    ExcelBook.Save(gobjCommDB.mstrCSV_Write_File_Name)
                Catch excThrow As System.Exception
                    MsgBox("書出ＥＸＣＥＬファイルは使用中です。")
                    FncExcel_Syori_main = False
                End Try
            Else
                ExcelBook.Save(gobjCommDB.mstrCSV_Write_File_Name)
            End If

        Else
            'トレイントレーラーの場合はカレントフォルダにipを作成し、
            'ipファイルをコピーする。
            'Workファイル名
            gstrTS_File = gobjCommDB.mstrCSV_Write_File_Name
            ' The work file name is gHeaderTitle with all full-width and half-width spaces
            ' removed, plus "_", the program ID and ".xls", under SYSTEM_DIR\WORK. A title "売上 日報"
            ' with ID ABC gives WORK\売上日報_ABC.xls.
            gstrWork_File = gobjCommDB.mstrSYSTEM_DIR & "\WORK\" & _
                            (Replace(Replace(gHeaderTitle, "　", "", 1), " ", "")) & "_" & _
                             gstrPGMID & ".xls"
            'Workファイルが存在する場合は一度消す
            'Workファイルにデータを書込み
            If (System.IO.File.Exists(gstrWork_File)) Then
                ' An existing work file is deleted before the save, so the copy below always
                ' starts from this run's book.
                System.IO.File.Delete(gstrWork_File)
                ExcelBook.Save(gstrWork_File)
            Else
                ExcelBook.Save(gstrWork_File)

            End If

            If (System.IO.File.Exists(gstrTS_File)) Then
                Try
                    ' An existing target is overwritten. If it cannot be replaced, the error is
                    ' caught, a message is shown and the function returns False.
                    System.IO.File.Copy(gstrWork_File, gstrTS_File, True)
                Catch excpThrow As System.Exception
                    MsgBox("書出ＥＸＣＥＬファイルは使用中です。")

                    FncExcel_Syori_main = False
                End Try
            Else
                ' When the target does not exist, the copy is not wrapped, so its failure
                ' propagates and the work file below is not deleted.
                System.IO.File.Copy(gstrWork_File, gstrTS_File)
            End If

            ' Reached after a caught copy failure as well, so a failed overwrite still removes the
            ' work file.
            System.IO.File.Delete(gstrWork_File)
        End If

    End Function
#End Region

#Region " Private Sub Subシート基本設定() 便導入日報 見出し作成(Ver.5.0)"
    '   機能      : 全てのセルの初期値を設定する

    '   備考      : 
    Private Sub Subシート基本設定()

        '/****************************************************************************/
        '/*   変数定義                                                               */
        '/****************************************************************************/
        Dim intRowCnt As Integer
        ' The two loops cover sheet rows gintRow_Pos+1 to gintRow_Pos+91 and columns 1 to 36.
        ' Every cell gets right and bottom alignment and an 11.5-point non-bold font before any
        ' number format is applied.
        Dim intColumn As Integer


        'フォントの設定

        intRowCnt = 0
        intColumn = 0
        With ExcelBook.Sheets(0)

            For intRowCnt = 1 To 91
                For intColumn = 1 To 36
                    .Cell(gintRow_Pos + intRowCnt, intColumn).Alignment = DataDynamics.SpreadBuilder.Style.HorzAlignments.Right
                    .Cell(gintRow_Pos + intRowCnt, intColumn).VertAlignment = DataDynamics.SpreadBuilder.Style.VertAlignments.Bottom
                    .Cell(gintRow_Pos + intRowCnt, intColumn).FontSize = 11.5
                    .Cell(gintRow_Pos + intRowCnt, intColumn).FontBold = False
                    .Cell(gintRow_Pos + intRowCnt, intColumn).FontName = "MS UI Gothic"
                    ' Columns 1, 4, 7 and every third column up to 34 hold amounts and get a
                    ' thousands-separated integer format. The listed ratio columns get one decimal
                    ' only on relative rows 2, 3, 9, 10, 12 and 13. Every other cell keeps the
                    ' library's default format.
                    Select Case intColumn
                        Case 1, 4, 7, 10, 13, 16, 19, 22, 25, 28, 31, 34, 70
                            .Cell(gintRow_Pos + intRowCnt, intColumn).NumberFormat = "#,##0"
                        Case 2, 5, 6, 8, 11, 14, 15, 17, 20, 23, 24, 26, 29, 32, 33, 35
                            Select Case intRowCnt
                                Case 2, 3, 9, 10, 12, 13, 71
                                    .Cell(gintRow_Pos + intRowCnt, intColumn).NumberFormat = "0.0" '対象カラムは小数点第１位
                            End Select
                    End Select

                Next
            Next

            'シェーディング
            For intRowCnt = 0 To 1
                ' The two header rows, offsets 0 and 1, are shaded across all 37 columns,
                ' including the label column 0.
                For intColumn = 0 To 36
                    .Cell(gintRow_Pos + intRowCnt, intColumn).FillColor = System.Drawing.Color.WhiteSmoke
                Next
            Next
            'シェーディング

            For intRowCnt = 0 To 91
                ' Column 0 is shaded for rows 0 to 91. Rows 79 to 80 and 85 to 86 are the
                ' exception and stay unshaded.
                Select Case intRowCnt
                    Case 79 To 80, 85 To 86
                    Case Else
                        .Cell(gintRow_Pos + intRowCnt, 0).FillColor = System.Drawing.Color.WhiteSmoke
                End Select
            Next

        End With
    End Sub
#End Region

#Region " Private Sub Subカラム幅定義() 便導入日報 見出し作成(Ver.5.0)"
    '   機能      : 全てのセルの初期値を設定する

    '   備考      : 
    Private Sub Subカラム幅定義()
        Dim intColumn As Integer
        intColumn = 0


        With ExcelBook.Sheets(0)
            'カラム幅定義
            For intColumn = 0 To 36
                ' All 37 columns are first set to 700 and then selectively widened. Column 0
                ' becomes 1600 for labels. The budget, actual and prior value columns become 1200;
                ' they repeat in four blocks of nine columns starting at 1, 10, 19 and 28. Narrow
                ' columns hold ratios.
                .Columns(intColumn).Width = 700
            Next
            .Columns(0).Width = 1600   '項目
            .Columns(1).Width = 1200   '予算値
            .Columns(4).Width = 1200   '実績値
            .Columns(7).Width = 1200   '前年値
            .Columns(10).Width = 1200   '予算値
            .Columns(13).Width = 1200   '実績値
            .Columns(16).Width = 1200   '前年値
            .Columns(19).Width = 1200   '予算値
            .Columns(22).Width = 1200   '実績値
            .Columns(25).Width = 1200   '前年値
            .Columns(28).Width = 1200   '予算値
            .Columns(31).Width = 1200   '実績値
            .Columns(34).Width = 1200   '前年値
        End With
    End Sub
#End Region

#Region " Private Sub Subロウ高さ定義() 便導入日報 見出し作成(Ver.5.0)"
    '   機能      : 全てのセルの初期値を設定する

    '   備考      : 
    Private Sub Subロウ高さ定義()

        Dim intRow As Integer
        intRow = 0

        With ExcelBook.Sheets(0)

            'ロウ高さ定義
            For intRow = 0 To 90
                ' The 300 default is always replaced by the Select, so each row ends up either 400
                ' (visible) or 0 (hidden). Rows 0 to 14, 40, 52 and 70 to 90 are shown. All others
                ' are hidden, including rows 16, 42 and 54, which fall to Case Else.
                .Rows(gintRow_Pos + intRow).Height = 300
                Select Case intRow
                    Case 0 To 14, 40, 52, 70 To 90
                        .Rows(gintRow_Pos + intRow).Height = 400
                    Case 15, 17 To 39, 41, 43 To 51, 53, 55 To 69
                        .Rows(gintRow_Pos + intRow).Height = 0
                    Case Else
                        .Rows(gintRow_Pos + intRow).Height = 0
                End Select
            Next
        End With
    End Sub
#End Region

#Region " Private Sub Subカラム名称設定() 便導入日報 見出し作成(Ver.5.0)"
    '   機能      : 全てのセルの初期値を設定する

    '   備考      : 
    Private Sub Subカラム名称設定()
        Dim intColumn As Integer
        intColumn = 0



        ' The header uses two rows. Offset 0 holds 科目 in column 0, and offset 1 labels each
        ' nine-column block by position from its start: 0 予算, 1 売上比, 3 実績, 4 売上比, 5 前年比, 6 前年, 7
        ' 売上比. Bold labels sit on the wide value columns and 9-point labels on the narrow ratio
        ' columns.
        With ExcelBook.Sheets(0)

            ''項目を中央よせにするため....
            .Cell(gintRow_Pos + 0, 0).Alignment = DataDynamics.SpreadBuilder.Style.HorzAlignments.Center
            .Cell(gintRow_Pos + 0, 0).FontBold = True
            .Cell(gintRow_Pos + 0, 0).SetValue("科目")

            .Cell(gintRow_Pos + 1, 1).FontBold = True
            .Cell(gintRow_Pos + 1, 1).SetValue("予算")
            .Cell(gintRow_Pos + 1, 10).FontBold = True
            .Cell(gintRow_Pos + 1, 10).SetValue("予算")
            .Cell(gintRow_Pos + 1, 19).FontBold = True
            .Cell(gintRow_Pos + 1, 19).SetValue("予算")
            .Cell(gintRow_Pos + 1, 28).FontBold = True
            .Cell(gintRow_Pos + 1, 28).SetValue("予算")

            .Cell(gintRow_Pos + 1, 2).FontSize = 9
            .Cell(gintRow_Pos + 1, 2).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 5).FontSize = 9
            .Cell(gintRow_Pos + 1, 5).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 8).FontSize = 9
            .Cell(gintRow_Pos + 1, 8).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 11).FontSize = 9
            .Cell(gintRow_Pos + 1, 11).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 14).FontSize = 9
            .Cell(gintRow_Pos + 1, 14).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 17).FontSize = 9
            .Cell(gintRow_Pos + 1, 17).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 20).FontSize = 9
            .Cell(gintRow_Pos + 1, 20).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 23).FontSize = 9
            .Cell(gintRow_Pos + 1, 23).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 26).FontSize = 9
            .Cell(gintRow_Pos + 1, 26).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 29).FontSize = 9
            .Cell(gintRow_Pos + 1, 29).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 32).FontSize = 9
            .Cell(gintRow_Pos + 1, 32).SetValue("売上比")
            .Cell(gintRow_Pos + 1, 35).FontSize = 9
            .Cell(gintRow_Pos + 1, 35).SetValue("売上比")

            .Cell(gintRow_Pos + 1, 4).FontBold = True
            .Cell(gintRow_Pos + 1, 4).SetValue("実績")
            .Cell(gintRow_Pos + 1, 13).FontBold = True
            .Cell(gintRow_Pos + 1, 13).SetValue("実績")
            .Cell(gintRow_Pos + 1, 22).FontBold = True
            .Cell(gintRow_Pos + 1, 22).SetValue("実績")
            .Cell(gintRow_Pos + 1, 31).FontBold = True
            .Cell(gintRow_Pos + 1, 31).SetValue("実績")

            .Cell(gintRow_Pos + 1, 6).FontSize = 9
            .Cell(gintRow_Pos + 1, 6).SetValue("前年比")
            .Cell(gintRow_Pos + 1, 15).FontSize = 9
            .Cell(gintRow_Pos + 1, 15).SetValue("前年比")
            .Cell(gintRow_Pos + 1, 24).FontSize = 9
            .Cell(gintRow_Pos + 1, 24).SetValue("前年比")
            .Cell(gintRow_Pos + 1, 33).FontSize = 9
            .Cell(gintRow_Pos + 1, 33).SetValue("前年比")

            .Cell(gintRow_Pos + 1, 7).FontBold = True
            .Cell(gintRow_Pos + 1, 7).SetValue("前年")
            .Cell(gintRow_Pos + 1, 16).FontBold = True
            .Cell(gintRow_Pos + 1, 16).SetValue("前年")
            .Cell(gintRow_Pos + 1, 25).FontBold = True
            .Cell(gintRow_Pos + 1, 25).SetValue("前年")
            .Cell(gintRow_Pos + 1, 34).FontBold = True
            .Cell(gintRow_Pos + 1, 34).SetValue("前年")

        End With

    End Sub
#End Region


End Class
