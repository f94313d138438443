''' <summary>Choosing stores with 選択.</summary>
Public Class StoreTests

    Private Shared Sub PrepareStores()
        Prepare()
        ' Rows are inserted out of code order, and one belongs to company 2; with Prepare's
        ' default company "1", the list is expected to show only the three company-1 stores.
        Sql("INSERT INTO TENPO VALUES (1, 103, '港店'), (1, 101, '本店'), (1, 102, '駅前店'), (2, 104, '他社店')")
    End Sub

    ''' <summary>
    ''' Items are ticked by their position in the dialog's first CheckedListBox, not by store code.
    ''' </summary>
    Private Shared Sub Tick(list As Frm店舗選択.mFrm店舗選択, ParamArray indexes() As Integer)
        Dim boxes = Find(Of CheckedListBox)(list)
        For Each i In indexes
            boxes.SetItemChecked(i, True)
        Next
    End Sub

    <Fact>
    Public Sub Select_TwoTickedStoresGiveCountAndCodesInCodeOrder()
        OnUi(Sub()
                 PrepareStores()
                 WithMain(Sub(form)
                              Dim listed As Integer
                              Answer(Of Frm店舗選択.mFrm店舗選択)(Sub(list)
                                                                   listed = Find(Of CheckedListBox)(list).Items.Count
                                                                   ' Ticking positions 2 and then 0, in reverse order,
                                                                   ' must still give codes and names in ascending code
                                                                   ' order: "101,103" and "本店,港店".
                                                                   Tick(list, 2, 0)
                                                                   Find(Of Button)(list, "確定").PerformClick()
                                                               End Sub)
                              ' Focus is put on the button first, so the assertion below shows
                              ' that choosing moves focus to the date box rather than leaving it
                              ' where it was.
                              form.btn選択_店舗.Focus()
                              ' PerformClick opens the modal store dialog and returns only after
                              ' the queued reply clicks 確定.
                              form.btn選択_店舗.PerformClick()
                              Assert.Equal(3, listed)
                              Assert.Equal("2件", form.lbl選択件数_店舗.Text)
                              Assert.Equal("101,103", gudt検索条件.strTENPO_CD)
                              Assert.Equal("本店,港店", gudt検索条件.strTENPO_NM)
                              Assert.Same(form.txt基準日, form.ActiveControl)
                          End Sub)
             End Sub)
    End Sub

    <Fact>
    Public Sub Select_AgainKeepsTicks_CancelGivesZero()
        OnUi(Sub()
                 PrepareStores()
                 WithMain(Sub(form)
                              Dim kept As Integer() = Nothing
                              Answer(Of Frm店舗選択.mFrm店舗選択)(Sub(list)
                                                                   Tick(list, 1)
                                                                   Find(Of Button)(list, "確定").PerformClick()
                                                               End Sub)
                              form.btn選択_店舗.PerformClick()
                              Assert.Equal("1件", form.lbl選択件数_店舗.Text)
                              Answer(Of Frm店舗選択.mFrm店舗選択)(Sub(list)
                                                                   ' On the second opening, the earlier tick at
                                                                   ' position 1 is still shown, which is read before 取消
                                                                   ' is clicked.
                                                                   kept = Find(Of CheckedListBox)(list).CheckedIndices.Cast(Of Integer).ToArray()
                                                                   Find(Of Button)(list, "取消").PerformClick()
                                                               End Sub)
                              form.btn選択_店舗.PerformClick()
                              Assert.Equal({1}, kept)
                              ' Cancelling gives a count of 0, even though the dialog still showed
                              ' the earlier tick.
                              Assert.Equal("0件", form.lbl選択件数_店舗.Text)
                          End Sub)
             End Sub)
    End Sub

End Class
