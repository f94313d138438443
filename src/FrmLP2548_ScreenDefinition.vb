' Supplies the form's screen definition. When the settings XML cannot be read, subXML_NoFile fills
' every definition property with built-in comma-separated rows and serializes them to the settings
' file in Shift_JIS. subXml_to_項目Data then splits each row on commas and hands the fields to a
' converter for that kind of row, which writes into shared global arrays indexed by C_ constants.
' Item rows go to gudt項目Data, check-box rows to gudtチェックボックス項目Data and header rows to
' gudt帳票ヘッダー項目Data, while mstrCommand goes to gudtCommandData. Field positions are fixed, so each
' row must keep its column order and count for the converters to index it.
Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports System.Text

Imports cntFkeyPanel
Imports cntHaedPanel

Imports LL
Imports LP2548.cls帳票出力

Partial Public Class FrmLP2548
    Inherits System.Windows.Forms.Form

    '基本設定ファイルのファイルパス名称の変数

    'xmlのエンコード方式をshift-jisに指定する
    'Xmlクラス_作業用画面定義

    'Commandラインには,担当者,コマンド1,コマンド2,帳票ID

    ''' <summary>
    ''' XMLファイルが読み込めなかった場合にデフォルト値を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXML_NoFile()
        ' Column-heading row whose names line up with the field positions of the item rows below,
        ' for example field 4 is PosX and field 5 is PosY. It is written to the file, but
        ' subXml_to_項目Data does not pass it to any converter.
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Title row, converted into entry 0 of gudt項目Data. Field 0 of every row is placeholder
        ' text that the check-box and header converters do not read.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,四半期表                                    ,                  ,"
        ' Item rows follow the heading layout. For the store row that gives label 店舗:, Flag 0010,
        ' Key 001, position (220,124), ToTxtFlag 1, range 0 to 99999, NnsMaxByte 5, and guidance
        ' text in Memo1. The padding spaces stay inside the field values after Split.
        mXml画面定義.Xml店舗 = "Dummy,店舗:          ,0010,001,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,002,0220,0174,0000,0000,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,003,0220,0174,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000,四半期基準日を設定してください。                               ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0204,0003,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0204,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,アイテム:      ,0010,006,0220,0254,0005,0001,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先:      ,0010,007,0220,0304,0006,0001,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー:  ,0010,008,0220,0354,0007,0001,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,009,0220,0210,0000,0000,0101,00000,0000,商品                  ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"
        ' Unlike the other item rows, the customer range starts at 1 (InitFrom 0000000000001)
        ' instead of 0.
        mXml画面定義.Xml得意先 = "Dummy,顧客*:       ,0000,010,0220,0210,0000,0000,0022,00000,0000,得意先                ,000000001,0000000000001,9999999999999,0000000005,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,バイヤー*:   ,0000,011,0220,0300,0000,0000,0014,00000,0000,担当者                ,000000001,0000000000000,9999999999999,0000000013,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス:      ,0000,012,0220,0410,0000,0000,0023,00000,0000,クラス                ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"
        mXml画面定義.Xml委託 = "Dummy,委託 :         ,0000,013,0220,0350,0000,0000,0999,00000,0000,委託                  ,000000001,0000000000000,0000099999999,0000000008,00000000,委託区分を設定してください。　０ｏｒ１                     ,                  ,"
        mXml画面定義.Xmlレポート = "Dummy,ﾚﾎﾟｰﾄｺｰﾄﾞ: ,0000,014,0220,0380,0000,0000,0999,00000,0000,レポート              ,000000001,0000000000000,0000000009999,0000000004,00000000,レポート番号を設定してください。　０－９９９９             ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,開始週:        ,0001,015,0220,0410,0000,0000,0999,00000,0001,レジ番号              ,000000001,0000000000000,0000000000001,0000000001,00000001,開始週を設定してください。　１－９９９                     ,                  ,"
        ' The part-number row is the only item row whose range is not numeric: InitFrom is blanks
        ' and InitTo is a run of letters, with NnsMaxByte 15.
        mXml画面定義.Xml品番 = "Dummy,品番:          ,0010,016,0220,0404,0008,0001,0030,00000,0000,品番番号              ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。                                   ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*:     ,0000,017,0220,0220,0000,0000,1391,00000,0000,カラー                ,000000001,0000000000000,0000000009999,0000000003,00000001,カラー番号を設定してください。                             ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*:     ,0000,018,0220,0270,0000,0000,1392,00000,0000,サイズ                ,000000001,0000000000000,0000000009999,0000000003,00000001,サイズ番号を設定してください。                             ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン:      ,0000,019,0220,0320,0000,0000,1393,00000,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000001,00000001,シーズン番号を設定してください。                           ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,初回投入日*: ,0001,020,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000001,初回投入日を設定してください。                             ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,年月日２*: ,0000,021,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,在庫日付を設定してください。                               ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,022,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,023,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日５ = "Dummy,年月日５*: ,0000,024,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        ' Key numbering jumps from 024 to 027 on this row and to 028 on the next.
        mXml画面定義.Xml店舗１ = "Dummy,店舗１*:     ,0000,027,0220,0210,0000,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"
        mXml画面定義.Xmlテンダー = "Dummy,テンダー*: ,0000,028,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000,テンダーを設定してください。　０－９９９                   ,                  ,"

        ' Check-box group rows hold field 1 as the flag, field 2 as the group name and fields 3 to
        ' 6 as X, Y, width and height, followed by eight blocks of flag, X, Y and caption.
        ' subチェックボックス定義変換処理 reads up to field 38, so a row with fewer fields throws when
        ' converted.
        mXml画面定義.Xmlチェック1 = "Dummy,0,ChkBox1     ,220,480,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,ChkBox2     ,220,520,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"


        ' Radio rows share the check-box field shape of header fields followed by eight
        ' flag/X/Y/caption blocks, and are converted by subラジオボックス定義変換処理 into the C_ラジオ1 to C_ラジオ3
        ' slots.
        mXml画面定義.Xmlラジオ1 = "  Use  ,1,出力対象:   ,180,500,700,062    ,0,100,024,在庫あり,0,250,024,在庫なし,0,400,024,すべて  ,0,550,024,btn4    ,0,588,024,btn5    ,0,588,024,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"
        mXml画面定義.Xmlラジオ2 = "  Use  ,1,出力単位:   ,010,100,200,300    ,0,040,040,商品コード別  ,0,040,080,品番別      ,0,040,120,btn3    ,0,040,160,btn4    ,0,040,200,btn5    ,0,040,240,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"



        mXml画面定義.Xmlラジオ3 = "  Dummy,0,Radio3      ,820,360,180,250    ,0,040,030,btn1    ,0,040,055,btn2    ,0,040,080,btn3    ,0,040,105,btn4    ,0,040,130,btn5    ,0,040,155,btn6    ,0,040,180,btn7    ,0,040,205,btn8,"


        ' Header rows are copied from fields 1 to 30 only, so each row needs at least 31
        ' comma-separated fields; all default captions here are empty.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' In this header row, field 1 holds a folder path, which becomes mstrHeaderNm1 of the
        ' C_ヘッダー4 entry.
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,C:\MATE\EXCEL,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' The default printer name is empty, and subXml_to_項目Data copies it into gstrPrinterNm.
        ' Once all defaults are set, the whole object is serialized to mstrXml画面定義_File in
        ' Shift_JIS, replacing any existing file because append is False.
        mXml画面定義.Xmlプリンター = ""

        ''XMLファイル書き込み処理.StreamWriterのインスタンスを生成して、
        ''パスとエンコード文字列を引数にシリアライズして書き込む
        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        'XMLファイルに保存する
        serializer.Serialize(sw, mXml画面定義)
        'ファイルを閉じる
        sw.Close()

    End Sub

    ''' <summary>
    ''' 基本設定ファイルから、項目Dataに情報を移す処理です
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub subXml_to_項目Data()

        Dim wstrData() As String
        '
        gudt項目Data(0).mintHome = 14

        ' Entry 0 of gudt項目Data holds the title row; its Home is set to 14 just before the title
        ' definition is converted into that same entry.
        wstrData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(wstrData, 0)

        ' Each item row goes to the slot named by the C_ constant passed here, not by its Key
        ' field, so the property and the constant must be paired correctly.
        wstrData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(wstrData, C_店舗)

        wstrData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(wstrData, C_年月)

        wstrData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(wstrData, C_日付)

        wstrData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(wstrData, C_大分)

        wstrData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(wstrData, C_分類)

        wstrData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(wstrData, C_部門)

        wstrData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(wstrData, C_仕入先)

        wstrData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(wstrData, C_メーカー)

        wstrData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(wstrData, C_商品)

        wstrData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(wstrData, C_得意先)

        wstrData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(wstrData, C_担当者)

        wstrData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(wstrData, C_クラス)

        wstrData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(wstrData, C_委託)

        wstrData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(wstrData, C_レポート)

        wstrData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(wstrData, C_レジ)

        wstrData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(wstrData, C_品番)

        wstrData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(wstrData, C_カラー)

        wstrData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(wstrData, C_サイズ)

        wstrData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(wstrData, C_季節)

        wstrData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(wstrData, C_年月日)

        wstrData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(wstrData, C_年月日２)

        wstrData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(wstrData, C_年月日３)

        wstrData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(wstrData, C_年月日４)

        wstrData = Split(mXml画面定義.Xml年月日５, ",")
        Call sub各項目定義変換処理(wstrData, C_年月日５)

        wstrData = Split(mXml画面定義.Xml店舗１, ",")
        Call sub各項目定義変換処理(wstrData, C_店舗１)

        wstrData = Split(mXml画面定義.Xmlテンダー, ",")
        Call sub各項目定義変換処理(wstrData, C_テンダー)
        'チェックボックス処理
        wstrData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check-box rows use their own converter because their field layout differs from item
        ' rows.
        Call subチェックボックス定義変換処理(wstrData, C_チェック1)

        wstrData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(wstrData, C_チェック2)


        'ラジオボタン定義文書をデータに入れる
        wstrData = Split(mXml画面定義.Xmlラジオ1, ",")
        ' Radio rows are converted the same way, through subラジオボックス定義変換処理.
        Call subラジオボックス定義変換処理(wstrData, C_ラジオ1)

        wstrData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(wstrData, C_ラジオ2)
        'ラジオボタン定義文書をデータに入れる
        wstrData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(wstrData, C_ラジオ3)

        '帳票ヘッダー
        wstrData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' Header rows A to D fill the slots C_ヘッダー1 to C_ヘッダー4 in that order.
        Call sub帳票ヘッダー項目定義変換処理(wstrData, C_ヘッダー1)

        wstrData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(wstrData, C_ヘッダー2)

        wstrData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(wstrData, C_ヘッダー3)

        wstrData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(wstrData, C_ヘッダー4)

        '各帳票出力時のプリンタ選択コード
        gstrPrinterNm = mXml画面定義.Xmlプリンター

        ' The command string is split the same way, so mstrCommand must already hold its values
        ' when this runs.
        wstrData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(wstrData)
    End Sub
    ''' <summary>
    ''' Copies up to five command fields into gudtCommandData entries 1 to 5, shifted by one so that
    ''' field i goes to entry i+1. For example, "A,B,C" fills entries 1, 2 and 3 and leaves 4 and 5
    ''' unchanged, and any field past the fifth is ignored.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)

        Dim intI As Integer = 0
        ' Looping only to the array's upper bound keeps a short command string from indexing past
        ' its end.
        For intI = 0 To strData.GetUpperBound(0)

            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
        '
    End Sub
    ''' <summary>
    ''' Copies fields 1 to 30 of a header row, untrimmed, into the thirty header names of the given
    ''' slot and skips field 0. With fewer than 31 fields it throws partway through, leaving the
    ''' names set before that point already written.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)

        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intIndex).mstrHeaderNm30 = strData(30)
    End Sub

    ''' <summary>
    ''' Converts one check-box group row into gudtチェックボックス項目Data(intIndex). Box n (1 to 8) takes its
    ''' flag, X, Y and caption from fields 7+4(n-1) to 10+4(n-1), so box 1 reads fields 7 to 10 and
    ''' box 8 reads fields 35 to 38.
    ''' </summary>
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intIndex As Integer)
        ' CInt and CBool throw on a non-numeric field, so one bad value stops the conversion with
        ' the slot only partly filled.
        gudtチェックボックス項目Data(intIndex).mintFlag = CInt(strData(1))
        ' The group name keeps its padding spaces, unlike the box captions, which are trimmed, so
        ' the default row stores ChkBox1 with trailing blanks.
        gudtチェックボックス項目Data(intIndex).mstrGbxNm = strData(2)
        ' With the default Xmlチェック1 row this yields X 220, Y 480 and width 590, and the height
        ' text "062" with trailing spaces converts to 62.
        gudtチェックボックス項目Data(intIndex).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(intIndex).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(intIndex).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(intIndex).mintSizeHeight = CInt(strData(6))

        ' Box flags are the text 0 or 1, and CBool turns "0" into False and "1" into True. Box 1
        ' of the default row becomes flag False at (152, 24) with caption box1 after trimming.
        gudtチェックボックス項目Data(intIndex).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(intIndex).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(intIndex).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(intIndex).mstrchkNm1 = strData(10).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(intIndex).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(intIndex).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(intIndex).mstrchkNm2 = strData(14).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(intIndex).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(intIndex).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(intIndex).mstrchkNm3 = strData(18).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(intIndex).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(intIndex).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(intIndex).mstrchkNm4 = strData(22).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(intIndex).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(intIndex).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(intIndex).mstrchkNm5 = strData(26).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(intIndex).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(intIndex).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(intIndex).mstrchkNm6 = strData(30).Trim

        gudtチェックボックス項目Data(intIndex).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(intIndex).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(intIndex).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(intIndex).mstrchkNm7 = strData(34).Trim

        ' Box 8 is the last block and reads field 38, the highest index this routine needs.
        gudtチェックボックス項目Data(intIndex).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(intIndex).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(intIndex).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(intIndex).mstrchkNm8 = strData(38).Trim
    End Sub

End Class
