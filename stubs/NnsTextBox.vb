' Stand-in for the suite's input control NnsTextBox: a TextBox with the Nns* settings the form
' designer sets, select-all on entry, Enter to move on, and a calendar mode for dates.
Imports System.ComponentModel
Imports System.Globalization

Namespace NnsTextBox

    Public Class NnsTextBox
        Inherits TextBox

        Public Enum CHAR_MODE
            全て
            英数字のみ
            数字のみ
        End Enum

        Public Enum USE_MODE
            通常処理
            数値処理
            ｶﾚﾝﾀﾞｰ処理
        End Enum

        ''' <summary>While False, no box checks its value on leaving (a key such as 終了 is being pressed).</summary>
        Public Shared NnsExitCheckSh As Boolean = True

        Public Property NnsCharMode As CHAR_MODE
        Public Property NnsDecimal As Integer
        Public Property NnsDefault As String = ""
        Public Property NnsErrValue As Boolean
        Public Property NnsExitCheck As Boolean
        Public Property NnsFormat As String = ""
        Public Property NnsMaxByte As Integer
        Public Property NnsMaxValue As Decimal
        Public Property NnsMinValue As Decimal
        Public Property NnsMode As USE_MODE
        Public Property NnsMsg As String = ""
        Public Property NnsNextFocus As Boolean
        Public Property NnsOnlyChar As String = ""
        Public Property NnsSelAll As Boolean
        Public Property Nnsﾏｲﾅｽ As Boolean

        Private ReadOnly mTip As New ToolTip

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            If NnsSelAll Then SelectAll()
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter AndAlso NnsNextFocus Then
                e.SuppressKeyPress = True
                FindForm()?.SelectNextControl(Me, True, True, True, True)
            End If
        End Sub

        ''' <summary>In calendar mode a date typed as yyyymmdd or yyyy/mm/dd leaves as yyyy/MM/dd; any
        ''' other text keeps the focus here and shows NnsMsg.</summary>
        Protected Overrides Sub OnValidating(e As CancelEventArgs)
            MyBase.OnValidating(e)
            If NnsMode <> USE_MODE.ｶﾚﾝﾀﾞｰ処理 OrElse Not NnsExitCheck OrElse Not NnsExitCheckSh Then Exit Sub
            Dim value As Date
            If Date.TryParseExact(Text.Trim, {"yyyyMMdd", "yyyy/M/d"}, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then
                Text = value.ToString("yyyy/MM/dd", CultureInfo.InvariantCulture)
                mTip.Hide(Me)
            Else
                e.Cancel = True
                mTip.Show(NnsMsg, Me, 0, Height, 3000)
            End If
        End Sub

    End Class

End Namespace
