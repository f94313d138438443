' Stand-in for the suite's common library cls共通: accounting date ranges (mCls日付管理) and the
' password dialog (mFrmPassWord). mclsTAX, mClsＪＡＮ管理 and mcls4Out5in are only created by the
' program, which calls none of their members.
Namespace cls共通

    ''' <summary>Accounting months and fiscal quarters of a date. With closing day d, accounting
    ''' month M runs from day d+1 of M-1 to day d of M; 0 or 28 and over mean the month end.</summary>
    Public Class mCls日付管理
        Public mint週開始 As Integer
        ''' <summary>First month of the fiscal year; quarters begin there and 3, 6 and 9 months on.</summary>
        Public mint期首 As Integer
        Public mint締日 As Integer
        ''' <summary>Input dates, yyyymmdd.</summary>
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        ''' <summary>Fiscal year of the start date's accounting month.</summary>
        Public mintStart年度 As Integer
        ''' <summary>First day of the first accounting month of the start date's quarter.</summary>
        Public mintStart４半日付 As Integer
        ''' <summary>Accounting yyyymm of the start date.</summary>
        Public mintStart年月度 As Integer
        ''' <summary>First day of the start date's accounting month.</summary>
        Public mintStart月日付 As Integer
        ''' <summary>Last day of the end date's accounting month.</summary>
        Public mintEnd月日付 As Integer

        Public Function Fnc日付範囲取得() As Boolean
            Dim month = AccountMonth(mintStartDate)
            Dim sinceFiscalStart = ((month Mod 12) - (mint期首 - 1) + 12) Mod 12
            mintStart年度 = (month - sinceFiscalStart) \ 12
            mintStart４半日付 = FirstDay(month - sinceFiscalStart Mod 3)
            Return True
        End Function

        Public Function Fnc年月範囲取得() As Boolean
            Dim month = AccountMonth(mintStartDate)
            mintStart年月度 = (month \ 12) * 100 + month Mod 12 + 1
            mintStart月日付 = FirstDay(month)
            mintEnd月日付 = LastDay(AccountMonth(mintEndDate))
            Return True
        End Function

        Private ReadOnly Property ClosesAtMonthEnd As Boolean
            Get
                Return mint締日 <= 0 OrElse mint締日 >= 28
            End Get
        End Property

        ''' <summary>Accounting month of a yyyymmdd date, counted as year * 12 + month - 1.</summary>
        Private Function AccountMonth(ByVal intDate As Integer) As Integer
            Dim value As New Date(intDate \ 10000, (intDate \ 100) Mod 100, intDate Mod 100)
            Dim month = value.Year * 12 + value.Month - 1
            If Not ClosesAtMonthEnd AndAlso value.Day > mint締日 Then month += 1
            Return month
        End Function

        Private Function FirstDay(ByVal month As Integer) As Integer
            Dim first As New Date(month \ 12, month Mod 12 + 1, 1)
            If Not ClosesAtMonthEnd Then first = first.AddDays(mint締日).AddMonths(-1)
            Return ToInteger(first)
        End Function

        Private Function LastDay(ByVal month As Integer) As Integer
            Dim first As New Date(month \ 12, month Mod 12 + 1, 1)
            If ClosesAtMonthEnd Then Return ToInteger(first.AddMonths(1).AddDays(-1))
            Return ToInteger(first.AddDays(mint締日 - 1))
        End Function

        Private Shared Function ToInteger(ByVal value As Date) As Integer
            Return value.Year * 10000 + value.Month * 100 + value.Day
        End Function
    End Class

    ''' <summary>Asks for a numeric password; mintPassWord is -1 when none was given.</summary>
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer

        Private ReadOnly mtxtPassWord As New TextBox With {.PasswordChar = "*"c, .Location = New Point(12, 36), .Width = 200}

        Public Sub New()
            Text = "パスワード"
            ClientSize = New Size(224, 104)
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            Dim ok As New Button With {.Text = "OK", .Location = New Point(56, 68), .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "キャンセル", .Location = New Point(137, 68), .DialogResult = DialogResult.Cancel}
            Controls.Add(New Label With {.Text = "パスワードを入力してください。", .Location = New Point(12, 12), .AutoSize = True})
            Controls.AddRange({mtxtPassWord, ok, cancel})
            AcceptButton = ok
            CancelButton = cancel
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            mtxtPassWord.Text = ""
            mtxtPassWord.Focus()
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            MyBase.OnFormClosed(e)
            If DialogResult <> DialogResult.OK OrElse Not Integer.TryParse(mtxtPassWord.Text, mintPassWord) Then mintPassWord = -1
        End Sub
    End Class

    Public Class mclsTAX
    End Class

    Public Class mClsＪＡＮ管理
    End Class

    Public Class mcls4Out5in
    End Class

End Namespace
