''' <summary>The base date: the box, the calendar and the quarter's month ranges.</summary>
Public Class DateTests

    ''' <summary>Company 1 closes at the month end, company 3 on the 20th; both start the fiscal year in February.</summary>
    <Theory>
    <InlineData("1", "2024/03/16", 2024, 202402, 20240201, 20240229, 20240301, 20240331, 20240401, 20240430, 20230201, 20230228, 20230401, 20230430)>
    <InlineData("3", "2024/03/16", 2024, 202402, 20240121, 20240220, 20240221, 20240320, 20240321, 20240420, 20230121, 20230220, 20230321, 20230420)>
    <InlineData("1", "2025/01/10", 2024, 202411, 20241101, 20241130, 20241201, 20241231, 20250101, 20250131, 20231101, 20231130, 20240101, 20240131)>
    Public Sub BaseDate_GivesTheQuartersMonthsThisYearAndLast(company As String, baseDate As String, year As Integer, firstMonth As Integer,
                                                             s1 As Integer, e1 As Integer, s2 As Integer, e2 As Integer, s3 As Integer, e3 As Integer,
                                                             z1s As Integer, z1e As Integer, z3s As Integer, z3e As Integer)
        OnUi(Sub()
                 ' ON CONFLICT DO NOTHING makes the insert a no-op when company 3's row already
                 ' exists, so each InlineData case can run it again and still find the
                 ' closing-day-20 company.
                 Sql("INSERT INTO SYSTM VALUES (3, 0, 2, 20) ON CONFLICT DO NOTHING")
                 Prepare(company:=company)
                 WithMain(Sub(form)
                              form.txt基準日.Text = baseDate
                              CallPrivate(form, "sub日付範囲設定")
                              ' Second case: 16 March is on or before the 20th, so it falls in
                              ' accounting month March, 2024/02/21 to 2024/03/20; with the year
                              ' starting in February, March is the quarter's second month, so the
                              ' quarter runs from February (2024/01/21) to April (2024/04/20) of
                              ' fiscal year 2024. Third case: January is the twelfth month of the
                              ' year begun in February 2024, so its quarter is November to
                              ' January.
                              Assert.Equal(year, gudt日付.intYear)
                              Assert.Equal(year - 1, gudt日付.intYearZ)
                              Assert.Equal(firstMonth, gudt日付.intYyyyMm1)
                              ' These are the three months' first and last days. For last year
                              ' only the first and third months are checked, each the same
                              ' accounting month a year earlier.
                              Assert.Equal({s1, e1, s2, e2, s3, e3}, {gudt日付.intDate1_S, gudt日付.intDate1_E, gudt日付.intDate2_S, gudt日付.intDate2_E, gudt日付.intDate3_S, gudt日付.intDate3_E})
                              Assert.Equal({z1s, z1e, z3s, z3e}, {gudt日付.intDateZ1_S, gudt日付.intDateZ1_E, gudt日付.intDateZ3_S, gudt日付.intDateZ3_E})
                          End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub DateBox_TakesBothFormsAndKeepsABadDateUnlessF3IsPressed()
        OnUi(Sub()
                 Prepare()
                 WithMain(Sub(form)
                              form.txt基準日.Focus()
                              ' Eight digits with no slashes are accepted. Leaving the box
                              ' rewrites them as yyyy/mm/dd and lets the focus go.
                              form.txt基準日.Text = "20240316"
                              form.btn選択_店舗.Focus()
                              Assert.Equal("2024/03/16", form.txt基準日.Text)
                              Assert.Same(form.btn選択_店舗, form.ActiveControl)

                              form.txt基準日.Focus()
                              ' There is no 30 February, so leaving is refused and the focus stays
                              ' in the box.
                              form.txt基準日.Text = "2024/02/30"
                              form.btn選択_店舗.Focus()
                              Assert.Same(form.txt基準日, form.ActiveControl)

                              ' The stub panel's labels show the top and bottom names joined by a
                              ' line break, so this finds the first-row key showing F3 and 中止.
                              Dim f3 = Find(Of Label)(form.CntFP, "F3" & vbCrLf & "中止")
                              ' The label's MouseDown handler raises cntFkey_Mouse with True for
                              ' F3. While that press holds, the box gives up the focus even with
                              ' the bad date in it.
                              CallPrivate(f3, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
                              form.btn選択_店舗.Focus()
                              Assert.Same(form.btn選択_店舗, form.ActiveControl)
                              ' MouseLeave raises cntFkey_Mouse with False, ending the press begun
                              ' above.
                              CallPrivate(f3, "OnMouseLeave", EventArgs.Empty)
                          End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub HomeKey_OpensCalendarAtTheBoxDateAndWritesTheChoiceBack()
        OnUi(Sub()
                 ' The test expects this extra setting of 2 to start the calendar's week on
                 ' Monday.
                 Prepare(more:="<Xml週開始曜日>2</Xml週開始曜日>")
                 WithMain(Sub(form)
                              Dim opened As Date, firstDay As Day
                              form.txt基準日.Text = "2024/03/16"
                              form.txt基準日.Focus()
                              ' The answer is set up before the Home key is sent. It records the
                              ' date and first weekday the calendar opens with, picks 2024/05/20
                              ' and confirms.
                              Answer(Of mFrmMCalender)(Sub(calendar)
                                                           opened = calendar.mclMCalender1.SelectionStart
                                                           firstDay = calendar.mclMCalender1.FirstDayOfWeek
                                                           calendar.mclMCalender1.SetDate(#5/20/2024#)
                                                           Find(Of Button)(calendar, "確定").PerformClick()
                                                       End Sub)
                              KeyDown(form.txt基準日, Keys.Home)
                              Assert.Equal(#3/16/2024#, opened)
                              Assert.Equal(Day.Monday, firstDay)
                              ' A confirmed choice is written back in the slashed form, replacing
                              ' the box's date.
                              Assert.Equal("2024/05/20", form.txt基準日.Text)
                              ' A letter typed after the date: the calendar still opens, at the date.
                              form.txt基準日.Text = "20240316x"
                              Answer(Of mFrmMCalender)(Sub(calendar)
                                                           opened = calendar.mclMCalender1.SelectionStart
                                                           Find(Of Button)(calendar, "取消").PerformClick()
                                                       End Sub)
                              KeyDown(form.txt基準日, Keys.Home)
                              ' With a letter after the eight digits, the calendar still opens at
                              ' 2024/03/16. Cancelling leaves the text exactly as typed, letter
                              ' included.
                              Assert.Equal(#3/16/2024#, opened)
                              Assert.Equal("20240316x", form.txt基準日.Text)
                          End Sub)
             End Sub)
    End Sub

End Class
