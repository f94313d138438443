Imports System.Diagnostics

''' <summary>F5 preview, F6 print and F7 PDF of the quarterly report.</summary>
Public Class ReportTests

    ''' <summary>The text of a PDF file, page by page, laid out as on the page.</summary>
    Private Shared Function PdfPages(file As String) As String()
        ' Runs the pdftotext tool with -layout so columns keep their places on each line, and with
        ' "-" as the output file so the text comes back on standard output; redirecting that
        ' output requires UseShellExecute to be False.
        Dim info As New ProcessStartInfo("pdftotext", "-layout """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using process = System.Diagnostics.Process.Start(info)
            ' All output is read before WaitForExit, because a child that fills the pipe buffer
            ' would otherwise block while the test waits for it to exit.
            Dim text = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            ' pdftotext ends each page with a form feed (character 12), so the trailing one is
            ' trimmed first; a three-page file then splits into three strings rather than three
            ' plus an empty one.
            Return text.TrimEnd(ChrW(12)).Split(ChrW(12))
        End Using
    End Function

    ''' <summary>The printed line that starts with the name.</summary>
    Private Shared Function Row(pages As IEnumerable(Of String), name As String) As String
        ' A line matches only when the name is followed by a space, so looking up "売上" does not
        ' pick a line starting with "売上原価". First throws when no line matches, which fails the
        ' test.
        Return pages.SelectMany(Function(p) p.Split(ChrW(10))).First(Function(l) l.Trim().StartsWith(name & " "))
    End Function

    ''' <summary>Lines 1 (売上), 8 (客数) and 11 (売上原価) carry the fetched quarter's figures.</summary>
    Private Shared Sub AssertFigures(pages As String())
        Assert.Contains("四半期表", pages(0))
        Assert.Contains("2024/02月", pages(0))
        Dim sales = Row(pages, "売上")
        For Each figure In {"30,000", "10,000", "12,000", "8,000", "100.0", "125.0"}
            Assert.Contains(figure, sales)
        Next
        ' Each number must be followed by whitespace, so 66 cannot match the start of a longer
        ' figure such as 660, and ".*" lets other columns sit between the figures.
        Assert.Matches("客数\s.*66\s.*69\s.*20\s", Row(pages, "客数"))
        Assert.Matches("5,400\s.*2,400\s.*1,800\s.*1,200", Row(pages, "[売上原価]"))
        Assert.Contains(pages, Function(p) p.Contains("＜ 在庫 下代 ＞"))
    End Sub

    <Fact>
    Public Sub F7_WritesTheReportAsPdf()
        ' The file name is handed to the save dialog, and the same path is read back after the
        ' program writes to it.
        Dim file = ExcelTests.NewFile(".pdf")
        Dim message As String = Nothing
        OnUi(Sub()
                 ExcelTests.PrepareQuarter()
                 WithMain(Sub(form)
                              ExcelTests.ChooseStore101(form)
                              ' The reply is queued before F7 because the save dialog is modal:
                              ' Press does not return until the dialog closes, and the harness
                              ' timer answers it from inside the dialog's message loop.
                              AnswerSave(file)
                              Press(form, Keys.F7)
                              message = form.CntFP.mcntFPstrMsg
                          End Sub)
             End Sub)
        Assert.Equal("ＰＤＦを出力しました。", message)
        Dim pages = PdfPages(file)
        Assert.Equal(3, pages.Length)
        AssertFigures(pages)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub F5_PreviewShowsTheRenderedPagesUntilF1()
        Dim pages As String() = Nothing
        OnUi(Sub()
                 ExcelTests.PrepareQuarter()
                 WithMain(Sub(form)
                              ExcelTests.ChooseStore101(form)
                              Answer(Of mFrmRptPrint)(Sub(preview)
                                                          Dim viewer = Find(Of DataDynamics.ActiveReports.Viewer)(preview)
                                                          ' Each preview page's text items are joined with
                                                          ' spaces, and a space is added at the end, so
                                                          ' "30,000 " below matches only when the figure ends
                                                          ' there, as \s does for the PDF text.
                                                          pages = viewer.Document.Pages.Select(Function(p) String.Join(" ", p.Items.OfType(Of DataDynamics.ActiveReports.Document.PageText).Select(Function(t) t.Text)) & " ").ToArray()
                                                          Press(preview, Keys.F1)
                                                      End Sub)
                              Press(form, Keys.F5)
                          End Sub)
             End Sub)
        Assert.Equal(3, pages.Length)
        Assert.Contains("30,000 ", pages(0))
        Assert.Contains("＜ 在庫 下代 ＞", String.Join("", pages))
    End Sub

    <Fact>
    Public Sub F6_PrintsToTheDefaultPrinter()
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' The folder's current files are listed first, so Except later returns only a file that
        ' the print created.
        Dim before = If(Directory.Exists(folder), Directory.GetFiles(folder), {})
        OnUi(Sub()
                 ExcelTests.PrepareQuarter()
                 WithMain(Sub(form)
                              ExcelTests.ChooseStore101(form)
                              Press(form, Keys.F6)
                          End Sub)
             End Sub)
        Dim printed As String = Nothing
        ' Printing finishes outside the test, so the folder is checked up to 60 times, 500 ms
        ' apart (about 30 seconds), until a new file with a length above zero appears.
        For i As Integer = 1 To 60
            printed = If(Directory.Exists(folder), Directory.GetFiles(folder).Except(before).FirstOrDefault(), Nothing)
            If printed IsNot Nothing AndAlso New FileInfo(printed).Length > 0 Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(printed)
        ' A length above zero can still belong to a file that is being written, so the test waits
        ' one more second before reading it.
        Threading.Thread.Sleep(1000)
        Dim pages = PdfPages(printed)
        Assert.Equal(3, pages.Length)
        Assert.Matches("30,000\s.*10,000", pages(0))
        Assert.Contains("5,400", pages(0))
    End Sub

End Class
