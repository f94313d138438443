Imports System.Xml.Linq

''' <summary>Starting the program, F1 and F3.</summary>
Public Class StartTests

    <Fact>
    Public Sub Start_ShowsHeaderFromSettingsAndTanto_KeysDateAndCount()
        OnUi(Sub()
                 Prepare(staff:="00007")
                 ' The row's first two values are the company "1" and staff number 7, which the
                 ' settings give as "00007"; the header at index 8 shows it as "7".
                 Sql("INSERT INTO TANTO VALUES (1, 7, '山田太郎')")
                 WithMain(Sub(form)
                              Assert.Equal("四半期表", form.CntHP.mcntHP_NAME(0))
                              Assert.Equal("7", form.CntHP.mcntHP_NAME(8))
                              Assert.Equal("山田太郎", form.CntHP.mcntHP_NAME(9))
                              Assert.Equal("終了", form.CntFP.mcntFPstrB_NAME(1))
                              Assert.Equal("EXECL", form.CntFP.mcntFPstrB_NAME(8))
                              ' The date box starts at today's date in yyyy/MM/dd form.
                              Assert.Equal(Format(Now, "yyyy/MM/dd"), form.txt基準日.Text)
                              Assert.Equal("0件", form.lbl選択件数_店舗.Text)
                          End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub Start_UnknownStaffShowsMessage87()
        OnUi(Sub()
                 Prepare(staff:="00099")
                 ' Prepare empties TANTO, so staff "00099" has no row and the name slot shows
                 ' "該当なし".
                 WithMain(Sub(form) Assert.Equal("該当なし", form.CntHP.mcntHP_NAME(9)))
             End Sub)
    End Sub

    <Fact>
    Public Sub Start_WithoutSystemMasterRowStopsWithItsMessage()
        OnUi(Sub()
                 Prepare(company:="2")
                 ' The start is done by hand instead of through WithMain, so the False returned by
                 ' fncStartMain can be checked: the settings are read from the program folder,
                 ' where Prepare wrote them, and the database is opened first.
                 ResetGlobals()
                 gobjCommDB.mstrPATH = Application.StartupPath
                 Assert.True(gobjCommDB.pfc共通開始())
                 Assert.True(gobjCommDB.pfcDBOpen())
                 Dim shown As String = Nothing
                 ' The message box is modal inside fncStartMain, so its answer must be queued
                 ' before the call.
                 AnswerMessage(Sub(text) shown = text)
                 Using form As New FrmLP2548
                     Assert.False(form.fncStartMain())
                 End Using
                 ' No window goes through a normal start and close here, so the connection opened
                 ' above is closed by hand.
                 gobjCommDB.mcnnMate.Close()
                 Assert.Equal("システムマスター情報の取得に失敗しました。強制終了します。", shown)
             End Sub)
    End Sub

    <Fact>
    Public Sub F1_ClosesAndWritesStaffLevelAndCsvPathBack()
        OnUi(Sub()
                 ' The extra elements in more are inserted into the settings file just before its
                 ' closing tag.
                 Prepare(staff:="00042", more:="<Xml担当Level>3</Xml担当Level><XmlCSV_WRITE_PATHLast>/tmp/out</XmlCSV_WRITE_PATHLast>")
                 WithMain(Sub(form)
                              Press(form, Keys.F1)
                              ' F1 closes and disposes the window, so the Finally in WithMain
                              ' skips its own Close.
                              Assert.True(form.IsDisposed)
                          End Sub)
                 ' The file is read after the window has closed; the staff, level and CSV path
                 ' must still hold the values they were given.
                 Dim settings = XElement.Load(SettingsFile)
                 Assert.Equal("00042", settings.Element("Xml担当者").Value)
                 Assert.Equal("3", settings.Element("Xml担当Level").Value)
                 Assert.Equal("/tmp/out", settings.Element("XmlCSV_WRITE_PATHLast").Value)
             End Sub)
    End Sub

    <Fact>
    Public Sub F3_ClearsDateCountAndMessage()
        OnUi(Sub()
                 Prepare()
                 WithMain(Sub(form)
                              ' Values are first set away from their starting state, so that F3
                              ' resetting them can be seen.
                              form.txt基準日.Text = "2020/01/01"
                              form.lbl選択件数_店舗.Text = "3件"
                              form.CntFP.mcntFPstrMsg = "前の結果"
                              Press(form, Keys.F3)
                              Assert.Equal(Format(Now, "yyyy/MM/dd"), form.txt基準日.Text)
                              Assert.Equal("0件", form.lbl選択件数_店舗.Text)
                              Assert.Equal("", form.CntFP.mcntFPstrMsg)
                          End Sub)
             End Sub)
    End Sub

End Class
