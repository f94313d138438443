' Builds a single-sheet spreadsheet report through the SpreadBuilder workbook in ExcelBook, then
' writes it out through the shared gobjCommDB file-writing routine. Every cell address is an
' offset from the shared base row gintRow_Pos, so labels, borders, titles and data must all use
' the same offsets. The sheet has a main table on offset rows 0 to 78 and two four-row blocks on
' rows 81 to 84 and 87 to 90, all spanning columns 0 to 36. Column 0 holds labels, and there are
' four nine-column groups with their left edges at columns 1, 10, 19 and 28. The screen-definition
' XML reader loads the mXml画面定義 data, then calls subXml_to_項目Data on both the file and no-file
' paths.
Option Explicit On 
Option Infer Off

Imports System.Xml.Serialization
Imports System.IO
Imports DataDynamics.SpreadBuilder.Style

Partial Public Class FrmLP2548
    Inherits System.Windows.Forms.Form

    '

    Private Sub Subロウ名称設定()

        ' Writes the row captions into column 0 at fixed offsets from gintRow_Pos. Skipped offsets
        ' stay blank as spacer rows. These offsets must stay in step with the LINE-to-row mapping
        ' in SubData_Set and with the row-based border rules in Sub罫線処理.
        With ExcelBook.Sheets(0)

            .Cell((gintRow_Pos + 2), 0).SetValue("売上")
            .Cell((gintRow_Pos + 3), 0).SetValue("社員販売売上")
            .Cell((gintRow_Pos + 4), 0).SetValue("ネイル売上")
            .Cell((gintRow_Pos + 5), 0).SetValue("フット売上")

            .Cell((gintRow_Pos + 7), 0).SetValue("{純売上高]")

            .Cell((gintRow_Pos + 9), 0).SetValue("客数")

            .Cell((gintRow_Pos + 10), 0).SetValue("客単価")

            .Cell((gintRow_Pos + 12), 0).SetValue("[売上原価]")

            .Cell((gintRow_Pos + 13), 0).SetValue("[粗利額]")

            .Cell((gintRow_Pos + 15), 0).SetValue("販売手数料")
            .Cell((gintRow_Pos + 16), 0).SetValue("宣伝費")
            .Cell((gintRow_Pos + 17), 0).SetValue("共益費")
            .Cell((gintRow_Pos + 18), 0).SetValue("空調共益費")
            .Cell((gintRow_Pos + 19), 0).SetValue("電気料")
            .Cell((gintRow_Pos + 20), 0).SetValue("倉庫料")
            .Cell((gintRow_Pos + 21), 0).SetValue("POS使用料")
            .Cell((gintRow_Pos + 22), 0).SetValue("ﾛｯｶｰ使用量")
            .Cell((gintRow_Pos + 23), 0).SetValue("諸会費")
            .Cell((gintRow_Pos + 24), 0).SetValue("ｸﾚｼﾞｯﾄ手数料")
            .Cell((gintRow_Pos + 25), 0).SetValue("有線聴取料")
            .Cell((gintRow_Pos + 26), 0).SetValue("清掃料")
            .Cell((gintRow_Pos + 27), 0).SetValue("ｺﾞﾐ処理料")
            .Cell((gintRow_Pos + 28), 0).SetValue("総務管理費")
            .Cell((gintRow_Pos + 29), 0).SetValue("電話機器使用料")
            .Cell((gintRow_Pos + 30), 0).SetValue("駐車場負担金")
            .Cell((gintRow_Pos + 31), 0).SetValue("社員駐車場")

            .Cell((gintRow_Pos + 32), 0).SetValue("納金手数料")
            .Cell((gintRow_Pos + 33), 0).SetValue("釣銭ﾛｯｶｰ使用料")
            .Cell((gintRow_Pos + 34), 0).SetValue("臨時倉庫料")
            .Cell((gintRow_Pos + 35), 0).SetValue("消耗・事務費")
            .Cell((gintRow_Pos + 36), 0).SetValue("ＤＭ協賛金")
            .Cell((gintRow_Pos + 37), 0).SetValue("特別販促費")

            .Cell((gintRow_Pos + 38), 0).SetValue("振込数料")
            .Cell((gintRow_Pos + 39), 0).SetValue("絶縁測定")

            .Cell((gintRow_Pos + 40), 0).SetValue("(デベ経費) ")

            .Cell((gintRow_Pos + 42), 0).SetValue("給与/賞与/生計給")
            .Cell((gintRow_Pos + 43), 0).SetValue("交通費")
            .Cell((gintRow_Pos + 44), 0).SetValue("社宅家賃")
            .Cell((gintRow_Pos + 45), 0).SetValue("寮費")
            .Cell((gintRow_Pos + 47), 0).SetValue("出金依頼交通費")

            .Cell((gintRow_Pos + 52), 0).SetValue("(人件費) ")

            .Cell((gintRow_Pos + 54), 0).SetValue("ﾏﾈｷﾝﾘｰｽ")
            .Cell((gintRow_Pos + 55), 0).SetValue("減価償却")
            .Cell((gintRow_Pos + 56), 0).SetValue("固定資産税")
            .Cell((gintRow_Pos + 57), 0).SetValue("袋代")
            .Cell((gintRow_Pos + 58), 0).SetValue("運送費")
            .Cell((gintRow_Pos + 59), 0).SetValue("有線聴取料")
            .Cell((gintRow_Pos + 60), 0).SetValue("清掃料")
            .Cell((gintRow_Pos + 61), 0).SetValue("ｺﾞﾐ処理料")
            .Cell((gintRow_Pos + 62), 0).SetValue("DM/ﾉﾍﾞﾘﾃｨ関係")
            .Cell((gintRow_Pos + 63), 0).SetValue("電話料")
            .Cell((gintRow_Pos + 64), 0).SetValue("消耗・事務費")
            .Cell((gintRow_Pos + 65), 0).SetValue("その他")

            .Cell((gintRow_Pos + 66), 0).SetValue("ﾈｲﾙ手数料")
            .Cell((gintRow_Pos + 67), 0).SetValue("火災保険")

            .Cell((gintRow_Pos + 70), 0).SetValue("(自社経費) ")
            .Cell((gintRow_Pos + 71), 0).SetValue("(試用販売) ")
            .Cell((gintRow_Pos + 72), 0).SetValue("{経費合計}")

            .Cell((gintRow_Pos + 74), 0).SetValue("{営業利益}")

            .Cell((gintRow_Pos + 76), 0).SetValue("(本社負担) ")

            .Cell((gintRow_Pos + 78), 0).SetValue("{最終利益}")

            ' The captions at offsets 80 and 86 sit just above the bordered blocks at rows 81 to
            ' 84 and 87 to 90, whose year labels come from SubData_Title_Set.
            .Cell((gintRow_Pos + 80), 0).SetValue("<在庫 下代>")

            .Cell((gintRow_Pos + 86), 0).SetValue("<仕入 下代>")

        End With

    End Sub

    ''' <summary>
    ''' Draws all borders with several passes over the same cells. Later passes overwrite earlier
    ''' ones, so the order of the loops decides the final style of the table corners and edges.
    ''' </summary>
    Private Sub Sub罫線処理()

        Dim intI As Integer = 0
        Dim intJ As Integer = 0

        With ExcelBook.Sheets(0)

            ' For rows 1 to 78, column left edges are styled in three weights. Columns 1, 10, 19
            ' and 28 get double lines between groups, and columns 4, 7, 13, 16, 22, 25, 31 and 35
            ' get thin lines. All other columns get hairlines, including column 0, which the thick
            ' outer pass below replaces.
            For intJ = 0 To 36

                For intI = 1 To 78

                    Select Case intJ

                        Case 1, 10, 19, 28

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Double

                        Case 4, 7, 13, 16, 22, 25, 31, 35

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Thin

                        Case Else

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Hair

                    End Select

                Next intI

            Next intJ

            ' Header row 0 gets only the four double group dividers, so the title cells inside
            ' each group keep no inner left lines.
            .Cell((gintRow_Pos + 0), 1).BorderLeftStyle = BorderLineStyle.Double
            .Cell((gintRow_Pos + 0), 10).BorderLeftStyle = BorderLineStyle.Double
            .Cell((gintRow_Pos + 0), 19).BorderLeftStyle = BorderLineStyle.Double
            .Cell((gintRow_Pos + 0), 28).BorderLeftStyle = BorderLineStyle.Double

            ' Draws the outer frame of the main table, thick on the left of column 0 and on the
            ' right of column 36. It has to run after the hairline pass above, or column 0 would
            ' be left with a hairline.
            For intI = 0 To 78

                .Cell((gintRow_Pos + intI), 0).BorderLeftStyle = BorderLineStyle.Thick
                .Cell((gintRow_Pos + intI), 36).BorderRightStyle = BorderLineStyle.Thick

            Next intI


            ' The two lower blocks (81 to 84 and 87 to 90) get the same column dividers as the
            ' main table, so their columns line up with it.
            For intJ = 0 To 36

                For intI = 81 To 84

                    Select Case intJ

                        Case 1, 10, 19, 28

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Double

                        Case 4, 7, 13, 16, 22, 25, 31, 35

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Thin

                        Case Else

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Hair

                    End Select

                Next intI

                For intI = 87 To 90

                    Select Case intJ

                        Case 1, 10, 19, 28

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Double

                        Case 4, 7, 13, 16, 22, 25, 31, 35

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Thin

                        Case Else

                            .Cell((gintRow_Pos + intI), intJ).BorderLeftStyle = BorderLineStyle.Hair

                    End Select

                Next intI

            Next intJ

            For intI = 81 To 84

                .Cell((gintRow_Pos + intI), 0).BorderLeftStyle = BorderLineStyle.Thick
                .Cell((gintRow_Pos + intI), 36).BorderRightStyle = BorderLineStyle.Thick

            Next intI

            For intI = 87 To 90

                .Cell((gintRow_Pos + intI), 0).BorderLeftStyle = BorderLineStyle.Thick
                .Cell((gintRow_Pos + intI), 36).BorderRightStyle = BorderLineStyle.Thick

            Next intI

            ' Sets bottom lines for rows 0 to 78. Row 1 gets a medium line under the header, rows
            ' 2 to 5 and 8 to 9 get hairlines, and every other row gets a thin line. Rows 0 and 78
            ' are restyled again in the passes below.
            For intI = 0 To 78

                For intJ = 0 To 36

                    Select Case intI

                        Case 1

                            .Cell((gintRow_Pos + intI), intJ).BorderBottomStyle = BorderLineStyle.Medium

                        Case 2, 3, 4, 5, 8, 9

                            .Cell((gintRow_Pos + intI), intJ).BorderBottomStyle = BorderLineStyle.Hair

                        Case Else

                            .Cell((gintRow_Pos + intI), intJ).BorderBottomStyle = BorderLineStyle.Thin

                    End Select

                Next intJ

            Next intI

            ' Clears the line between rows 0 and 1 in column 0 only, so the label column's header
            ' reads as one two-row cell. The header cells in columns 1 to 36 get a medium bottom
            ' line further down.
            .Cell((gintRow_Pos + 0), 0).BorderBottomStyle = BorderLineStyle.None

            .Cell((gintRow_Pos + 1), 0).BorderTopStyle = BorderLineStyle.None

            ' Thick top and bottom edges close the main table. Row 78's thin bottom line from the
            ' pass above is replaced here.
            For intJ = 0 To 36

                .Cell((gintRow_Pos + 0), intJ).BorderTopStyle = BorderLineStyle.Thick
                .Cell((gintRow_Pos + 78), intJ).BorderBottomStyle = BorderLineStyle.Thick

            Next intJ

            For intJ = 1 To 36

                .Cell((gintRow_Pos + 0), intJ).BorderBottomStyle = BorderLineStyle.Medium

            Next intJ

            ' Only rows 81 to 83 need inner thin lines, because row 84's bottom line is set to
            ' thick just after.
            For intI = 81 To 83

                For intJ = 0 To 36

                    .Cell((gintRow_Pos + intI), intJ).BorderBottomStyle = BorderLineStyle.Thin

                Next intJ

            Next intI

            For intI = 87 To 89

                For intJ = 0 To 36

                    .Cell((gintRow_Pos + intI), intJ).BorderBottomStyle = BorderLineStyle.Thin

                Next intJ

            Next intI

            For intJ = 0 To 36

                .Cell((gintRow_Pos + 81), intJ).BorderTopStyle = BorderLineStyle.Thick
                .Cell((gintRow_Pos + 84), intJ).BorderBottomStyle = BorderLineStyle.Thick

            Next intJ

            For intJ = 0 To 36

                .Cell((gintRow_Pos + 87), intJ).BorderTopStyle = BorderLineStyle.Thick
                .Cell((gintRow_Pos + 90), intJ).BorderBottomStyle = BorderLineStyle.Thick

            Next intJ

        End With


    End Sub

    ''' <summary>
    ''' Writes the period titles. The quarter title goes at column 4 and the three month titles at
    ''' columns 13, 22 and 31, each three columns inside its group. The same four season labels go
    ''' into both lower blocks.
    ''' </summary>
    Private Sub SubData_Title_Set()

        Dim strTitle_0 As String = ""
        Dim strTitle_3 As String = ""
        Dim strTitle_1 As String
        Dim strTitle_2 As String
        Dim strTitle_4 As String = ""
        Dim strTitle_5 As String = ""
        Dim strTitle_6 As String
        Dim strTitle_7 As String

        strTitle_1 = ""
        strTitle_2 = ""
        strTitle_6 = ""
        strTitle_7 = ""

        strTitle_0 = "四半期計"

        ' The custom numeric format "0000/00" inserts a literal slash. For example, a value of
        ' 123405 becomes "1234/05", and the month character is then appended.
        strTitle_3 = Format(gudt日付.intYyyyMm1, "0000/00") & "月"
        strTitle_4 = Format(gudt日付.intYyyyMm2, "0000/00") & "月"
        strTitle_5 = Format(gudt日付.intYyyyMm3, "0000/00") & "月"

        ' With intYear 1234, this gives "1234 SS" and "1234 AW", and the two lines below give
        ' "1233 SS" and "1233 AW" for the previous year.
        strTitle_1 = Format(gudt日付.intYear, "0000") & " SS"
        strTitle_2 = Format(gudt日付.intYear, "0000") & " AW"

        strTitle_6 = Format(gudt日付.intYear - 1, "0000") & " SS"
        strTitle_7 = Format(gudt日付.intYear - 1, "0000") & " AW"

        With ExcelBook.Sheets(0)

            ' Several statements are joined with colons here. The cell's font size and bold are
            ' set before its value is written.
            .Cell(gintRow_Pos, 4).FontSize = 11.5 : .Cell(gintRow_Pos, 4).FontBold = True : .Cell(gintRow_Pos, 4).SetValue(strTitle_0)

            .Cell(gintRow_Pos, 13).FontSize = 11.5
            .Cell(gintRow_Pos, 13).FontBold = True : .Cell(gintRow_Pos, 13).SetValue(strTitle_3)

            .Cell(gintRow_Pos, 22).FontSize = 11.5
            .Cell(gintRow_Pos, 22).FontBold = True : .Cell(gintRow_Pos, 22).SetValue(strTitle_4)

            .Cell(gintRow_Pos, 31).FontSize = 11.5
            .Cell(gintRow_Pos, 31).FontBold = True : .Cell(gintRow_Pos, 31).SetValue(strTitle_5)

            ' Rows 81 to 84 and 87 to 90 receive the same four labels in the same order: current
            ' SS, current AW, previous SS, previous AW.
            .Cell((gintRow_Pos + 81), 0).SetValue(strTitle_1)
            .Cell((gintRow_Pos + 82), 0).SetValue(strTitle_2)
            .Cell((gintRow_Pos + 83), 0).SetValue(strTitle_6)
            .Cell((gintRow_Pos + 84), 0).SetValue(strTitle_7)

            .Cell((gintRow_Pos + 87), 0).SetValue(strTitle_1)
            .Cell((gintRow_Pos + 88), 0).SetValue(strTitle_2)
            .Cell((gintRow_Pos + 89), 0).SetValue(strTitle_6)
            .Cell((gintRow_Pos + 90), 0).SetValue(strTitle_7)

        End With

    End Sub

    ''' <summary>
    ''' Walks every row of gdtbMain and sends only the recognised LINE numbers to SubData_Set_Sub.
    ''' Other LINE values are ignored, and an empty table writes nothing. If two rows share a LINE,
    ''' the later one overwrites the same cells.
    ''' </summary>
    Private Sub SubData_Set()

        Dim Row As DataRow
        Dim intI As Integer = 0
        Dim intNo As Integer = 0

        For intI = 0 To (gdtbMain.Rows.Count - 1)

            Row = gdtbMain.Rows(intI)

            ' CInt on the LINE field throws if the value cannot be converted, for example DBNull.
            intNo = CInt(Row.Item("LINE"))

            Select Case intNo

                ' Each listed LINE goes to sheet offset LINE + 1, which lines up with the labels:
                ' 1 to 2 (sales), 2 to 3 (employee sales), 8 to 9, 9 to 10, 11 to 12, 12 to 13, 70 to 71.
                Case 1

                    SubData_Set_Sub(2, Row)

                Case 2

                    SubData_Set_Sub(3, Row)

                Case 8

                    SubData_Set_Sub(9, Row)

                Case 9

                    SubData_Set_Sub(10, Row)

                Case 11

                    SubData_Set_Sub(12, Row)

                Case 12

                    SubData_Set_Sub(13, Row)

                Case 70

                    SubData_Set_Sub(71, Row)

            End Select

        Next intI

    End Sub

    ''' <summary>
    ''' Writes one data row across the four column groups. In each group, the group's value goes at
    ''' its title column, the optional H value one column to the right, and the HZ and Z values two
    ''' and three columns to the right. The suffix 4 goes to the quarter group at column 4, and
    ''' suffixes 1 to 3 go to the month groups at columns 13, 22 and 31.
    ''' </summary>
    Private Sub SubData_Set_Sub(ByVal intR As Integer, ByVal Row As DataRow)

        With ExcelBook.Sheets(0)

            ' Each CDec conversion throws on a DBNull or non-numeric field, which stops the rest
            ' of the row from being written.
            .Cell((gintRow_Pos + intR), 4).SetValue(CDec(Row.Item("URKEI4")))

            Select Case intR
                ' The H column is filled only for rows 2 and 3 (sales and employee sales).
                Case 2, 3

                    .Cell((gintRow_Pos + intR), 5).SetValue(CDec(Row.Item("URKEIH4")))

            End Select

            ' For rows other than 2 and 3, the column between the base value and HZ is left
            ' untouched.
            .Cell((gintRow_Pos + intR), 6).SetValue(CDec(Row.Item("URKEIHZ4")))
            .Cell((gintRow_Pos + intR), 7).SetValue(CDec(Row.Item("URKEIZ4")))

            .Cell((gintRow_Pos + intR), 13).SetValue(CDec(Row.Item("URKEI1")))

            Select Case intR
                Case 2, 3

                    .Cell((gintRow_Pos + intR), 14).SetValue(CDec(Row.Item("URKEIH1")))

            End Select

            .Cell((gintRow_Pos + intR), 15).SetValue(CDec(Row.Item("URKEIHZ1")))
            .Cell((gintRow_Pos + intR), 16).SetValue(CDec(Row.Item("URKEIZ1")))

            .Cell((gintRow_Pos + intR), 22).SetValue(CDec(Row.Item("URKEI2")))

            Select Case intR
                Case 2, 3

                    .Cell((gintRow_Pos + intR), 23).SetValue(CDec(Row.Item("URKEIH2")))

            End Select

            .Cell((gintRow_Pos + intR), 24).SetValue(CDec(Row.Item("URKEIHZ2")))
            .Cell((gintRow_Pos + intR), 25).SetValue(CDec(Row.Item("URKEIZ2")))

            .Cell((gintRow_Pos + intR), 31).SetValue(CDec(Row.Item("URKEI3")))

            Select Case intR
                Case 2, 3

                    .Cell((gintRow_Pos + intR), 32).SetValue(CDec(Row.Item("URKEIH3")))

            End Select

            .Cell((gintRow_Pos + intR), 33).SetValue(CDec(Row.Item("URKEIHZ3")))
            .Cell((gintRow_Pos + intR), 34).SetValue(CDec(Row.Item("URKEIZ3")))

        End With

    End Sub

    ''' <summary>
    ''' Fills in the gobjCommDB writer settings, runs its write routine, shows a status message for
    ''' the result, and returns the writer's status code unchanged.
    ''' </summary>
    Private Function FncExcelFile_Out() As Integer

        '------------------------------------------------------------------------------------------------------------------------------------------------------'
        '   機能：Execlファイル出力処理
        '
        '   返与：0:正常終了　0以外:エラー発生（エラーの場合終了）
        '   引数：なし
        '
        '   備考：
        '------------------------------------------------------------------------------------------------------------------------------------------------------'

        ' EXECLファイル出力処理（共通関数）セット
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "Execl書出し"
        ' The output folder comes from the fourth report-header entry's first name field.
        gobjCommDB.mstrCSV_Write_Path = gudt帳票ヘッダー項目Data(C_ヘッダー4).mstrHeaderNm1
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".xls"
        gobjCommDB.mstrCSV_Write_Filter = "EXECLファイル(*.xls)|*.XLS"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".XLS"

        ' EXECLファイル出力処理（共通関数）起動
        gobjCommDB.pfcCSV_Write_Main()

        ' Status 0 shows a completion message, and status 2 shows a wrong-extension message.
        ' Status 1 and any other value each show a message fetched from the message table.
        Select Case gobjCommDB.mintCSV_Write_Status

            Case 0

                With CntFP

                    .mcntFPstrMsg = "ＥＸＣＥＬ作成終了しました。"
                    .cntsubFP_Disp(5)

                End With

            Case 1

                With gobjCommDB

                    ' If FncGET_MSG returns False, mcntFPstrMsg keeps whatever text it already
                    ' held, and that text is still displayed.
                    If .FncGET_MSG(21, 21) Then

                        CntFP.mcntFPstrMsg = .mstrMsg_1

                    End If

                    CntFP.cntsubFP_Disp(5)

                End With

            Case 2

                CntFP.mcntFPstrMsg = "拡張子が（．ＸＬＳ）ではありません。"
                CntFP.cntsubFP_Disp(5)

            Case Else

                With gobjCommDB

                    If .FncGET_MSG(20, 20) Then

                        CntFP.mcntFPstrMsg = .mstrMsg_1

                    End If

                    CntFP.cntsubFP_Disp(5)

                End With

        End Select

        '戻り値セット
        FncExcelFile_Out = gobjCommDB.mintCSV_Write_Status

    End Function

    ''' <summary>
    ''' The file path is a plain string concatenation, so gstrAPL_PATH must already end with a path
    ''' separator.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        '
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        '
        If File.Exists(mstrXml画面定義_File) = True Then
            '
            Dim sr As New System.IO.StreamReader( _
               mstrXml画面定義_File, Shift_JIS)
            '
            Try
                ' The file is read as Shift_JIS text and deserialized into mXml画面定義 by the
                ' serializer field.
                mXml画面定義 = _
                    serializer.Deserialize(sr)
                sr.Close()
                ' Item setup runs only after a successful load. If it throws, it falls into the
                ' same error handling as a bad file.
                subXml_to_項目Data()
                '
            Catch ex As Exception
                ' On any load or setup failure, message 90 is shown if it can be fetched, the
                ' reader is closed, and the form is closed.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With

                sr.Close()
                Me.Close()
            End Try
            '
        Else
            '
            subXML_NoFile()
            ' When the file is missing, subXML_NoFile runs first and item setup still follows, so
            ' both paths end in subXml_to_項目Data.
            subXml_to_項目Data()
        End If
        '
    End Sub

End Class
