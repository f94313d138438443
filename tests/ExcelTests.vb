Imports NPOI.HSSF.UserModel
Imports Npgsql

''' <summary>F8: the quarter's figures written as an Excel sheet.</summary>
Public Class ExcelTests

    ''' <summary>Stores 101 and 102; store 101 sells product 5001 (unit cost 300) over this year's
    ''' and last year's February to April, buys it in, and has trial and employee sales in March.</summary>
    Friend Shared Sub PrepareQuarter()
        Prepare()
        Sql("INSERT INTO TENPO VALUES (1, 101, '本店'), (1, 102, '駅前店')")
        ' The FRKUBN 5 rows (400 this year, 300 a year earlier) are the employee sales the F8 test
        ' expects, and the FRKUBN 6 row (700) is its trial sales; the FRKUBN 1 row (900) appears
        ' in neither. Store 102 adds only February's 5000 of sales and 10 customers, which shows
        ' up when no store is chosen.
        Sql("INSERT INTO SYUKEI (YMD, TENPO, SYOHN, FRKUBN, KOUMOKU, KOSU, DKEI, UKEI, URKEI, KSUU) VALUES " &
            "(20200101, 101, 5001, 0, 68, 0, 0, 0, 300, 0), (20200101, 102, 5001, 0, 68, 0, 0, 0, 300, 0)," &
            "(20240210, 101, 5001, 0, 39, 0, 0, 0, 10000, 0), (20240210, 101, 5001, 0, 51, 8, 0, 0, 0, 20)," &
            "(20240310, 101, 5001, 0, 39, 0, 0, 0, 12000, 0), (20240310, 101, 5001, 0, 51, 6, 0, 0, 0, 30)," &
            "(20240410, 101, 5001, 0, 39, 0, 0, 0, 8000, 0), (20240410, 101, 5001, 0, 51, 4, 0, 0, 0, 16)," &
            "(20240215, 102, 5001, 0, 39, 0, 0, 0, 5000, 0), (20240215, 102, 5001, 0, 51, 1, 0, 0, 0, 10)," &
            "(20240201, 101, 5001, 0, 9, 10, 0, 0, 0, 0)," &
            "(20240220, 101, 5001, 0, 53, 5, 1500, 0, 0, 0), (20240415, 101, 5001, 0, 53, 10, 3000, 0, 0, 0)," &
            "(20240305, 101, 5001, 6, 19, 0, 0, 700, 0, 0), (20240306, 101, 5001, 1, 19, 0, 0, 900, 0, 0)," &
            "(20240307, 101, 5001, 5, 19, 0, 0, 400, 0, 0), (20230308, 101, 5001, 5, 19, 0, 0, 300, 0, 0)," &
            "(20230210, 101, 5001, 0, 39, 0, 0, 0, 8000, 0), (20230210, 101, 5001, 0, 51, 0, 0, 0, 0, 20)," &
            "(20230310, 101, 5001, 0, 39, 0, 0, 0, 12000, 0), (20230310, 101, 5001, 0, 51, 0, 0, 0, 0, 24)," &
            "(20230410, 101, 5001, 0, 39, 0, 0, 0, 10000, 0), (20230410, 101, 5001, 0, 51, 0, 0, 0, 0, 25)")
    End Sub

    ''' <summary>Ticks store 101 alone in the pick list and sets the base date 2024/03/16.</summary>
    Friend Shared Sub ChooseStore101(form As FrmLP2548)
        ' The answer is registered before the button is clicked. Item 0 of the pick list must be
        ' store 101 for the figures the F8 test asserts.
        Answer(Of Frm店舗選択.mFrm店舗選択)(Sub(list)
                                             Find(Of CheckedListBox)(list).SetItemChecked(0, True)
                                             Find(Of Button)(list, "確定").PerformClick()
                                         End Sub)
        form.btn選択_店舗.PerformClick()
        form.txt基準日.Text = "2024/03/16"
    End Sub

    ''' <summary>
    ''' A fresh GUID in each name keeps runs from meeting each other's files. The extension is a
    ''' parameter so the refusal case can pass .txt.
    ''' </summary>
    Friend Shared Function NewFile(extension As String) As String
        Return Path.Combine(Path.GetTempPath(), "lp2548-" & Guid.NewGuid().ToString("N") & extension)
    End Function

    Private Shared Function ReadSheet(file As String) As NPOI.SS.UserModel.ISheet
        Using stream = IO.File.OpenRead(file)
            ' HSSFWorkbook reads the whole stream in its constructor, so the sheet stays usable
            ' after the Using closes the file. The sheet read is 全店 even when a single store is
            ' chosen.
            Return New HSSFWorkbook(stream).GetSheet("全店")
        End Using
    End Function

    <Fact>
    Public Sub F8_WritesTheQuartersFiguresOfTheChosenStore()
        Dim file = NewFile(".xls")
        ' The message is read inside the UI callback and asserted only after OnUi returns.
        Dim message As String = Nothing
        OnUi(Sub()
                 PrepareQuarter()
                 WithMain(Sub(form)
                              ChooseStore101(form)
                              ' The save dialog's answer must be in place before F8, which asks
                              ' for the file.
                              AnswerSave(file)
                              Press(form, Keys.F8)
                              message = form.CntFP.mcntFPstrMsg
                          End Sub)
             End Sub)
        Assert.Equal("ＥＸＣＥＬ作成終了しました。", message)
        Dim sheet = ReadSheet(file)
        Dim cell = Function(row As Integer, column As Integer) sheet.GetRow(row).GetCell(column).NumericCellValue
        ' Row 1, column 13 heads the first month. The quarter takes column 4, with its share in 5,
        ' the ratio to last year in 6 and last year in 7. Each month's block starts nine columns
        ' on (13, 22 and 31), with its ratio two columns and last year three columns after.
        Assert.Equal("2024/02月", sheet.GetRow(1).GetCell(13).StringCellValue)
        ' 売上: quarter, year on year, last year; month 1 and its ratio; month 3 ratio.
        Assert.Equal({30000.0, 100, 30000, 10000, 125, 8000, 80}, {cell(3, 4), cell(3, 6), cell(3, 7), cell(3, 13), cell(3, 15), cell(3, 16), cell(3, 33)})
        ' 社員販売売上: free category 5 only, subtracted, this year and last year; the sales share
        ' is of 売上 plus it.
        Assert.Equal({-400.0, -400, -300, -300}, {cell(4, 4), cell(4, 22), cell(4, 7), cell(4, 25)})
        ' The share base is 売上's 30000 plus employee sales of -400, giving 29600.
        Assert.Equal(30000 / 29600 * 100, cell(3, 5), 6)
        ' 客数 and 客単価
        Assert.Equal({66.0, 69, 20, 500, 400, 125}, {cell(10, 4), cell(10, 7), cell(10, 13), cell(11, 13), cell(11, 16), cell(11, 15)})
        Assert.Equal(66 / 69 * 100, cell(10, 6), 6)
        ' The quarter's 客単価 is 30000 / 66, kept unrounded. Below, February's cost 2400 is 8 units
        ' sold at 300. Its gross 7600 is 10000 - 2400, which is 95 percent of last year's 8000,
        ' since last year sold no units. The quarter's 5400 and 24600 are the three months added
        ' up.
        Assert.Equal(30000 / 66, cell(11, 4), 6)
        ' 売上原価: opening stock + purchases - closing stock, month by month.
        Assert.Equal({5400.0, 2400, 1800, 1200, 0}, {cell(13, 4), cell(13, 13), cell(13, 22), cell(13, 31), cell(13, 7)})
        ' 粗利額 and its ratio to last year
        Assert.Equal({24600.0, 7600, 95, 8000}, {cell(14, 4), cell(14, 13), cell(14, 15), cell(14, 16)})
        ' 試用販売: free category 6 only, subtracted.
        Assert.Equal({-700.0, -700}, {cell(72, 4), cell(72, 22)})
        ' The file is removed only when every assert above has passed; a failure leaves it in the
        ' temp folder.
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub F8_WithoutStoresTotalsEveryStore()
        Dim file = NewFile(".xls")
        OnUi(Sub()
                 PrepareQuarter()
                 WithMain(Sub(form)
                              form.txt基準日.Text = "2024/03/16"
                              AnswerSave(file)
                              Press(form, Keys.F8)
                          End Sub)
             End Sub)
        Dim sheet = ReadSheet(file)
        ' With no store chosen, February's sales are store 101's 10000 plus store 102's 5000, and
        ' its customers are 20 plus 10.
        Assert.Equal(15000.0, sheet.GetRow(3).GetCell(13).NumericCellValue)
        Assert.Equal(30.0, sheet.GetRow(10).GetCell(13).NumericCellValue)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub F8_CancelledOrWrongExtensionWritesNothing()
        Dim messages As New List(Of String)
        Dim file = NewFile(".txt")
        OnUi(Sub()
                 PrepareQuarter()
                 WithMain(Sub(form)
                              form.txt基準日.Text = "2024/03/16"
                              ' Nothing answers the save dialog as cancelled. The second press
                              ' gives a .txt name, which is refused before anything is written.
                              AnswerSave(Nothing)
                              Press(form, Keys.F8)
                              messages.Add(form.CntFP.mcntFPstrMsg)
                              AnswerSave(file)
                              Press(form, Keys.F8)
                              messages.Add(form.CntFP.mcntFPstrMsg)
                          End Sub)
             End Sub)
        Assert.Equal({"ＥＸＣＥＬ出力を中止しました。", "拡張子が（．ＸＬＳ）ではありません。"}, messages)
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub F8_StoppedWhileAggregatingWritesNoFile()
        Dim file = NewFile(".xls")
        OnUi(Sub()
                 PrepareQuarter()
                 ' A second connection holds an ACCESS EXCLUSIVE lock on SYUKEI inside an open
                 ' transaction. In PostgreSQL this blocks even reads, so the program's aggregation
                 ' cannot finish while the lock is held.
                 Using holder As New NpgsqlConnection(ConnectionString)
                     holder.Open()
                     Dim lock = holder.BeginTransaction()
                     Call New NpgsqlCommand("LOCK TABLE SYUKEI IN ACCESS EXCLUSIVE MODE", holder, lock).ExecuteNonQuery()
                     WithMain(Sub(form)
                                  form.txt基準日.Text = "2024/03/16"
                                  ' The 中止 button of the running dialog is pressed as soon as it
                                  ' appears, while the aggregation is still blocked by the lock.
                                  Answer(Of Frm集計明細.mFrm集計明細)(Sub(running) Find(Of Button)(running, "中止").PerformClick())
                                  AnswerSave(file)
                                  Press(form, Keys.F8)
                              End Sub)
                     ' Rolling back releases the lock once the form has finished.
                     lock.Rollback()
                 End Using
             End Sub)
        Assert.False(IO.File.Exists(file))
    End Sub

End Class
