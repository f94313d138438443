' Builds a cost-of-sales figure for each month of the quarter containing a base date, and for the
' same quarter one year earlier. It also prepares the labelled rows of the main table that shows
' these figures. sub日付範囲設定 fills gudt日付 with the fiscal years and the start and end dates of the
' three months; FncMain_作成 reads those years for its labels, so the dates must be set first. The
' fetch functions each configure the shared gFrm集計明細 dialog, run it modally and add its output
' table into gudt原価, indexed by year (0 current, 1 previous) and slot (0 opening, 1 to 3 month
' ends). Fnc売上原価 then turns those slots into opening stock plus purchases minus closing stock on
' row 11.
Option Strict Off
Option Explicit On

Imports cntFkeyPanel
Imports cntFkeyPanel86
Imports cntHaedPanel
Imports cntHaedPanel86

Partial Public Class FrmLP2548
	Inherits System.Windows.Forms.Form

#Region " メイン処理 "
	
	'-----------------------------------------------------
	'   機能 : 基準日から日付範囲を設定する。
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Sub sub日付範囲設定()
		
		' Each step loads a yyyymmdd integer into mintStartDate and mintEndDate of gobj日付管理, then
		' calls Fnc日付範囲取得 and Fnc年月範囲取得. The month, quarter and fiscal-year fields are read back
		' right after each pair of calls, before the next date replaces the inputs.
		Dim TDate As Integer
		Dim TDate2 As Date
		
		' Under Option Strict Off the slash-free text converts implicitly to an integer, so
		' "2024/04/15" becomes 20240415.
		TDate = Replace(txt基準日.Text, "/", "")
		TDate2 = txt基準日.Text
		
		With gobj日付管理
			
			' The week start, fiscal start and closing day are set before the first range call, so
			' every call below runs with these calendar settings.
			gobj日付管理.mint週開始 = gintIni週開始曜日
			gobj日付管理.mint期首 = gint期首
			gobj日付管理.mint締日 = gint締日
			
			.mintStartDate = TDate
			.mintEndDate = TDate
			
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			' The fiscal year of the base date becomes the current-year label, and the quarter
			' start date found by the same calls becomes the input date for the first month.
			gudt日付.intYear = .mintStart年度
			
			.mintStartDate = .mintStart４半日付
			.mintEndDate = .mintStart４半日付
			
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			' Month 1 of the quarter supplies its year-month and its start and end dates. These
			' later bound the first monthly stock-change fetch, and intDate1_S is also the
			' opening-stock day.
			gudt日付.intYyyyMm1 = .mintStart年月度
			gudt日付.intDate1_S = .mintStart月日付
			gudt日付.intDate1_E = .mintEnd月日付

			' The month start is formatted with "0000/00/00" so CDate can parse it, moved one
			' month ahead and turned back into yyyyMMdd. For example, 20240416 becomes
			' "2024/04/16", then 2024/05/16, then 20240516, which is then resolved to its own
			' month range.
			TDate2 = CDate(Format(.mintStart月日付, "0000/00/00")).AddMonths(1)
			TDate = Format(TDate2, "yyyyMMdd")
			
			.mintStartDate = TDate
			.mintEndDate = TDate
			
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			gudt日付.intYyyyMm2 = .mintStart年月度
			gudt日付.intDate2_S = .mintStart月日付
			gudt日付.intDate2_E = .mintEnd月日付

			' This step starts from TDate, the date derived for month 2, rather than from the
			' month-2 start read back. Adding one more month gives the input date for month 3.
			TDate2 = CDate(Format(TDate, "0000/00/00")).AddMonths(1)
			TDate = Format(TDate2, "yyyyMMdd")
			
			.mintStartDate = TDate
			.mintEndDate = TDate
			
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			gudt日付.intYyyyMm3 = .mintStart年月度
			gudt日付.intDate3_S = .mintStart月日付
			gudt日付.intDate3_E = .mintEnd月日付

			'基準日１年前
			TDate = Format(CDate(txt基準日.Text).AddYears(-1), "yyyyMMdd")
			.mintStartDate = TDate
			.mintEndDate = TDate
			
			.mintStartDate = TDate
			.mintEndDate = TDate
			
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			gudt日付.intYearZ = .mintStart年度
			
			' As for the current year, the quarter start date from the previous-year calls becomes
			' the input for that year's first month.
			.mintStartDate = .mintStart４半日付
			.mintEndDate = .mintStart４半日付

			'２・４・８・１１月
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			gudt日付.intDateZ1_S = .mintStart月日付
			gudt日付.intDateZ1_E = .mintEnd月日付
			
			'月初
			TDate2 = CDate(Format(.mintStart月日付, "0000/00/00")).AddMonths(1)
			TDate = Format(TDate2, "yyyyMMdd")
			
			.mintStartDate = TDate
			.mintEndDate = TDate
		
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			'３・５・９・１２月
			gudt日付.intDateZ2_S = .mintStart月日付
			gudt日付.intDateZ2_E = .mintEnd月日付

			' Month 3 of the previous year again steps from TDate rather than from the month-2
			' start read back.
			TDate2 = CDate(Format(TDate, "0000/00/00")).AddMonths(1)
			TDate = Format(TDate2, "yyyyMMdd")
			
			.mintStartDate = TDate
			.mintEndDate = TDate
		
			Call .Fnc日付範囲取得()
			Call .Fnc年月範囲取得()
			
			gudt日付.intDateZ3_S = .mintStart月日付
			gudt日付.intDateZ3_E = .mintEnd月日付
			
		End With
		
	End Sub
	
	'-----------------------------------------------------
	'   機能 : メインテーブルの行を作成する。
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Function FncMain_作成() As Boolean
		
		' Adds missing rows to gdtbMain in three key bands: 0 to 80 for the line items, and 101 to
		' 104 and 201 to 204 for the season rows. Rows.Find needs LINE to be the primary key of
		' gdtbMain. Rows already present are left untouched, so a repeat call adds no duplicates
		' and does not relabel existing rows. The result is always True.
		Dim blnRet As Boolean = True
		
		Dim intCol As Integer
		
		Dim aryKey(0) As Object
		Dim drwData As DataRow
		
		'ライン
		For intCol = 0 To 80
			' The key array holds a single value because the primary key has one column.
			aryKey(0) = intCol
			drwData = gdtbMain.Rows.Find(aryKey)
			If drwData Is Nothing Then
				drwData = gdtbMain.NewRow()
				'添字
				drwData("LINE") = intCol
				
				'名称
				Select Case intCol
					
					Case 1
						drwData("NAME") = "売上"
					Case 2
						drwData("NAME") = "社員販売売上"
					Case 3
						drwData("NAME") = "ネイル売上"
					Case 4
						drwData("NAME") = "フット売上"
					
					Case 6
						drwData("NAME") = "［純売上高]"
					Case 8
						drwData("NAME") = "客数"
					Case 9
						drwData("NAME") = "客単価"
					Case 11
						drwData("NAME") = "[売上原価]"
					Case 12
						drwData("NAME") = "[粗利額]"
					Case 14
						drwData("NAME") = "(デベ経費)"
					Case 15
						drwData("NAME") = "(人件費)"
					Case 16
						drwData("NAME") = "(自社経費)"
					Case 18
						drwData("NAME") = "[経費合計]"
					Case 20
						drwData("NAME") = "[営業利益]"
					Case 22
						drwData("NAME") = "(本社負担)"
					Case 24
						drwData("NAME") = "[最終利益]"
					Case 70
						drwData("NAME") = "(試用販売)"
					' Lines with no label here, such as 0, 5, 7 or 25 to 80 apart from 70, get an
					' empty name.
					Case Else
						drwData("NAME") = ""
				End Select
				
				gdtbMain.Rows.Add(drwData)
			End If
		Next
		
		'今年・前年度
		For intCol = 101 To 104
			aryKey(0) = intCol
			drwData = gdtbMain.Rows.Find(aryKey)
			If drwData Is Nothing Then
				drwData = gdtbMain.NewRow()
				
				'添字
				drwData("LINE") = intCol
				
				'名称
				Select Case intCol
					Case 101
						' The labels use the fiscal years set by sub日付範囲設定. A current fiscal year
						' of 2024 gives "2024SS" and "2024AW" for 101 and 102, and 103 and 104
						' take the previous year's value in the same way.
						drwData("NAME") = Format(gudt日付.intYear, "0000") & "SS"
					Case 102
						drwData("NAME") = Format(gudt日付.intYear, "0000") & "AW"
					Case 103
						drwData("NAME") = Format(gudt日付.intYearZ, "0000") & "SS"
					Case 104
						drwData("NAME") = Format(gudt日付.intYearZ, "0000") & "AW"
				End Select
				gdtbMain.Rows.Add(drwData)
			End If
		Next
		
		' The 201 to 204 band repeats the same four labels as 101 to 104 under separate keys.
		For intCol = 201 To 204
			aryKey(0) = intCol
			drwData = gdtbMain.Rows.Find(aryKey)
			If drwData Is Nothing Then
				drwData = gdtbMain.NewRow()
				
				'添字
				drwData("LINE") = intCol
				
				'名称
				Select Case intCol
					Case 201
						drwData("NAME") = Format(gudt日付.intYear, "0000") & "SS"
					Case 202
						drwData("NAME") = Format(gudt日付.intYear, "0000") & "AW"
					Case 203
						drwData("NAME") = Format(gudt日付.intYearZ, "0000") & "SS"
					Case 204
						drwData("NAME") = Format(gudt日付.intYearZ, "0000") & "AW"
				End Select
				gdtbMain.Rows.Add(drwData)
			End If
		Next

		Return blnRet
	End Function
	
	'-----------------------------------------------------
	'   機能 : 初期在庫取得
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Function Fnc初期在庫取得( _
				  ByVal intYear As Integer _
                    ) As Boolean
		
		' Runs the opening-stock fetch for one year through the shared dialog, with intYear 0 for
		' the current quarter and 1 for the previous year's quarter. It returns False only when
		' the dialog reports a cancel, and in that case gudt原価 is left unchanged.
		Dim blnRet As Boolean = True
		Dim objForm As Frm集計明細.mFrm集計明細
		objForm = gFrm集計明細
		
		'在庫変動データ抽出
		Call Sub初期在庫取得_設定(intYear)
		' ShowDialog blocks until the dialog closes, so gblnCancel and gudtOutTable_1 are read
		' only after the aggregation has run.
		objForm.ShowDialog()
		
		If objForm.gblnCancel = False Then
			Call SubdtbData_To_初期在庫(intYear, objForm.gudtOutTable_1)
		Else
			blnRet = False
			GoTo FncExit
		End If
		
