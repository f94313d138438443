''' <summary>Shift+F5: the settings screen behind the super password.</summary>
Public Class SettingsTests

    ''' <summary>
    ''' The reply is queued before the key that opens the password dialog: it puts the password in
    ''' the dialog's first TextBox and clicks OK.
    ''' </summary>
    Private Shared Sub Type(password As String)
        Answer(Of cls共通.mFrmPassWord)(Sub(dialog)
                                         Find(Of TextBox)(dialog).Text = password
                                         Find(Of Button)(dialog, "OK").PerformClick()
                                     End Sub)
    End Sub

    Private Shared Sub ShiftF5(form As FrmLP2548)
        ' Shift goes down, then F5 goes down while Shift is held, then Shift is released; only the
        ' key-down of F5 is sent.
        KeyDown(form, Keys.ShiftKey)
        KeyDown(form, Keys.F5)
        KeyUp(form, Keys.ShiftKey)
    End Sub

    <Fact>
    Public Sub ShiftF5_WrongPasswordClosesTheSettingsScreen()
        Dim message As String = Nothing
        OnUi(Sub()
                 Prepare()
                 WithMain(Sub(form)
                              ' The queue is answered strictly in order, because the timer only
                              ' checks the head: the password dialog is answered first, then the
                              ' message box that follows it.
                              Type("1111")
                              AnswerMessage(Sub(text) message = text)
                              ShiftF5(form)
                              Assert.False(Application.OpenForms.OfType(Of FrmLP2548_設定).Any())
                          End Sub)
             End Sub)
        Assert.Equal("パスワードが違います。処理を終了します。", message)
    End Sub

    <Fact>
    Public Sub ShiftF5_RightPasswordLeavesItOpenUntilF1()
        Dim title As String = Nothing
        OnUi(Sub()
                 Prepare()
                 WithMain(Sub(form)
                              ' "2548" is the XmlSuperPassWord value that Prepare writes into the
                              ' settings file.
                              Type("2548")
                              Answer(Of FrmLP2548_設定)(Sub(settings)
                                                          ' The title is read while the settings window is
                                                          ' open, and F1 on that window lets ShiftF5 return.
                                                          title = settings.CntHP.mcntHP_NAME(0)
                                                          Press(settings, Keys.F1)
                                                      End Sub)
                              ShiftF5(form)
                              Assert.False(Application.OpenForms.OfType(Of FrmLP2548_設定).Any())
                          End Sub)
             End Sub)
        Assert.Equal("四半期表", title)
    End Sub

End Class
