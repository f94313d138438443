''' <summary>
''' カレンダー選択画面: 日付を一つ選び、確定で mblnOutFlag = True、mdtmOutDate に選んだ日付を返す。
''' </summary>
Public Class mFrmMCalender
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MaxSelectionCount 1 keeps the selection to one day, so SelectionStart alone is the chosen
    ''' date.
    ''' </summary>
    Friend WithEvents mclMCalender1 As New MonthCalendar With {.MaxSelectionCount = 1, .Location = New Point(8, 8)}
    Private WithEvents btn確定 As New Button With {.Text = "確定", .DialogResult = DialogResult.OK}
    Private WithEvents btn取消 As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}

    '確定したとき True
    Public mblnOutFlag As Boolean
    '選択された日付
    Public mdtmOutDate As Date

    Public Sub New()
        Me.Controls.Add(mclMCalender1)
        Me.ClientSize = New Size(mclMCalender1.Width + 16, mclMCalender1.Height + 52)
        btn確定.Location = New Point(Me.ClientSize.Width - 168, mclMCalender1.Bottom + 12)
        btn取消.Location = New Point(Me.ClientSize.Width - 84, mclMCalender1.Bottom + 12)
        Me.Controls.Add(btn確定)
        Me.Controls.Add(btn取消)
        Me.AcceptButton = btn確定
        Me.CancelButton = btn取消
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
    End Sub

    '選択日を表示させてから開く
    Private Sub mFrmMCalender_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Cleared on each load, so a True left by an earlier showing of the same instance is not
        ' read as a confirmation while the form is open.
        mblnOutFlag = False
        ' Collapses the selection to the single day in SelectionEnd, so a date set on the Friend
        ' calendar before the form opens stays the selected one.
        mclMCalender1.SelectionStart = mclMCalender1.SelectionEnd
    End Sub

    '日付をダブルクリック(Enter)で確定
    Private Sub mclMCalender1_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles mclMCalender1.DateSelected
        ' On a form shown with ShowDialog, setting DialogResult closes it, and FormClosed then
        ' records the date as confirmed.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub mFrmMCalender_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' Cancel, Esc and the close box leave DialogResult other than OK; the date below is stored
        ' even then, so callers must test mblnOutFlag first.
        mblnOutFlag = (Me.DialogResult = DialogResult.OK)
        mdtmOutDate = mclMCalender1.SelectionStart
    End Sub

End Class
