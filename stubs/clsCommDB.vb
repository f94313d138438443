' Stand-in for the suite's common library clsCommDB: the Shift_JIS XML common settings, the
' database connection, database date and time, messages, the save-file dialog, the error log and
' the print sequence.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports System.Data.OracleClient

Namespace clsCommDB

    ''' <summary>The common settings file, every value kept as a string.</summary>
    <XmlRoot("共通初期設定")>
    Public Class XmlIniData
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "0"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "0"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = ""
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "0"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "0"
        Public Xml週開始曜日 As String = "1"
        Public Xmlプリンター As String = ""
        Public Xml合計検証 As String = "0"
        Public Xml複数実行 As String = "0"
        Public Xml履歴実行 As String = "0"
        Public XmlMATE As String = "0"
        Public Xml発仕分配 As String = "0"
        Public Xml伝票変更Pass As String = "0"
        Public Xml伝票削除Pass As String = "0"
        Public Xml下代表示 As String = "0"
    End Class

    Public Class mclsCommDB

        ''' <summary>Name of the common settings file under the program folder.</summary>
        Public Const C_INI_FILE As String = "INI/共通初期設定.xml"

        Private Shared ReadOnly Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Private Shared ReadOnly Serializer As New XmlSerializer(GetType(XmlIniData))

        Public mstrPATH As String = ""
        Public Xml初期設定 As New XmlIniData
        Public mcnnMate As New OracleConnection
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mstrMsg_1 As String = ""
        ''' <summary>0: office use, where files are written where the person chose.</summary>
        Public gintSYS_TYPE As Integer = 0
        Public mstrSYSTEM_DIR As String = ""
        Public mbln起動終了No_Log As Boolean

        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        ''' <summary>0 chosen, 1 cancelled, 2 wrong extension, 9 error.</summary>
        Public mintCSV_Write_Status As Integer

        Private ReadOnly Property IniFile As String
            Get
                Return Path.Combine(mstrPATH, C_INI_FILE)
            End Get
        End Property

        ''' <summary>Reads the common settings file; False when it is missing or unreadable.</summary>
        Public Function pfc共通開始() As Boolean
            mstrSYSTEM_DIR = mstrPATH
            If Not File.Exists(IniFile) Then Return False
            Try
                Using reader As New StreamReader(IniFile, Shift_JIS)
                    Xml初期設定 = CType(Serializer.Deserialize(reader), XmlIniData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the common settings back to their file.</summary>
        Public Sub psb共通終了()
            Using writer As New StreamWriter(IniFile, False, Shift_JIS)
                Serializer.Serialize(writer, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens mcnnMate with the settings' connection string; False when it fails.</summary>
        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                psbログ出力ERR("DBOPEN", ex.Message, ex)
                Return False
            End Try
        End Function

        ''' <summary>Database date (yyyymmdd) and time (hhmmss).</summary>
        Public Sub pfcGetSysdate()
            Dim row = QueryRow(mcnnMate, "SELECT CAST(to_char(now(), 'YYYYMMDD') AS integer), CAST(to_char(now(), 'HH24MISS') AS integer)")
            mintSYSDATE = CInt(row(0))
            mintSYSDATE_Time = CInt(row(1))
        End Sub

        ''' <summary>Puts the first message numbered from intNoFrom to intNoTo into mstrMsg_1.</summary>
        Public Function FncGET_MSG(ByVal intNoFrom As Integer, ByVal intNoTo As Integer) As Boolean
            Try
                Dim row = QueryRow(mcnnMate, "SELECT MSG1 FROM MSG WHERE NO BETWEEN @p0 AND @p1 ORDER BY NO", intNoFrom, intNoTo)
                If row Is Nothing Then Return False
                mstrMsg_1 = CStr(row(0))
                Return True
            Catch ex As Exception
                psbログ出力ERR("MSG", ex.Message, ex)
                Return False
            End Try
        End Function

        ''' <summary>Next print sequence number, 1 to 999 and round again.</summary>
        Public ReadOnly Property mintPrintSEQ_999 As Integer
            Get
                Return CInt(QueryRow(mcnnMate, "SELECT nextval('PRINT_SEQ')")(0))
            End Get
        End Property

        ''' <summary>Appends one line to the error log of the settings' log folder.</summary>
        Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strText As String, ByVal objErr As Exception)
            Dim folder = If(Xml初期設定.XmlLOG_PATH = "", Path.Combine(mstrPATH, "LOG"), Xml初期設定.XmlLOG_PATH)
            Directory.CreateDirectory(folder)
            Dim line = Format(Now, "yyyy/MM/dd HH:mm:ss") & vbTab & strPGMID & vbTab & strText
            If objErr IsNot Nothing Then line &= vbTab & objErr.Message
            File.AppendAllText(Path.Combine(folder, "ERROR.LOG"), line & vbCrLf, Shift_JIS)
        End Sub

        ''' <summary>Asks for a file name to write, through the save-file dialog.</summary>
        Public Sub pfcCSV_Write_Main()
            mstrCSV_Write_File_Name = ""
            Try
                Using dialog As New SaveFileDialog()
                    dialog.Title = mstrCSV_Write_Title
                    If Directory.Exists(mstrCSV_Write_Path) Then dialog.InitialDirectory = mstrCSV_Write_Path
                    dialog.FileName = mstrCSV_Write_Name
                    dialog.Filter = mstrCSV_Write_Filter
                    If dialog.ShowDialog() <> DialogResult.OK Then
                        mintCSV_Write_Status = 1
                    ElseIf Not dialog.FileName.EndsWith(mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) Then
                        mintCSV_Write_Status = 2
                    Else
                        mstrCSV_Write_File_Name = dialog.FileName
                        mintCSV_Write_Status = 0
                    End If
                End Using
            Catch ex As Exception
                psbログ出力ERR("CSV_WRITE", ex.Message, ex)
                mintCSV_Write_Status = 9
            End Try
        End Sub

    End Class

End Namespace