FncExit:
		objForm = Nothing
		
		Return blnRet
		
	End Function
	
	'-----------------------------------------------------
	'   機能 : 初期在庫取得処理
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Sub Sub初期在庫取得_設定(ByVal intYear As Integer)
		
		' subPara_new resets the dialog's parameters before any are set, so settings from an
		' earlier fetch, such as the monthly one, do not carry into this one.
		Dim objForm As Frm集計明細.mFrm集計明細
		
		'集計処理--------------------------------------------------------------------------------------------------------------
		
		objForm = gFrm集計明細
		
		'パラメータ新規作成
		Call objForm.subPara_new()
		
		'テーブルセット
		objForm.gintDataTableNo = 1
		
		'バラ種別セット
		objForm.gintBaraType = 0
		
		'表示・非表示
		objForm.gblnFrmDisp = True
		
		'テーブルセット
		Call sub店舗_範囲_To_集計()
		
		' The date filter spans a single day, the first day of the quarter's first month. Any
		' intYear other than 0 or 1 leaves the date filter unset.
		Select Case intYear
			Case 0
				'年月日
				objForm.gPara基本(1).blnWhereFlag = True
				objForm.gPara基本(1).lngFrom = gudt日付.intDate1_S
				objForm.gPara基本(1).lngTo = gudt日付.intDate1_S
			Case 1
				'年月日
				objForm.gPara基本(1).blnWhereFlag = True
				objForm.gPara基本(1).lngFrom = gudt日付.intDateZ1_S
				objForm.gPara基本(1).lngTo = gudt日付.intDateZ1_S
		End Select

		'項目グループセット
		objForm.gPara基本(3).intGroup = 0
		objForm.gPara基本(10).intGroup = 1
							
		'集計項目セット
		'仮
		objForm.gPara取得(41).blnGetFlag = True
		'売上
		objForm.gPara取得(1).blnGetFlag = True
		objForm.gPara取得(1).intTotal41 = 1
		'値引額
		objForm.gPara取得(7).blnGetFlag = True
		objForm.gPara取得(7).intTotal41 = 1
		'客数
		objForm.gPara取得(8).blnGetFlag = True
		objForm.gPara取得(8).intTotal41 = 1
		'在庫
		objForm.gPara取得(9).blnGetFlag = True
		objForm.gPara取得(9).intTotal41 = 1
		'在庫
		objForm.gPara取得(10).blnGetFlag = True
		objForm.gPara取得(10).intTotal41 = 1
		'items
		objForm.gPara明細(1).blnGetFlag = True
 				
		objForm = Nothing
		
	End Sub
	
	'-----------------------------------------------------
	'   機能 : 初期在庫保存
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Sub SubdtbData_To_初期在庫(ByVal intYear As Integer, _
									ByVal dtbTable As System.Data.DataTable)
		
		' Values each returned row at its quantity times the unit cost DKIN of the matching
		' gdtbSyohn row. The amount and the quantity are added to all four slots of the year,
		' because the opening stock is the base on which every month-end stock is built. For
		' example, 10 units at 500 add 5000 to each of slots 0 to 3.
		Dim intLoopIdx As Integer
		Dim intValue As Integer
		Dim longValue As Long
		Dim aryKey(1) As Object
		Dim drwData_Syohn As DataRow
		Dim decDKin As Decimal
		
		For intLoopIdx = 0 To dtbTable.Rows.Count - 1
			
			With dtbTable.Rows(intLoopIdx)
				
				intValue = CInt(.Item("GTENPO"))
				longValue = CLng(.Item("GSYOHN"))
				
				' Rows with product 0 are skipped, and so are store and product pairs not found in
				' gdtbSyohn. That Find needs a two-column primary key in this order.
				If longValue = 0 Then
					Continue For
				End If
				
				aryKey(0) = intValue
				aryKey(1) = longValue
				drwData_Syohn = gdtbSyohn.Rows.Find(aryKey)
				
				If drwData_Syohn Is Nothing Then
					Continue For
				End If
				
				' CDec throws on a DBNull value, so TOT1_KOSU and DKIN must both be present for
				' every matched row.
				decDKin = CDec(.Item("TOT1_KOSU")) * CDec(drwData_Syohn.Item("DKIN"))
				
				gudt原価(intYear, 0).decZaiko = gudt原価(intYear, 0).decZaiko + decDKin
				gudt原価(intYear, 1).decZaiko = gudt原価(intYear, 1).decZaiko + decDKin
				gudt原価(intYear, 2).decZaiko = gudt原価(intYear, 2).decZaiko + decDKin
				gudt原価(intYear, 3).decZaiko = gudt原価(intYear, 3).decZaiko + decDKin
				
				gudt原価(intYear, 0).decZKosu = gudt原価(intYear, 0).decZKosu + CDec(.Item("TOT1_KOSU"))
				gudt原価(intYear, 1).decZKosu = gudt原価(intYear, 1).decZKosu + CDec(.Item("TOT1_KOSU"))
				gudt原価(intYear, 2).decZKosu = gudt原価(intYear, 2).decZKosu + CDec(.Item("TOT1_KOSU"))
				gudt原価(intYear, 3).decZKosu = gudt原価(intYear, 3).decZKosu + CDec(.Item("TOT1_KOSU"))
				
			End With
		Next
		
	End Sub
	
	'-----------------------------------------------------
	'   機能 : 在庫変動データセット
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Function Fnc在庫変動取得( _
				  ByVal intYear As Integer, _
				  ByVal intMonth As Integer _
				) As Boolean
		
		' Follows the same pattern as Fnc初期在庫取得, but for one month's stock change, with intMonth 1
		' to 3 within the quarter. On cancel it returns False and leaves gudt原価 untouched.
		Dim blnRet As Boolean = True
		Dim objForm As Frm集計明細.mFrm集計明細
		objForm = gFrm集計明細
		
		'在庫変動データ抽出
		Call Sub在庫変動取得_設定(intYear, intMonth)
		objForm.ShowDialog()
		
		If objForm.gblnCancel = False Then
			Call SubdtbData_To_月在庫(intYear, intMonth, objForm.gudtOutTable_1)
		Else
			blnRet = False
			GoTo FncExit
		End If
		
