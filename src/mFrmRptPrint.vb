''' <summary>
''' 帳票出力画面: gdtbMain から RptLP2548_Out を作成し、gintPrintType により
''' 1:プレビュー 2:即印字 3:PDF作成 を行う。進捗は gcntFP に表示する。
''' </summary>
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    Private mViewer As New DataDynamics.ActiveReports.Viewer With {.Dock = DockStyle.Fill}

    Public Sub New()
        Me.Text = "印刷プレビュー"
        Me.ClientSize = New Size(1012, 713)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.KeyPreview = True
        Me.Controls.Add(mViewer)
    End Sub

    ''' <summary>
    ''' Work is done in Shown, after the window appears; Refresh paints the panel before Run, which
    ''' holds the UI thread until the report is built.
    ''' </summary>
    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim rpt As New RptLP2548_Out

        'ファンクションパネル(進捗表示)
        gcntFP.Dock = DockStyle.Bottom
        gcntFP.Height = 100
        ' gcntFP is one shared control: Add moves it here from any earlier parent, and FormClosed
        ' removes it so it is not disposed with this form.
        Me.Controls.Add(gcntFP)
        gcntFP.mcntFP_Init()
        gcntFP.mcntFPintF_FUNC(1) = True
        gcntFP.mcntFPstrL_NAME(1) = "F1"
        gcntFP.mcntFPstrB_NAME(1) = "終了"
        gcntFP.mcntFPcolBColor(1) = Color.LightCoral
        gcntFP.cntsubFP_Disp(1)
        Me.Refresh()

        '帳票作成
        rpt.Run()

        ' Cases 2 and 3 close the form as soon as output is done; any other value leaves an empty
        ' viewer open.
        Select Case gintPrintType
            Case 1  'プレビュー
                mViewer.Document = rpt.Document
            Case 2  '即印字
                rpt.Document.Print(gXmlプリンター)
                Me.Close()
            Case 3  'PDF作成
                Dim pdf As New DataDynamics.ActiveReports.Export.Pdf.PdfExport
                pdf.Export(rpt.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
        End Select
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview, set in the constructor, lets F1 reach the form even while the viewer has
        ' focus.
        If e.KeyCode = Keys.F1 Then gcntFP.cntFkey_Down_Chk(1)
    End Sub

    Private Sub gcntFP_cntFkey_Down(ByVal e As Integer)
        If e = 1 Then Me.Close()
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Added here and removed in FormClosed because the panel outlives this form; a leftover
        ' handler would keep reacting to its F1 after this form closes.
        AddHandler gcntFP.cntFkey_Down, AddressOf gcntFP_cntFkey_Down
    End Sub

    Private Sub mFrmRptPrint_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler gcntFP.cntFkey_Down, AddressOf gcntFP_cntFkey_Down
        Me.Controls.Remove(gcntFP)
    End Sub

End Class
