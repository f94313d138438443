' Prints a four-column budget and sales table as an ActiveReports report in unbound mode, reading
' its rows from the shared table gdtbMain instead of a bound data source. DataInitialize sets the
' column headings and the per-run header fields, then the engine calls FetchData once per row;
' each call copies one row into the report fields, picks a group heading and decides which detail
' labels show. GrpH1_Format reads the heading FetchData chose to collapse or restore the group
' header. The constructor must load the layout before it saves the header height, and gdtbMain
' must be filled before the report is constructed.
Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Document 
Imports System.Data.OracleClient

''' <summary>
''' Event handlers share a row cursor into gdtbMain; nothing in this class resets that cursor, so
''' one instance walks the table once.
''' </summary>
Public Class RptLP2548_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Index of the next gdtbMain row FetchData will copy. It starts at 0, rises by one per fetched
    ''' row and is read only by the EOF test and the progress bar.
    ''' </summary>
    Dim mintI As Integer = 0
    ''' <summary>
    ''' The row count is taken once, when the instance is built, because field initializers run
    ''' inside the constructor. Rows added to gdtbMain after that are not printed, and an empty
    ''' table gives EOF on the first fetch, so no detail rows appear.
    ''' </summary>
    Dim mintDetailMax As Integer = gdtbMain.Rows.Count
    ''' <summary>
    ''' Holds the row most recently fetched; each FetchData call replaces it, and only FetchData
    ''' reads it.
    ''' </summary>
    Dim RowM As DataRow
    ''' <summary>The group header's height from the layout, given back after an empty heading.</summary>
    Dim msngGrpH1Height As Single
    ''' <summary>
    ''' Runs once before any data is fetched. Column headings are set first, then every field this
    ''' report uses is registered so FetchData can assign to it by name. The five header fields are
    ''' filled here, so every page shows the same program, sequence, title and print time, and the
    ''' progress bar's maximum is set to the row count.
    ''' </summary>
    Private Sub RptLP2548_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        'サブレポートタイトルセット
        Call SubTitle_Set()

        'データソースのフィールドリストを定義
        Me.Fields.Add("PGMID")      'プログラムＩＤ
        Me.Fields.Add("VER")        'ﾊﾞｰｼﾞｮﾝ
        Me.Fields.Add("SEQ")        '帳票SEQ
        Me.Fields.Add("DATE")       '印字時間
        Me.Fields.Add("TITLE")      'ＰＧタイトル
        Me.Fields.Add("HKEY")       'ヘッダーキー
        Me.Fields.Add("NAME")       'ヘッダー名称
        ' The column fields come in groups of seven that share a suffix, in the order 4, 1, 2, 3,
        ' the same order FetchData fills them and SubTitle_Set uses for the headings lblT04 and
        ' lblT01 to lblT03.
        Me.Fields.Add("YOSAN4")     '予算
        Me.Fields.Add("YOSANH4")    '予算構成比
        Me.Fields.Add("URKEI4")     '売上計
        Me.Fields.Add("URKEIH4")    '売上構成比
        Me.Fields.Add("URKEIHZ4")   '売上構成比（税込）
        Me.Fields.Add("URKEIZ4")    '売上粗利益　税込
        Me.Fields.Add("URKEIZ4H")   '売上粗利益　　税込
        Me.Fields.Add("YOSAN1")     '予算
        Me.Fields.Add("YOSANH1")    '予算構成比
        Me.Fields.Add("URKEI1")     '売上計
        Me.Fields.Add("URKEIH1")    '売上構成比
        Me.Fields.Add("URKEIHZ1")   '売上構成比（税込）
        Me.Fields.Add("URKEIZ1")    '売上粗利益　税込
        Me.Fields.Add("URKEIZ1H")   '売上粗利益　　税込
        Me.Fields.Add("YOSAN2")     '予算
        Me.Fields.Add("YOSANH2")    '予算構成比
        Me.Fields.Add("URKEI2")     '売上計
        Me.Fields.Add("URKEIH2")    '売上構成比
        Me.Fields.Add("URKEIHZ2")   '売上構成比（税込）
        Me.Fields.Add("URKEIZ2")    '売上粗利益　税込
        Me.Fields.Add("URKEIZ2H")   '売上粗利益　　税込
        Me.Fields.Add("YOSAN3")     '予算
        Me.Fields.Add("YOSANH3")    '予算構成比
        Me.Fields.Add("URKEI3")     '売上計
        Me.Fields.Add("URKEIH3")    '売上構成比
        Me.Fields.Add("URKEIHZ3")   '売上構成比（税込）
        Me.Fields.Add("URKEIZ3")    '売上粗利益　税込
        Me.Fields.Add("URKEIZ3H")   '売上粗利益　　税込

        Me.Fields.Item("PGMID").Value = gstrPGMID
        Me.Fields.Item("VER").Value = gstrVER
        ' The print sequence is formatted with at least one digit and no separators, so 42 prints
        ' as "42" and 0 as "0".
        Me.Fields.Item("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Now is read only here, so the printed time is the moment of data initialization, not of
        ' each page.
        Me.Fields.Item("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")
        Me.Fields.Item("TITLE").Value = gHeaderTitle

        'プログレスバー
        gcntFP.mcntFPintPbar(0) = mintDetailMax
    End Sub

    ''' <summary>
    ''' The engine calls this repeatedly until EOF is set True; each call that leaves EOF False
    ''' yields one detail record. State between calls lives in mintI, RowM and the visibility of the
    ''' detail labels, which this method resets for every row.
    ''' </summary>
    Private Sub RptLP2548_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData

        ' This is the same test as mintI >= row count. With 3 rows, the calls with mintI 0, 1 and
        ' 2 print a row and the fourth call ends the report.
        If Me.mintI > Me.mintDetailMax - 1 Then
            ' Setting EOF stops further calls; because mintI stays at the row count, any later
            ' fetch on this instance also ends at once.
            eArgs.EOF() = True
        Else
            '帳票ソースのフィールドが提供されます
            RowM = gdtbMain.Rows(mintI)
            Me.Fields.Item("HKEY").Value = Int(CInt(RowM.Item("LINE")) / 100)  'ヘッダーキー
            Dim MODI As Double
            MODI = Int(CInt(RowM.Item("LINE")) / 100)
            If MODI = 0 Then
                Me.lblHTitle.Text = ""
            ElseIf MODI = 1 Then
                Me.lblHTitle.Text = "＜ 在庫 下代 ＞"
            ElseIf MODI = 2 Then
                Me.lblHTitle.Text = "＜ 仕入 下代 ＞"
            End If
            Me.Fields.Item("NAME").Value = CStr(RowM.Item("NAME")) 'ヘッダー名称
            ' Every detail label is hidden first so that none stays visible from the previous row;
            ' the Select below then shows only the set for this LINE.
            lblYOSAN4.Visible = False
            lblYOSANH4.Visible = False
            lblURKEI4.Visible = False
            lblURKEIH4.Visible = False
            lblURKEIHZ4.Visible = False
            lblURKEIZ4.Visible = False
            lblURKEIZ4H.Visible = False
            lblYOSAN1.Visible = False
            lblYOSANH1.Visible = False
            lblURKEI1.Visible = False
            lblURKEIH1.Visible = False
            lblURKEIHZ1.Visible = False
            lblURKEIZ1.Visible = False
            lblURKEIZ1H.Visible = False
            lblYOSAN2.Visible = False
            lblYOSANH2.Visible = False
            lblURKEI2.Visible = False
            lblURKEIH2.Visible = False
            lblURKEIHZ2.Visible = False
            lblURKEIZ2.Visible = False
            lblURKEIZ2H.Visible = False
            lblYOSAN3.Visible = False
            lblYOSANH3.Visible = False
            lblURKEI3.Visible = False
            lblURKEIH3.Visible = False
            lblURKEIHZ3.Visible = False
            lblURKEIZ3.Visible = False
            lblURKEIZ3H.Visible = False
            Select Case CInt(RowM.Item("LINE"))
                Case 1
                    lblYOSAN4.Visible = True
                    lblYOSAN1.Visible = True
                    lblYOSAN2.Visible = True
                    lblYOSAN3.Visible = True
                    lblURKEI4.Visible = True
                    lblURKEI1.Visible = True
                    lblURKEI2.Visible = True
                    lblURKEI3.Visible = True
                    lblURKEIH4.Visible = True
                    lblURKEIH1.Visible = True
                    lblURKEIH2.Visible = True
                    lblURKEIH3.Visible = True
                    lblURKEIHZ4.Visible = True
                    lblURKEIHZ1.Visible = True
                    lblURKEIHZ2.Visible = True
                    lblURKEIHZ3.Visible = True
                    lblURKEIZ4.Visible = True
                    lblURKEIZ1.Visible = True
                    lblURKEIZ2.Visible = True
                    lblURKEIZ3.Visible = True
                Case 2
                    lblURKEI4.Visible = True
                    lblURKEI1.Visible = True
                    lblURKEI2.Visible = True
                    lblURKEI3.Visible = True
                    lblURKEIH4.Visible = True
                    lblURKEIH1.Visible = True
                    lblURKEIH2.Visible = True
                    lblURKEIH3.Visible = True
                    lblURKEIHZ4.Visible = True
                    lblURKEIHZ1.Visible = True
                    lblURKEIHZ2.Visible = True
                    lblURKEIHZ3.Visible = True
                    lblURKEIZ4.Visible = True
                    lblURKEIZ1.Visible = True
                    lblURKEIZ2.Visible = True
                    lblURKEIZ3.Visible = True
                ' These lines show only sales, taxed ratio and taxed profit: twelve labels, three
                ' in each of the four column groups.
                Case 8, 9, 11, 12, 70

                    lblURKEI4.Visible = True
                    lblURKEI1.Visible = True
                    lblURKEI2.Visible = True
                    lblURKEI3.Visible = True
                    lblURKEIHZ4.Visible = True
                    lblURKEIHZ1.Visible = True
                    lblURKEIHZ2.Visible = True
                    lblURKEIHZ3.Visible = True
                    lblURKEIZ4.Visible = True
                    lblURKEIZ1.Visible = True
                    lblURKEIZ2.Visible = True
                    lblURKEIZ3.Visible = True
            End Select
            ' Amounts go through CInt, so a fractional value is rounded to an integer with halves
            ' going to even (2.5 becomes 2) before "#,##0" adds group separators, as in 1234567
            ' printing as 1,234,567. A null cell or a value beyond the Int32 range throws here.
            Me.Fields.Item("YOSAN4").Value = Format(CInt(RowM.Item("YOSAN4")), "#,##0")  '予算
            Me.Fields.Item("URKEI4").Value = Format(CInt(RowM.Item("URKEI4")), "#,##0")  '売上額
            ' Ratios keep one decimal through CDec and "0.0": 12.34 prints as 12.3 and 0 as 0.0.
            Me.Fields.Item("URKEIH4").Value = Format(CDec(RowM.Item("URKEIH4")), "0.0")  '売上構成比 
            Me.Fields.Item("URKEIHZ4").Value = Format(CDec(RowM.Item("URKEIHZ4")), "0.0")  '売上構成比（税込）
            Me.Fields.Item("URKEIZ4").Value = Format(CInt(RowM.Item("URKEIZ4")), "#,##0") '売上粗利益　税込
            Me.Fields.Item("YOSAN1").Value = Format(CInt(RowM.Item("YOSAN1")), "#,##0")  '予算
            Me.Fields.Item("URKEI1").Value = Format(CInt(RowM.Item("URKEI1")), "#,##0")  '売上額
            Me.Fields.Item("URKEIH1").Value = Format(CDec(RowM.Item("URKEIH1")), "0.0")  '売上構成比 
            Me.Fields.Item("URKEIHZ1").Value = Format(CDec(RowM.Item("URKEIHZ1")), "0.0")  '売上構成比（税込）
            Me.Fields.Item("URKEIZ1").Value = Format(CInt(RowM.Item("URKEIZ1")), "#,##0") '売上粗利益　税込

            Me.Fields.Item("YOSAN2").Value = Format(CInt(RowM.Item("YOSAN2")), "#,##0")  '予算
            Me.Fields.Item("URKEI2").Value = Format(CInt(RowM.Item("URKEI2")), "#,##0")  '売上額
            Me.Fields.Item("URKEIH2").Value = Format(CDec(RowM.Item("URKEIH2")), "0.0")  '売上構成比 
            Me.Fields.Item("URKEIHZ2").Value = Format(CDec(RowM.Item("URKEIHZ2")), "0.0")  '売上構成比（税込）
            Me.Fields.Item("URKEIZ2").Value = Format(CInt(RowM.Item("URKEIZ2")), "#,##0") '売上粗利益　税込

            Me.Fields.Item("YOSAN3").Value = Format(CInt(RowM.Item("YOSAN3")), "#,##0")  '予算
            Me.Fields.Item("URKEI3").Value = Format(CInt(RowM.Item("URKEI3")), "#,##0")  '売上額
            Me.Fields.Item("URKEIH3").Value = Format(CDec(RowM.Item("URKEIH3")), "0.0")  '売上構成比 
            Me.Fields.Item("URKEIHZ3").Value = Format(CDec(RowM.Item("URKEIHZ3")), "0.0")  '売上構成比（税込）
            Me.Fields.Item("URKEIZ3").Value = Format(CInt(RowM.Item("URKEIZ3")), "#,##0") '売上粗利益　税込

            ' The cursor advances only after every field is set, so the progress bar counts
            ' finished rows; with 3 rows it reads 1, 2 and 3 against the maximum of 3 set in
            ' DataInitialize.
            Me.mintI = Me.mintI + 1
            'プログレスバー
            gcntFP.mcntFPintPbar(1) = Me.mintI
            gcntFP.cntsubFP_Disp(6)

            ' EOF False tells the engine that this call produced a record and that it should call
            ' again.
            eArgs.EOF() = False

        End If

    End Sub

    ''' <summary>
    ''' The Format event runs before the header band is laid out. Setting Height here therefore
    ''' removes the space of a header whose heading is empty, and gives it back for a heading.
    ''' </summary>
    Private Sub GrpH1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpH1.Format
        ' lblHTitle still holds the heading written by the latest FetchData call, so the header's
        ' height follows that row's hundreds value.
        If Me.lblHTitle.Text = "" Then
            GrpH1.Height = 0
        Else
            ' Restoring the saved height is needed because a header set to 0 for an earlier group
            ' would otherwise stay collapsed for every later group.
            GrpH1.Height = msngGrpH1Height
        End If

    End Sub

#Region " ActiveReports Designer 生成コード (RptLP2548Out)"

    ''' <summary>
    ''' The layout must be loaded before the group header's height is read, since GrpH1 is Nothing
    ''' until InitializeReport assigns it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeReport()
        ' Saved once here so that GrpH1_Format can restore the designed height after it has set
        ' the header to zero.
        msngGrpH1Height = GrpH1.Height
    End Sub

    ''' <summary>
    ''' These section and control references stay Nothing until InitializeReport fills them from the
    ''' loaded layout.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GrpH1 As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing
	Private txtHead As DataDynamics.ActiveReports.TextBox
	Private Label1 As DataDynamics.ActiveReports.Label
	Private Label3 As DataDynamics.ActiveReports.Label
	Private Label4 As DataDynamics.ActiveReports.Label
	Private txtPGMID As DataDynamics.ActiveReports.TextBox
	Private txtVer As DataDynamics.ActiveReports.TextBox
	Private txtSEQ As DataDynamics.ActiveReports.TextBox
	Private lblDATE As DataDynamics.ActiveReports.Label
	Private txtPage As DataDynamics.ActiveReports.TextBox
	Private Label6 As DataDynamics.ActiveReports.Label
	Private Line2 As DataDynamics.ActiveReports.Line
	Private Label5 As DataDynamics.ActiveReports.Label
	Private Label34 As DataDynamics.ActiveReports.Label
	Private Label35 As DataDynamics.ActiveReports.Label
	Private Label36 As DataDynamics.ActiveReports.Label
	Private Label37 As DataDynamics.ActiveReports.Label
	Private Label38 As DataDynamics.ActiveReports.Label
	Private Label39 As DataDynamics.ActiveReports.Label
	Private Label40 As DataDynamics.ActiveReports.Label
	Private Label41 As DataDynamics.ActiveReports.Label
	Private Label42 As DataDynamics.ActiveReports.Label
	Private Label43 As DataDynamics.ActiveReports.Label
	Private Label44 As DataDynamics.ActiveReports.Label
	Private Label45 As DataDynamics.ActiveReports.Label
	Private Label46 As DataDynamics.ActiveReports.Label
	Private Label47 As DataDynamics.ActiveReports.Label
	Private Label48 As DataDynamics.ActiveReports.Label
	Private Label49 As DataDynamics.ActiveReports.Label
	Private Label50 As DataDynamics.ActiveReports.Label
	Private Label51 As DataDynamics.ActiveReports.Label
	Private Label52 As DataDynamics.ActiveReports.Label
	Private Label53 As DataDynamics.ActiveReports.Label
	Private Label54 As DataDynamics.ActiveReports.Label
	Private Label55 As DataDynamics.ActiveReports.Label
	Private Label56 As DataDynamics.ActiveReports.Label
	Private Label57 As DataDynamics.ActiveReports.Label
	Private Label58 As DataDynamics.ActiveReports.Label
	Private Label59 As DataDynamics.ActiveReports.Label
	Private Label60 As DataDynamics.ActiveReports.Label
	Private lblT04 As DataDynamics.ActiveReports.Label
	Private lblT01 As DataDynamics.ActiveReports.Label
	Private lblT02 As DataDynamics.ActiveReports.Label
	Private lblT03 As DataDynamics.ActiveReports.Label
	Private Line As DataDynamics.ActiveReports.Line
	Private Line1 As DataDynamics.ActiveReports.Line
	Private Line3 As DataDynamics.ActiveReports.Line
	Private Line4 As DataDynamics.ActiveReports.Line
	Private Line5 As DataDynamics.ActiveReports.Line
	Private lblHTitle As DataDynamics.ActiveReports.Label
	Private Line12 As DataDynamics.ActiveReports.Line
	Private Label As DataDynamics.ActiveReports.Label
	Private lblYOSAN4 As DataDynamics.ActiveReports.Label
	Private lblYOSANH4 As DataDynamics.ActiveReports.Label
	Private lblURKEI4 As DataDynamics.ActiveReports.Label
	Private lblURKEIH4 As DataDynamics.ActiveReports.Label
	Private lblURKEIHZ4 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ4 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ4H As DataDynamics.ActiveReports.Label
	Private lblYOSAN1 As DataDynamics.ActiveReports.Label
	Private lblYOSANH1 As DataDynamics.ActiveReports.Label
	Private lblURKEI1 As DataDynamics.ActiveReports.Label
	Private lblURKEIH1 As DataDynamics.ActiveReports.Label
	Private lblURKEIHZ1 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ1 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ1H As DataDynamics.ActiveReports.Label
	Private lblYOSAN2 As DataDynamics.ActiveReports.Label
	Private lblYOSANH2 As DataDynamics.ActiveReports.Label
	Private lblURKEI2 As DataDynamics.ActiveReports.Label
	Private lblURKEIH2 As DataDynamics.ActiveReports.Label
	Private lblURKEIHZ2 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ2 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ2H As DataDynamics.ActiveReports.Label
	Private lblYOSAN3 As DataDynamics.ActiveReports.Label
	Private lblYOSANH3 As DataDynamics.ActiveReports.Label
	Private lblURKEI3 As DataDynamics.ActiveReports.Label
	Private lblURKEIH3 As DataDynamics.ActiveReports.Label
	Private lblURKEIHZ3 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ3 As DataDynamics.ActiveReports.Label
	Private lblURKEIZ3H As DataDynamics.ActiveReports.Label
	Private Line6 As DataDynamics.ActiveReports.Line
	Private Line7 As DataDynamics.ActiveReports.Line
	Private Line8 As DataDynamics.ActiveReports.Line
	Private Line9 As DataDynamics.ActiveReports.Line
	Private Line10 As DataDynamics.ActiveReports.Line
	Private Line11 As DataDynamics.ActiveReports.Line
	Private Line13 As DataDynamics.ActiveReports.Line
	''' <summary>
	''' Loads the layout from the resource LP2548.RptLP2548_Out.rpx in this assembly, then binds
	''' each field to a control by its position within its section. The indexes must match the
	''' control order in that layout; reordering controls there makes a cast fail or binds a field
	''' to a different control of the same type.
	''' </summary>
	Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType(), "LP2548.RptLP2548_Out.rpx")
		' Sections are looked up by name, so these names must match the section names in the
		' layout.
		Me.PageHeader = CType(Me.Sections("PageHeader"),DataDynamics.ActiveReports.PageHeader)
		Me.GrpH1 = CType(Me.Sections("GrpH1"),DataDynamics.ActiveReports.GroupHeader)
		Me.Detail = CType(Me.Sections("Detail"),DataDynamics.ActiveReports.Detail)
		Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"),DataDynamics.ActiveReports.GroupFooter)
		Me.PageFooter = CType(Me.Sections("PageFooter"),DataDynamics.ActiveReports.PageFooter)
		Me.txtHead = CType(Me.PageHeader.Controls(0),DataDynamics.ActiveReports.TextBox)
		Me.Label1 = CType(Me.PageHeader.Controls(1),DataDynamics.ActiveReports.Label)
		Me.Label3 = CType(Me.PageHeader.Controls(2),DataDynamics.ActiveReports.Label)
		Me.Label4 = CType(Me.PageHeader.Controls(3),DataDynamics.ActiveReports.Label)
		Me.txtPGMID = CType(Me.PageHeader.Controls(4),DataDynamics.ActiveReports.TextBox)
		Me.txtVer = CType(Me.PageHeader.Controls(5),DataDynamics.ActiveReports.TextBox)
		Me.txtSEQ = CType(Me.PageHeader.Controls(6),DataDynamics.ActiveReports.TextBox)
		Me.lblDATE = CType(Me.PageHeader.Controls(7),DataDynamics.ActiveReports.Label)
		Me.txtPage = CType(Me.PageHeader.Controls(8),DataDynamics.ActiveReports.TextBox)
		Me.Label6 = CType(Me.PageHeader.Controls(9),DataDynamics.ActiveReports.Label)
		Me.Line2 = CType(Me.PageHeader.Controls(10),DataDynamics.ActiveReports.Line)
		Me.Label5 = CType(Me.PageHeader.Controls(11),DataDynamics.ActiveReports.Label)
		Me.Label34 = CType(Me.PageHeader.Controls(12),DataDynamics.ActiveReports.Label)
		Me.Label35 = CType(Me.PageHeader.Controls(13),DataDynamics.ActiveReports.Label)
		Me.Label36 = CType(Me.PageHeader.Controls(14),DataDynamics.ActiveReports.Label)
		Me.Label37 = CType(Me.PageHeader.Controls(15),DataDynamics.ActiveReports.Label)
		Me.Label38 = CType(Me.PageHeader.Controls(16),DataDynamics.ActiveReports.Label)
		Me.Label39 = CType(Me.PageHeader.Controls(17),DataDynamics.ActiveReports.Label)
		Me.Label40 = CType(Me.PageHeader.Controls(18),DataDynamics.ActiveReports.Label)
		Me.Label41 = CType(Me.PageHeader.Controls(19),DataDynamics.ActiveReports.Label)
		Me.Label42 = CType(Me.PageHeader.Controls(20),DataDynamics.ActiveReports.Label)
		Me.Label43 = CType(Me.PageHeader.Controls(21),DataDynamics.ActiveReports.Label)
		Me.Label44 = CType(Me.PageHeader.Controls(22),DataDynamics.ActiveReports.Label)
		Me.Label45 = CType(Me.PageHeader.Controls(23),DataDynamics.ActiveReports.Label)
		Me.Label46 = CType(Me.PageHeader.Controls(24),DataDynamics.ActiveReports.Label)
		Me.Label47 = CType(Me.PageHeader.Controls(25),DataDynamics.ActiveReports.Label)
		Me.Label48 = CType(Me.PageHeader.Controls(26),DataDynamics.ActiveReports.Label)
		Me.Label49 = CType(Me.PageHeader.Controls(27),DataDynamics.ActiveReports.Label)
		Me.Label50 = CType(Me.PageHeader.Controls(28),DataDynamics.ActiveReports.Label)
		Me.Label51 = CType(Me.PageHeader.Controls(29),DataDynamics.ActiveReports.Label)
		Me.Label52 = CType(Me.PageHeader.Controls(30),DataDynamics.ActiveReports.Label)
		Me.Label53 = CType(Me.PageHeader.Controls(31),DataDynamics.ActiveReports.Label)
		Me.Label54 = CType(Me.PageHeader.Controls(32),DataDynamics.ActiveReports.Label)
		Me.Label55 = CType(Me.PageHeader.Controls(33),DataDynamics.ActiveReports.Label)
		Me.Label56 = CType(Me.PageHeader.Controls(34),DataDynamics.ActiveReports.Label)
		Me.Label57 = CType(Me.PageHeader.Controls(35),DataDynamics.ActiveReports.Label)
		Me.Label58 = CType(Me.PageHeader.Controls(36),DataDynamics.ActiveReports.Label)
		Me.Label59 = CType(Me.PageHeader.Controls(37),DataDynamics.ActiveReports.Label)
		Me.Label60 = CType(Me.PageHeader.Controls(38),DataDynamics.ActiveReports.Label)
		Me.lblT04 = CType(Me.PageHeader.Controls(39),DataDynamics.ActiveReports.Label)
		Me.lblT01 = CType(Me.PageHeader.Controls(40),DataDynamics.ActiveReports.Label)
		Me.lblT02 = CType(Me.PageHeader.Controls(41),DataDynamics.ActiveReports.Label)
		Me.lblT03 = CType(Me.PageHeader.Controls(42),DataDynamics.ActiveReports.Label)
		Me.Line = CType(Me.PageHeader.Controls(43),DataDynamics.ActiveReports.Line)
		Me.Line1 = CType(Me.PageHeader.Controls(44),DataDynamics.ActiveReports.Line)
		Me.Line3 = CType(Me.PageHeader.Controls(45),DataDynamics.ActiveReports.Line)
		Me.Line4 = CType(Me.PageHeader.Controls(46),DataDynamics.ActiveReports.Line)
		Me.Line5 = CType(Me.PageHeader.Controls(47),DataDynamics.ActiveReports.Line)
		' lblHTitle is the first control of the group header; FetchData writes its text and
		' GrpH1_Format reads it.
		Me.lblHTitle = CType(Me.GrpH1.Controls(0),DataDynamics.ActiveReports.Label)
		Me.Line12 = CType(Me.GrpH1.Controls(1),DataDynamics.ActiveReports.Line)
		Me.Label = CType(Me.Detail.Controls(0),DataDynamics.ActiveReports.Label)
		' Detail controls 1 to 28 are seven labels for each column group, in suffix order 4, 1, 2,
		' 3. FetchData toggles their visibility through these fields, so only the indexes here tie
		' that logic to the layout.
		Me.lblYOSAN4 = CType(Me.Detail.Controls(1),DataDynamics.ActiveReports.Label)
		Me.lblYOSANH4 = CType(Me.Detail.Controls(2),DataDynamics.ActiveReports.Label)
		Me.lblURKEI4 = CType(Me.Detail.Controls(3),DataDynamics.ActiveReports.Label)
		Me.lblURKEIH4 = CType(Me.Detail.Controls(4),DataDynamics.ActiveReports.Label)
		Me.lblURKEIHZ4 = CType(Me.Detail.Controls(5),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ4 = CType(Me.Detail.Controls(6),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ4H = CType(Me.Detail.Controls(7),DataDynamics.ActiveReports.Label)
		Me.lblYOSAN1 = CType(Me.Detail.Controls(8),DataDynamics.ActiveReports.Label)
		Me.lblYOSANH1 = CType(Me.Detail.Controls(9),DataDynamics.ActiveReports.Label)
		Me.lblURKEI1 = CType(Me.Detail.Controls(10),DataDynamics.ActiveReports.Label)
		Me.lblURKEIH1 = CType(Me.Detail.Controls(11),DataDynamics.ActiveReports.Label)
		Me.lblURKEIHZ1 = CType(Me.Detail.Controls(12),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ1 = CType(Me.Detail.Controls(13),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ1H = CType(Me.Detail.Controls(14),DataDynamics.ActiveReports.Label)
		Me.lblYOSAN2 = CType(Me.Detail.Controls(15),DataDynamics.ActiveReports.Label)
		Me.lblYOSANH2 = CType(Me.Detail.Controls(16),DataDynamics.ActiveReports.Label)
		Me.lblURKEI2 = CType(Me.Detail.Controls(17),DataDynamics.ActiveReports.Label)
		Me.lblURKEIH2 = CType(Me.Detail.Controls(18),DataDynamics.ActiveReports.Label)
		Me.lblURKEIHZ2 = CType(Me.Detail.Controls(19),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ2 = CType(Me.Detail.Controls(20),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ2H = CType(Me.Detail.Controls(21),DataDynamics.ActiveReports.Label)
		Me.lblYOSAN3 = CType(Me.Detail.Controls(22),DataDynamics.ActiveReports.Label)
		Me.lblYOSANH3 = CType(Me.Detail.Controls(23),DataDynamics.ActiveReports.Label)
		Me.lblURKEI3 = CType(Me.Detail.Controls(24),DataDynamics.ActiveReports.Label)
		Me.lblURKEIH3 = CType(Me.Detail.Controls(25),DataDynamics.ActiveReports.Label)
		Me.lblURKEIHZ3 = CType(Me.Detail.Controls(26),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ3 = CType(Me.Detail.Controls(27),DataDynamics.ActiveReports.Label)
		Me.lblURKEIZ3H = CType(Me.Detail.Controls(28),DataDynamics.ActiveReports.Label)
		Me.Line6 = CType(Me.Detail.Controls(29),DataDynamics.ActiveReports.Line)
		Me.Line7 = CType(Me.Detail.Controls(30),DataDynamics.ActiveReports.Line)
		Me.Line8 = CType(Me.Detail.Controls(31),DataDynamics.ActiveReports.Line)
		Me.Line9 = CType(Me.Detail.Controls(32),DataDynamics.ActiveReports.Line)
		Me.Line10 = CType(Me.Detail.Controls(33),DataDynamics.ActiveReports.Line)
		Me.Line11 = CType(Me.Detail.Controls(34),DataDynamics.ActiveReports.Line)
		Me.Line13 = CType(Me.GroupFooter1.Controls(0),DataDynamics.ActiveReports.Line)
	End Sub

#End Region
    ''' <summary>
    ''' Fills the four column headings before any data is read. lblT04 gets fixed text, and each
    ''' month heading comes from a yyyymm integer in gudt日付 formatted with "0000/00", so 202304
    ''' prints as "2023/04月".
    ''' </summary>
    Private Sub SubTitle_Set()

        Me.lblT04.Text = "四半期計"
        Me.lblT01.Text = Format(gudt日付.intYyyyMm1, "0000/00") & "月"
        Me.lblT02.Text = Format(gudt日付.intYyyyMm2, "0000/00") & "月"
        Me.lblT03.Text = Format(gudt日付.intYyyyMm3, "0000/00") & "月"

    End Sub
End Class
