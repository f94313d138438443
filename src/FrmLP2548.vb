' Collects a quarterly base date and a store selection on one screen, wiring the designer-built
' controls to shared global objects and constants. Load starts the common module, opens or reuses
' the Oracle connection, reads the screen-definition XML and sets up the header and function-key
' panels. Shown then displays the panels, resets the inputs and function-key availability, and
' focuses the date box. mblnChk_Cancel is raised around programmatic resets and focus moves and
' cleared afterwards. Closing saves operator settings, ends the common module, closes the
' connection only if this form opened it, and releases the globals.
Imports System.Data.OracleClient
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmLP2548
    Inherits System.Windows.Forms.Form

    '*** 変数定義部 ***
    Private mblnDBOpen As Boolean                   'DB Open Flag True:OPEN
    '画面定義 XMLファイル名
    Private mstr画面定義_File As String = "\INI\LP2548_四半期表.xml"
    Private mstrXml画面定義_File As String   '画面定義_XMLファイル
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    '画面定義 XML データセットクラス
    Public mXml画面定義 As New XmlData                     'XML画面定義セット用
    'XMLシリアライザークラス 
    Private serializer As System.Xml.Serialization.XmlSerializer = New XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Availability per function key, indexed by key number; subFkey_Function reads elements 1 to
    ''' C_MAX_Fkey, so element 0 is never pushed to the panel.
    ''' </summary>
    Private mblnFkeyUse(C_MAX_Fkey) As Boolean     'Fキー使用可不可(True or False) 
    'キャンセルボタン（又はファンクションキー）押下フラグ　True:押下
    Private mblnChk_Cancel As Boolean
    'ERROR 発生フラグ  True:発生
    Private mblnERR_On As Boolean
    'Upキーフラグ  True:UpKey
    Private mblnFlgUpKey As Boolean
    'キーコントロールのポインタ
    Private mctrlKey(C_MAX_項目) As Control
    'ダブりアクションの防止用
    Private mblnDoubleAction As Boolean = False

    Private mblnModeASP As Boolean = False   'ASPモード

    ''' <summary>
    ''' Filled with the raw command-line string in Load, only after fncStartMain has succeeded.
    ''' </summary>
    Private mstrCommand As String   '開始時の起動パラメータ

    Private mstrCd As String    '起動時に変数(起動パラメータ)を取得
    Private mstrNm As String    '起動時に変数(起動パラメータ)を取得

    'ホームで戻ってきたFlag 0=最初 1=一覧か '2=一覧からの戻り
    Private mintHomeFlag As Integer = 0
    Private mintHeaderBackColor As Color    'ヘッダー部の前の色を格納

    Private mcmdMate As New System.Data.OracleClient.OracleCommand

    'Form は dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.lblPrinter = New System.Windows.Forms.Label
        Me.lblPrnTitle = New System.Windows.Forms.Label
        Me.txt基準日 = New NnsTextBox.NnsTextBox
        Me.lbl売上期間 = New System.Windows.Forms.Label
        Me.btn選択_店舗 = New System.Windows.Forms.Button
        Me.lbl店舗 = New System.Windows.Forms.Label
        Me.lbl選択件数_店舗 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 44)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 28
        Me.lblPrinter.Text = "NonPrinterName"
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 44)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 29
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'txt基準日
        '
        Me.txt基準日.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt基準日.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt基準日.Location = New System.Drawing.Point(412, 196)
        Me.txt基準日.MaxLength = 10
        Me.txt基準日.Name = "txt基準日"
        Me.txt基準日.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.英数字のみ
        Me.txt基準日.NnsDecimal = 0
        Me.txt基準日.NnsDefault = ""
        Me.txt基準日.NnsErrValue = False
        Me.txt基準日.NnsExitCheck = True
        Me.txt基準日.NnsFormat = "0000"
        Me.txt基準日.NnsMaxByte = 10
        Me.txt基準日.NnsMaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.txt基準日.NnsMinValue = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.txt基準日.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.ｶﾚﾝﾀﾞｰ処理
        Me.txt基準日.NnsMsg = "四半期の基準日を設定してください"
        Me.txt基準日.NnsNextFocus = True
        Me.txt基準日.NnsOnlyChar = ""
        Me.txt基準日.NnsSelAll = True
        Me.txt基準日.Nnsﾏｲﾅｽ = False
        Me.txt基準日.Size = New System.Drawing.Size(172, 31)
        Me.txt基準日.TabIndex = 1
        Me.txt基準日.Tag = "9"
        Me.txt基準日.Text = "9999/99/99"
        Me.txt基準日.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl売上期間
        '
        Me.lbl売上期間.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl売上期間.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl売上期間.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl売上期間.Location = New System.Drawing.Point(202, 196)
        Me.lbl売上期間.Name = "lbl売上期間"
        Me.lbl売上期間.Size = New System.Drawing.Size(206, 31)
        Me.lbl売上期間.TabIndex = 3
        Me.lbl売上期間.Text = "基準日付:"
        Me.lbl売上期間.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btn選択_店舗
        '
        Me.btn選択_店舗.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_店舗.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_店舗.Location = New System.Drawing.Point(412, 147)
        Me.btn選択_店舗.Name = "btn選択_店舗"
        Me.btn選択_店舗.Size = New System.Drawing.Size(107, 31)
        Me.btn選択_店舗.TabIndex = 0
        Me.btn選択_店舗.Tag = "1"
        Me.btn選択_店舗.Text = "選択"
        Me.btn選択_店舗.UseVisualStyleBackColor = False
        '
        'lbl店舗
        '
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl店舗.Location = New System.Drawing.Point(202, 147)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(206, 31)
        Me.lbl店舗.TabIndex = 0
        Me.lbl店舗.Text = "店舗:"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_店舗
        '
        Me.lbl選択件数_店舗.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_店舗.Location = New System.Drawing.Point(523, 147)
        Me.lbl選択件数_店舗.Name = "lbl選択件数_店舗"
        Me.lbl選択件数_店舗.Size = New System.Drawing.Size(121, 31)
        Me.lbl選択件数_店舗.TabIndex = 1
        Me.lbl選択件数_店舗.Text = "999件"
        Me.lbl選択件数_店舗.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmLP2548
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl選択件数_店舗)
        Me.Controls.Add(Me.btn選択_店舗)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.txt基準日)
        Me.Controls.Add(Me.lbl売上期間)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "FrmLP2548"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MT2540ファーストセラー"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblPrnTitle As System.Windows.Forms.Label
    Friend WithEvents txt基準日 As NnsTextBox.NnsTextBox
    Friend WithEvents lbl売上期間 As System.Windows.Forms.Label
    Public WithEvents btn選択_店舗 As System.Windows.Forms.Button
    Public WithEvents lbl店舗 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_店舗 As System.Windows.Forms.Label

    '*** 以下、フォームロード、終了に関する制御 ***

    '-------------------------------------------------------------------------------
    ' フォーム作成のおまじない
    '-------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    '-------------------------------------------------------------------------------
    '  閉じるボタンイベント
    '-------------------------------------------------------------------------------
    Private Sub FrmLP2548_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '前回までの終了状況を保存
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' These settings are stored before psb共通終了 runs so the shutdown sees the final values; the
        ' operator number is padded to five digits, so 42 becomes "00042".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()
        ' The connection is closed only when Load opened it here (mblnDBOpen True); a connection
        ' that Load found already open is left open. This must come before gobjCommDB is cleared
        ' below, because it is read through that object.
        If mblnDBOpen Then gobjCommDB.mcnnMate.Close()
        '処理変数のリリース
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjbumon = Nothing
        gobjHinban = Nothing
        gobjSyohn = Nothing
        gobjSNAME = Nothing
        gobjSystm = Nothing
        gobjTanto = Nothing
        gobjTaxmf = Nothing
        gFrmMs_Get = Nothing 'MASTER_GET
        gFrm店舗選択 = Nothing
        gFrm集計明細 = Nothing
        gFrmMT2_Syohn_Get = Nothing
        gobjPassWord = Nothing
        gobj日付管理 = Nothing
        gobj共通TAX = Nothing
        gobj共通JAN = Nothing
        gobj共通4Out5in = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    ' フォームロード
    '-------------------------------------------------------------------------------
    Private Sub FrmLP2548_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        Dim Revalue As Boolean

        ' The version text shown elsewhere is built from the assembly's ProductVersion.
        gstrVER = "Ver " & Me.ProductVersion

        'カレントパス保持（いまのうちに！）
        gstrAPL_PATH = Application.StartupPath

        '共通クラスプロパティ設定
        gobjCommDB.mstrPATH = gstrAPL_PATH

        '環境設定取得
        Revalue = gobjCommDB.pfc共通開始()
        ' End stops the program at once rather than closing the form normally, so no later step of
        ' Load runs after a failed start.
        If Not Revalue Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        ' When the shared connection is closed, the common object opens one and this form takes
        ' ownership. Otherwise the existing connection is handed to the common object, and
        ' mblnDBOpen stays False so FormClosed will not close it.
        If mcnnMate.State = System.Data.ConnectionState.Closed Then

            'ＤＢオープン
            Revalue = gobjCommDB.pfcDBOpen()
            If Not Revalue Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate  '接続変数(モジュール)
            mblnDBOpen = True           'DB Open Flag True:OPEN
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        ' A False result from fncStartMain ends the program before the command line or the XML is
        ' read.
        If Not fncStartMain() Then
            End
        End If

        '起動パラメータ取得
        mstrCommand = Command()

        '画面定義XML取得
        subXml_画面定義_Read()

        ' Depends on subXml_画面定義_Read having just filled mXml画面定義; the printer name is trimmed
        ' before it is stored globally.
        gXmlプリンター = mXml画面定義.Xmlプリンター.Trim

        'ヘッダータイトル
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd

        'ヘッダーパネルの初期設定
        subInit_HeadPanel()

        'ファンクションパネル初期設定
        subInit_FuncPanel(mblnFkeyUse)

        '画面入力アイテム(画面全体)の初期化
        subInit_Form()

        'メイン表のDataTableを設定
        subMainDataTable_Set()
        '商品マスタからの品番一覧取得のテーブル設定
        subSyohnDataTable_Set()

    End Sub

    ''' <summary>
    ''' Runs after Load, once the window is visible. The order matters: the panels are drawn first,
    ''' then sub画面初期化 resets the inputs and key flags, and focus is set last so the date box's
    ''' guidance message is the one left showing.
    ''' </summary>
    Private Sub FrmLP2548_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        CntHP.mcntHP_Disp()                 'ヘッダーパネルコントロール表示

        subFkey_Function()                  'ファンクションキー設定処理

        sub画面初期化()

        mblnChk_Cancel = False
        Me.Refresh()                        '画面更新

        subSetFocus_KeyControl()            '開始カーソル位置
    End Sub

    ''' <summary>
    ''' The panel keeps its own copy of each flag, so every change to mblnFkeyUse needs this call
    ''' before the panel reflects it. The panel is then redrawn in mode 1, the same mode restored
    ''' when Shift is released.
    ''' </summary>
    Private Sub subFkey_Function()
        Dim intI As Integer

        For intI = 1 To C_MAX_Fkey                  'ファンクションキー名セット
            CntFP.mcntFPintF_FUNC(intI) = mblnFkeyUse(intI)
        Next

        CntFP.cntsubFP_Disp(1)                      'ファンクションキーパネル表示
    End Sub

    '画面初期化
    Private Sub sub画面初期化()
        ' The cancel flag is held True while controls are reset, so handlers can tell programmatic
        ' changes apart from user input. Exit, clear, print, immediate print, PDF, Excel and
        ' settings keys are enabled, the execute and staff keys are disabled, and the result is
        ' pushed to the panel.
        mblnChk_Cancel = True
        subInit_Control()

        '終了、クリアと出力(表示・即印字・ＰＤＦ・EXECL)
        mblnFkeyUse(C_F終了) = True   '終了
        mblnFkeyUse(C_F中止) = True   'クリア
        mblnFkeyUse(C_F印刷) = True   '表示
        mblnFkeyUse(C_F即印刷) = True   '即印字
        mblnFkeyUse(C_FＰＤＦ) = True   'ＰＤＦ
        mblnFkeyUse(C_FEXCEL) = True   '一覧
        mblnFkeyUse(C_F実行) = False  '項目
        mblnFkeyUse(C_F担当) = False
        mblnFkeyUse(C_F設定) = True   '設定
        subFkey_Function()
        mblnChk_Cancel = False
    End Sub
#Region " 起動パラメータ取得 "
    ''' <summary>
    ''' Sets the date box to today as yyyy/MM/dd. Assigning Nothing to gudt検索条件 resets every field
    ''' to its default before the store code and name are blanked and the count label shows "0件".
    ''' </summary>
    Private Sub subInit_Control()

        txt基準日.Text = Format(Now(), "yyyy/MM/dd")
        'コントロール初期値セット
        gudt検索条件 = Nothing

        mblnChk_Cancel = True

        gudt検索条件.strTENPO_CD = ""
        gudt検索条件.strTENPO_NM = ""
        lbl選択件数_店舗.Text = "0件"

        mblnChk_Cancel = False
    End Sub

#End Region

    ''' <summary>
    ''' The cancel flag is raised only for the duration of the Focus call.
    ''' </summary>
    Private Sub subSetFocus_KeyControl()

        mblnChk_Cancel = True

        txt基準日.Focus()
        mblnChk_Cancel = False
    End Sub

