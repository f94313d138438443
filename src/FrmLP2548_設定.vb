' Password-protected settings screen. On first display it sets up the header and the F1 End, F3
' Stop and F12 Run keys, records which keys are enabled and then asks for the password. A password
' that does not match gintIniSuperPassWord closes the form. F1 through F12 key presses reach the
' panel as numbers 1 through 12.
Option Explicit On
Option Strict On
Imports System.Data.OracleClient
Public Class FrmLP2548_設定

    ''' <summary>
    ''' Enabled state of each function key, copied from the panel after setup, with index 1 for F1.
    ''' </summary>
    Dim Fkey(C_MAX_Fkey) As Boolean

    Private Const F終了 As Integer = 1
    Private Const F中止 As Integer = 3
    Private Const F実行 As Integer = 12

    Private Sub FrmLP2548_設定_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intCNT As Integer

        ' ﾍｯﾀﾞｰ初期処理
        CntHP.mcntHP_Init()
        ' F_Key初期処理
        CntFP.mcntFP_Init()
        '''' タイトル
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        CntHP.mcntHP_Disp()
        '''' F_KeyにF_KeyName設定
        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = System.Drawing.Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = System.Drawing.Color.Black
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = System.Drawing.Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = System.Drawing.Color.Red

        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = System.Drawing.Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = System.Drawing.Color.DarkGreen

        ' 状態確保
        For intCNT = 1 To C_MAX_Fkey
            Fkey(intCNT) = CntFP.mcntFPintF_FUNC(intCNT)
        Next intCNT
        ' F_Key画面表示
        CntFP.cntsubFP_Disp(1)

        Call sub処理開始()

    End Sub

    'KeyPromaryプロパティで入力をフォームで受け取るように設定必要
    Private Sub FrmLP2548_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Maps the key to its F number, so Keys.F1 becomes 1 and Keys.F12 becomes 12.
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down

        Select Case e
            Case F終了
                Me.Close()
            Case F実行
            Case F中止

        End Select
    End Sub

    Private Sub sub処理開始()
        Dim strMsg As String

        gobjPassWord.ShowDialog()
        ' This check runs only after the header and function keys are drawn, so the form is
        ' visible behind the password prompt.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            strMsg = "パスワードが違います。処理を終了します。"
            MsgBox(strMsg)
            Me.Close()
        End If


    End Sub
End Class
