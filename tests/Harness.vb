Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Text
Imports System.Threading
Imports Npgsql

''' <summary>
''' Runs each test body on one UI thread, holds the throwaway test database (LP2548_TEST_DB), writes
''' the common settings beside the program, opens the main window and answers the dialogs it opens.
''' </summary>
Friend Module Harness

    Private ReadOnly mWork As New BlockingCollection(Of Action)
    Private ReadOnly mUiThread As Thread = StartUiThread()
    Private ReadOnly mAnswers As New Queue(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private mTimer As Windows.Forms.Timer

    Public ReadOnly ConnectionString As String = Environment.GetEnvironmentVariable("LP2548_TEST_DB")

    Private Function StartUiThread() As Thread
        Dim thread As New Thread(Sub()
                                     For Each work In mWork.GetConsumingEnumerable()
                                         work()
                                     Next
                                 End Sub) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        Return thread
    End Function

    ''' <summary>Runs body on the UI thread with an empty answer queue and rethrows its failure.</summary>
    Public Sub OnUi(body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim
            mWork.Add(Sub()
                          Try
                              mAnswers.Clear()
                              body()
                          Catch ex As Exception
                              failure = ExceptionDispatchInfo.Capture(ex)
                          Finally
                              done.Set()
                          End Try
                      End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(3)) Then Throw New TimeoutException("the UI thread did not finish")
        End Using
        failure?.Throw()
    End Sub

    ''' <summary>Runs SQL (@p0, @p1, ...) on the test database.</summary>
    Public Sub Sql(text As String, ParamArray values() As Object)
        Using connection As New NpgsqlConnection(ConnectionString)
            connection.Open()
            Using command As New NpgsqlCommand(text, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, values(i))
                Next
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(Application.StartupPath, "INI", "共通初期設定.xml")
        End Get
    End Property

    ''' <summary>Empties the master and fact tables and writes the common settings for the test database.</summary>
    Public Sub Prepare(Optional company As String = "1", Optional staff As String = "00001", Optional more As String = "")
        Sql("DELETE FROM TENPO; DELETE FROM TANTO; DELETE FROM HINBAN; DELETE FROM SNAME; DELETE FROM SYUKEI")
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        File.WriteAllText(SettingsFile, "<?xml version=""1.0"" encoding=""shift_jis""?><共通初期設定>" &
                          "<Xml会社>" & company & "</Xml会社><Xml担当者>" & staff & "</Xml担当者>" &
                          "<Xmlオラクル>" & ConnectionString & "</Xmlオラクル><XmlSuperPassWord>2548</XmlSuperPassWord>" &
                          more & "</共通初期設定>", Encoding.GetEncoding("Shift_JIS"))
    End Sub

    ''' <summary>The program's shared objects as a fresh start has them (closing the window drops them).</summary>
    Public Sub ResetGlobals()
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsTENPO.mclsTENPO
        gobjbumon = New clsBUMON.mclsBUMON
        gobjHinban = New clsHINBAN.mclsHINBAN
        gobjSyohn = New clsSYOHN.mclsSYOHN
        gobjSNAME = New clsSNAME.mclsSNAME
        gobjSystm = New clsSYSTM.mclsSYSTM
        gobjTanto = New clsTANTO.mclsTANTO
        gobjTaxmf = New clsTAXMF.mclsTAXMF
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gFrm店舗選択 = New Frm店舗選択.mFrm店舗選択
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmMT2_Syohn_Get = New frmMT2_SYOHN_GET.mFrmMT2_SYOHN_GET
        gobjPassWord = New cls共通.mFrmPassWord
        gobj日付管理 = New cls共通.mCls日付管理
        gobj共通TAX = New cls共通.mclsTAX
        gobj共通JAN = New cls共通.mClsＪＡＮ管理
        gobj共通4Out5in = New cls共通.mcls4Out5in
        gdtbMain = New DataTable
        gdtbSyohn = New DataTable
        gudt検索条件 = Nothing
    End Sub

    ''' <summary>Starts the main window as the program does, runs body on it, then closes it.</summary>
    Public Sub WithMain(body As Action(Of FrmLP2548))
        ResetGlobals()
        Dim form As New FrmLP2548
        form.Show()
        Pump()
        Try
            body(form)
        Finally
            If Not form.IsDisposed Then form.Close()
        End Try
    End Sub

    Public Sub Pump()
        For i As Integer = 1 To 20
            Application.DoEvents()
        Next
    End Sub

    Public Sub KeyDown(target As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
    End Sub

    Public Sub KeyUp(target As Control, key As Keys)
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Presses and releases a key on the window, as the keyboard does with KeyPreview on.</summary>
    Public Sub Press(target As Control, key As Keys)
        KeyDown(target, key)
        KeyUp(target, key)
    End Sub

    ''' <summary>When the next window of type T opens, reply runs on it.</summary>
    Public Sub Answer(Of T As Form)(reply As Action(Of T))
        Enqueue(Function(f) TypeOf f Is T, Sub(f) reply(CType(f, T)))
    End Sub

    ''' <summary>When the next message box opens, its text goes to reply and it is closed.</summary>
    Public Sub AnswerMessage(reply As Action(Of String))
        Enqueue(Function(f) f.GetType().Name = "MessageBoxForm",
                Sub(f)
                    reply(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.Close()
                End Sub)
    End Sub

    ''' <summary>When the next save-file dialog opens, fileName is typed and saved (Nothing: cancelled).</summary>
    Public Sub AnswerSave(fileName As String)
        Enqueue(Function(f) f.GetType().Name = "DialogForm",
                Sub(f)
                    If fileName Is Nothing Then
                        Find(Of Button)(f, "Cancel").PerformClick()
                    Else
                        f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                        Find(Of Button)(f, "Save").PerformClick()
                    End If
                End Sub)
    End Sub

    Private Sub Enqueue(matches As Func(Of Form, Boolean), reply As Action(Of Form))
        mAnswers.Enqueue(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(matches, reply))
        If mTimer Is Nothing Then
            mTimer = New Windows.Forms.Timer With {.Interval = 100}
            AddHandler mTimer.Tick, AddressOf AnswerOpenWindow
        End If
        mTimer.Start()
    End Sub

    Private Sub AnswerOpenWindow(sender As Object, e As EventArgs)
        If mAnswers.Count = 0 Then
            mTimer.Stop()
            Exit Sub
        End If
        Dim answer = mAnswers.Peek()
        For Each form In Application.OpenForms.Cast(Of Form).Reverse().ToList()
            If form.Visible AndAlso answer.Key(form) Then
                mAnswers.Dequeue()
                answer.Value.Invoke(form)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>The first control of type T inside a window whose text is text (any text when Nothing).</summary>
    Public Function Find(Of T As Control)(parent As Control, Optional text As String = Nothing) As T
        For Each child As Control In parent.Controls
            If TypeOf child Is T AndAlso (text Is Nothing OrElse child.Text = text) Then Return CType(child, T)
            Dim inner = Find(Of T)(child, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

End Module

''' <summary>Calls a method of the program that its keys reach only through the database or a dialog.</summary>
Friend Module Reach
    Public Function CallPrivate(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, args)
    End Function
End Module