FncExit:
		objForm = Nothing
		
		Return blnRet
		
	End Function
	
	'-----------------------------------------------------
	'   機能 : 在庫変動取得処理
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Sub Sub在庫変動取得_設定( _
								   ByVal intYear As Integer, _
								   ByVal intMonth As Integer _
                                   )
		
		' Works like Sub初期在庫取得_設定, except that the date filter covers a whole month from its start
		' date to its end date and a different set of items is requested.
		Dim objForm As Frm集計明細.mFrm集計明細
		
		'集計処理--------------------------------------------------------------------------------------------------------------
		
		objForm = gFrm集計明細
		
		'パラメータ新規作成
		Call objForm.subPara_new()
		
		'テーブルセット
		objForm.gintDataTableNo = 1
		
		'バラ種別セット
		objForm.gintBaraType = 0
		
		'表示・非表示
		objForm.gblnFrmDisp = True
		
		'テーブルセット
		Call sub店舗_範囲_To_集計()
				
		' Any combination outside intYear 0 or 1 and intMonth 1 to 3 leaves the date filter unset.
		Select Case intYear
			Case 0
				Select Case intMonth
					Case 1
						'年月日
						objForm.gPara基本(1).blnWhereFlag = True
						
						objForm.gPara基本(1).lngFrom = gudt日付.intDate1_S
						objForm.gPara基本(1).lngTo = gudt日付.intDate1_E
					Case 2
						'年月日
						objForm.gPara基本(1).blnWhereFlag = True
						
						objForm.gPara基本(1).lngFrom = gudt日付.intDate2_S
						objForm.gPara基本(1).lngTo = gudt日付.intDate2_E
					Case 3
						'年月日
						objForm.gPara基本(1).blnWhereFlag = True
						
						objForm.gPara基本(1).lngFrom = gudt日付.intDate3_S
						objForm.gPara基本(1).lngTo = gudt日付.intDate3_E
				End Select
			Case 1
				Select Case intMonth
					Case 1
						'年月日
						objForm.gPara基本(1).blnWhereFlag = True
						
						objForm.gPara基本(1).lngFrom = gudt日付.intDateZ1_S
						objForm.gPara基本(1).lngTo = gudt日付.intDateZ1_E
					Case 2
						'年月日
						objForm.gPara基本(1).blnWhereFlag = True
						
						objForm.gPara基本(1).lngFrom = gudt日付.intDateZ2_S
						objForm.gPara基本(1).lngTo = gudt日付.intDateZ2_E
					Case 3
						'年月日
						objForm.gPara基本(1).blnWhereFlag = True
						
						objForm.gPara基本(1).lngFrom = gudt日付.intDateZ3_S
						objForm.gPara基本(1).lngTo = gudt日付.intDateZ3_E
				End Select
		End Select

		'項目グループセット
		objForm.gPara基本(3).intGroup = 0
		objForm.gPara基本(10).intGroup = 1
							
		'集計項目セット
		'仮
		objForm.gPara取得(41).blnGetFlag = True
		'仮
		objForm.gPara取得(42).blnGetFlag = True
		'在庫(-1)
		objForm.gPara取得(51).blnGetFlag = True
		' Item 51 enters total 41 with weight -1, while items 53 and 54 enter it with weight 1.
		' Items 53 and 54 also enter total 42.
		objForm.gPara取得(51).intTotal41 = -1
		'仕入
		objForm.gPara取得(53).blnGetFlag = True
		objForm.gPara取得(53).intTotal41 = 1
		objForm.gPara取得(53).intTotal42 = 1
		'仕入返品
		objForm.gPara取得(54).blnGetFlag = True
		objForm.gPara取得(54).intTotal41 = 1
		objForm.gPara取得(54).intTotal42 = 1
		'items
		objForm.gPara明細(1).blnGetFlag = True
		objForm.gPara明細(2).blnGetFlag = True
				
		objForm = Nothing
		
	End Sub
	
	'-----------------------------------------------------
	'   機能 : 月指定在庫データセット
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Sub SubdtbData_To_月在庫(ByVal intYear As Integer, _
									ByVal intMonth As Integer, _
									ByVal dtbTable As System.Data.DataTable)
		
		' Adds one month's change to that month's slot and to every later slot, so slot k ends as
		' the opening stock plus the changes of months 1 to k. Purchases from TOT2_DKEI go only
		' into the month's own slot, because they are a per-month amount.
		Dim intLoopIdx As Integer
		Dim intValue As Integer
		Dim longValue As Long
		Dim aryKey(1) As Object
		Dim drwData_Syohn As DataRow
		Dim decDKin As Decimal
		
		For intLoopIdx = 0 To dtbTable.Rows.Count - 1
			
			With dtbTable.Rows(intLoopIdx)
				
				intValue = CInt(.Item("GTENPO"))
				longValue = CLng(.Item("GSYOHN"))
				
				If longValue = 0 Then
					Continue For
				End If
				
				aryKey(0) = intValue
				aryKey(1) = longValue
				drwData_Syohn = gdtbSyohn.Rows.Find(aryKey)
				
				If drwData_Syohn Is Nothing Then
					Continue For
				End If
				
				decDKin = CDec(.Item("TOT1_KOSU")) * CDec(drwData_Syohn.Item("DKIN"))
				
				' For example, a change of -3 units at 500 in month 1 lowers slots 1, 2 and 3 by
				' 1500 each, while a month-3 change touches slot 3 only. An intMonth outside 1 to
				' 3 adds nothing.
				Select Case intMonth
					Case 1
						gudt原価(intYear, 1).decZaiko = gudt原価(intYear, 1).decZaiko + decDKin
						gudt原価(intYear, 2).decZaiko = gudt原価(intYear, 2).decZaiko + decDKin
						gudt原価(intYear, 3).decZaiko = gudt原価(intYear, 3).decZaiko + decDKin
						gudt原価(intYear, 1).decZKosu = gudt原価(intYear, 1).decZKosu + CDec(.Item("TOT1_KOSU"))
						gudt原価(intYear, 2).decZKosu = gudt原価(intYear, 2).decZKosu + CDec(.Item("TOT1_KOSU"))
						gudt原価(intYear, 3).decZKosu = gudt原価(intYear, 3).decZKosu + CDec(.Item("TOT1_KOSU"))
						gudt原価(intYear, 1).decSiire = gudt原価(intYear, 1).decSiire + CDec(.Item("TOT2_DKEI"))
					Case 2
						gudt原価(intYear, 2).decZaiko = gudt原価(intYear, 2).decZaiko + decDKin
						gudt原価(intYear, 3).decZaiko = gudt原価(intYear, 3).decZaiko + decDKin
						gudt原価(intYear, 2).decZKosu = gudt原価(intYear, 2).decZKosu + CDec(.Item("TOT1_KOSU"))
						gudt原価(intYear, 3).decZKosu = gudt原価(intYear, 3).decZKosu + CDec(.Item("TOT1_KOSU"))
						gudt原価(intYear, 2).decSiire = gudt原価(intYear, 2).decSiire + CDec(.Item("TOT2_DKEI"))
					Case 3
						gudt原価(intYear, 3).decZaiko = gudt原価(intYear, 3).decZaiko + decDKin
						gudt原価(intYear, 3).decZKosu = gudt原価(intYear, 3).decZKosu + CDec(.Item("TOT1_KOSU"))
						gudt原価(intYear, 3).decSiire = gudt原価(intYear, 3).decSiire + CDec(.Item("TOT2_DKEI"))
				End Select
				
			End With
		Next
		
	End Sub
	
	'-----------------------------------------------------
	'   機能 : 売上原価
	'   引数 : 
	'  戻値 : 
	'-----------------------------------------------------
	Private Function Fnc売上原価() As Boolean
		
		' Computes cost of sales per month as stock at the start plus purchases minus stock at the
		' end. The start of month 1 is slot 0, and the start of each later month is the previous
		' month-end slot. Row 11 from FncMain_作成 and all the fetches must come first. It returns
		' True even when row 11 is missing and nothing is written.
		Dim blnRet As Boolean = True
		Dim aryKey(0) As Object
		Dim drwData As DataRow
		
		aryKey(0) = 11
		drwData = gdtbMain.Rows.Find(aryKey)
		
		If drwData Is Nothing Then
			Return blnRet
		End If
		
		' For example, an opening stock of 5000, month-1 purchases of 2000 and a month-1 end stock
		' of 4000 give URKEI1 = 5000 + 2000 - 4000 = 3000.
		drwData("URKEI1") = gudt原価(0, 0).decZaiko + gudt原価(0, 1).decSiire - gudt原価(0, 1).decZaiko
		drwData("URKEI2") = gudt原価(0, 1).decZaiko + gudt原価(0, 2).decSiire - gudt原価(0, 2).decZaiko
		drwData("URKEI3") = gudt原価(0, 2).decZaiko + gudt原価(0, 3).decSiire - gudt原価(0, 3).decZaiko
		
		' The quarter total is read back from the row with CDec, so URKEI4 is the sum of the three
		' monthly figures just written.
		drwData("URKEI4") = CDec(drwData("URKEI1")) + CDec(drwData("URKEI2")) + CDec(drwData("URKEI3"))
		
		' The URKEIZ columns repeat the calculation with year index 1, the previous year's
		' quarter.
		drwData("URKEIZ1") = gudt原価(1, 0).decZaiko + gudt原価(1, 1).decSiire - gudt原価(1, 1).decZaiko
		drwData("URKEIZ2") = gudt原価(1, 1).decZaiko + gudt原価(1, 2).decSiire - gudt原価(1, 2).decZaiko
		drwData("URKEIZ3") = gudt原価(1, 2).decZaiko + gudt原価(1, 3).decSiire - gudt原価(1, 3).decZaiko
		
		drwData("URKEIZ4") = CDec(drwData("URKEIZ1")) + CDec(drwData("URKEIZ2")) + CDec(drwData("URKEIZ3"))
		
		Return blnRet
	End Function

#End Region

End Class