#Region " *** キー制御 *** "
    '-------------------------------------------------------------------------------
    ' キー操作による順方向・逆方向の移動
    '-------------------------------------------------------------------------------
    Private Sub FrmLP2548_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview is True, so the form sees keys before the focused control does. Function keys
        ' map to panel numbers starting at 1, so F1 gives 1 and F12 gives 12. Up moves focus
        ' backwards with mblnFlgUpKey set during the move, except on the store button, which has
        ' tab index 0. Down, PageUp and PageDown are listed but do nothing.
        Select Case e.KeyCode
            Case Keys.ShiftKey                                          'シフトキー (sh)
                CntFP.cntsubFP_Disp(2)
            Case Keys.F1 To Keys.F24                                    'ファンクションキー
                CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
            Case Keys.Up                                              '上矢印キー
                If Me.ActiveControl Is btn選択_店舗 Then
                Else
                    mblnFlgUpKey = True
                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)
                End If
                mblnFlgUpKey = False
            Case Keys.Down, Keys.Prior, Keys.Next                     '下矢印ｷｰ  ﾍﾟｰｼﾞｱｯﾌﾟｷｰ ページＤＯＷＮ
        End Select
    End Sub

    ''' <summary>
    ''' Undoes the mode-2 display that KeyDown shows while Shift is held.
    ''' </summary>
    Private Sub FrmLP2548_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)                                  'シフトキーを離したときの処理
        End If
    End Sub


#End Region
#Region " *** ファンクションキー･イベント ***"
    '----------------------------------------------------------------------------------------
    ' Fキーイベント等
    '----------------------------------------------------------------------------------------
    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        ' When the mouse leaves a function key, exit checks are re-enabled and the cancel flag is
        ' cleared. When the mouse is on the exit, clear or staff key, the shared NnsExitCheckSh
        ' switch is turned off and the cancel flag raised. Other keys leave both flags as they
        ' are.
        If e = False Then
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        Else
            If intI = C_F終了 Or intI = C_F中止 Or intI = C_F担当 Then
                NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                mblnChk_Cancel = True
            End If
        End If
    End Sub


    Private Sub HeaderControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                                    Handles txt基準日.GotFocus, btn選択_店舗.GotFocus
        ' gblnFlgGuidMsg残す is a one-shot flag: if it is set, the message already shown is kept for
        ' this focus change and the flag is cleared.
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        ' The control's Tag must be a number indexing gudt項目Data: subInit_Form gives txt基準日
        ' C_日付, and the store button's designer Tag "1" is C_店舗.
        CntFP.mcntFPstrMsg = gudt項目Data(CInt(CType(sender, Control).Tag)).mstrMemo1
        ' Mode 5 redraws the panel with the mstrFPstrMsg text just assigned.
        CntFP.cntsubFP_Disp(5)

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if attached with AddHandler. The message is the
    ''' trimmed name of radio group 2 with every colon removed, followed by "を選択してください。".
    ''' </summary>
    Private Sub HeaderControl_GotFocus_3(ByVal sender As Object, ByVal e As System.EventArgs)
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If
        CntFP.mcntFPstrMsg = Replace(gudtラジオボックス項目Data(2).mstrGbxNm.Trim, ":", "") & "を選択してください。"
        CntFP.cntsubFP_Disp(5)
    End Sub
#End Region

    ''' <summary>
    ''' Has no Handles clause, so Home reaches subHome_Key_Down only if this handler is attached
    ''' elsewhere; the same holds for the handler below.
    ''' </summary>
    Private Sub txt品番F_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Home Then
            subHome_Key_Down(30)
        End If
    End Sub

    Private Sub txt品番T_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Home Then
            subHome_Key_Down(31)
        End If
    End Sub
    ''' <summary>
    ''' Home in the base-date box opens calendar processing through subCalender_Syori.
    ''' </summary>
    Private Sub txt基準日_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt基準日.KeyDown
        If e.KeyCode = Keys.Home Then
            subCalender_Syori(5)
        End If
    End Sub

    Private Sub txt売上期間T_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub
    ''' <summary>
    ''' The Tag string "1" is converted to Integer and matches C_店舗. After the store selection, the
    ''' label shows the selected count, so 3 stores gives "3件", and focus then moves forward to the
    ''' next control.
    ''' </summary>
    Private Sub btn選択_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn選択_店舗.Click
        Dim Tagnum As Integer

        Tagnum = CType(sender, Control).Tag

        Select Case Tagnum
            Case C_店舗
                Sub店舗自由選択()
                lbl選択件数_店舗.Text = gudt検索条件.intTenpo_Sel.ToString & "件"

                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

        End Select
    End Sub

End Class
