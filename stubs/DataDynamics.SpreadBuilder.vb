' Stand-in for the DataDynamics SpreadBuilder spreadsheet library: sheets of cells with values,
' fonts, alignments, number formats, fill colours and borders, column widths and row heights
' (twips; height 0 hides a row), saved as a real .xls through NPOI (HSSF).
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports DataDynamics.SpreadBuilder.Style

Namespace DataDynamics.SpreadBuilder.Style

    ''' <summary>Horizontal alignment, numbered as in the .xls format.</summary>
    Public Enum HorzAlignments
        General = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    ''' <summary>Vertical alignment, numbered as in the .xls format.</summary>
    Public Enum VertAlignments
        Top = 0
        Center = 1
        Bottom = 2
    End Enum

    ''' <summary>Border line styles, numbered as in the .xls format.</summary>
    Public Enum BorderLineStyle
        None = 0
        Thin = 1
        Medium = 2
        Thick = 5
        [Double] = 6
        Hair = 7
    End Enum

End Namespace

Namespace DataDynamics.SpreadBuilder

    Public Class Workbook
        Public ReadOnly Property Sheets As New Sheets

        Public Sub Clear()
            Sheets.Clear()
        End Sub

        ''' <summary>Writes the workbook as an .xls file.</summary>
        Public Sub Save(ByVal fileName As String)
            Dim book As New HSSFWorkbook()
            Dim styles As New Dictionary(Of String, ICellStyle)
            Dim fonts As New Dictionary(Of String, IFont)
            For Each sheet In Sheets
                sheet.WriteTo(book, styles, fonts)
            Next
            Using stream = File.Create(fileName)
                book.Write(stream)
            End Using
        End Sub
    End Class

    Public Class Sheets
        Inherits List(Of Worksheet)

        Public Function AddNew() As Worksheet
            Dim sheet As New Worksheet With {.Name = "Sheet" & (Count + 1)}
            Add(sheet)
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Public Property Name As String

        Private ReadOnly mCells As New SortedDictionary(Of Long, Cell)
        Private ReadOnly mColumns As New Dictionary(Of Integer, Column)
        Private ReadOnly mRows As New Dictionary(Of Integer, Row)

        Public Function Cell(ByVal intRow As Integer, ByVal intColumn As Integer) As Cell
            Dim key = CLng(intRow) << 16 Or intColumn
            If Not mCells.ContainsKey(key) Then mCells(key) = New Cell
            Return mCells(key)
        End Function

        Public Function Columns(ByVal intColumn As Integer) As Column
            If Not mColumns.ContainsKey(intColumn) Then mColumns(intColumn) = New Column
            Return mColumns(intColumn)
        End Function

        Public Function Rows(ByVal intRow As Integer) As Row
            If Not mRows.ContainsKey(intRow) Then mRows(intRow) = New Row
            Return mRows(intRow)
        End Function

        Friend Sub WriteTo(book As HSSFWorkbook, styles As Dictionary(Of String, ICellStyle), fonts As Dictionary(Of String, IFont))
            Dim sheet = book.CreateSheet(Name)
            For Each column In mColumns
                ' A character of the default font is about 105 twips wide; .xls counts 1/256 of one.
                sheet.SetColumnWidth(column.Key, CInt(column.Value.Width * 256 / 105))
            Next
            For Each entry In mCells
                Dim target = GetRow(sheet, CInt(entry.Key >> 16)).CreateCell(CInt(entry.Key And &HFFFF))
                entry.Value.WriteTo(target, book, styles, fonts)
            Next
            For Each row In mRows
                Dim target = GetRow(sheet, row.Key)
                If row.Value.Height = 0 Then target.ZeroHeight = True Else target.Height = CShort(row.Value.Height)
            Next
        End Sub

        Private Shared Function GetRow(sheet As ISheet, index As Integer) As IRow
            Return If(sheet.GetRow(index), sheet.CreateRow(index))
        End Function
    End Class

    Public Class Column
        ''' <summary>Width in twips.</summary>
        Public Property Width As Integer
    End Class

    Public Class Row
        ''' <summary>Height in twips; 0 hides the row.</summary>
        Public Property Height As Integer
    End Class

    Public Class Cell
        Public Property Alignment As HorzAlignments = HorzAlignments.General
        Public Property VertAlignment As VertAlignments = VertAlignments.Bottom
        Public Property FontName As String = "Arial"
        Public Property FontSize As Double = 10
        Public Property FontBold As Boolean
        Public Property NumberFormat As String = "General"
        Public Property FillColor As Color = Color.Empty
        Public Property BorderLeftStyle As BorderLineStyle
        Public Property BorderRightStyle As BorderLineStyle
        Public Property BorderTopStyle As BorderLineStyle
        Public Property BorderBottomStyle As BorderLineStyle
        Public ReadOnly Property Value As Object

        Public Sub SetValue(ByVal objValue As Object)
            _Value = objValue
        End Sub

        Friend Sub WriteTo(target As ICell, book As HSSFWorkbook, styles As Dictionary(Of String, ICellStyle), fonts As Dictionary(Of String, IFont))
            If TypeOf Value Is String Then
                target.SetCellValue(CStr(Value))
            ElseIf Value IsNot Nothing Then
                target.SetCellValue(CDbl(Value))
            End If
            Dim fontKey = String.Join("|", FontName, FontSize, FontBold)
            If Not fonts.ContainsKey(fontKey) Then
                Dim font = book.CreateFont()
                font.FontName = FontName
                font.FontHeight = FontSize * 20
                font.IsBold = FontBold
                fonts(fontKey) = font
            End If
            Dim styleKey = String.Join("|", fontKey, Alignment, VertAlignment, NumberFormat, FillColor.ToArgb(),
                                       BorderLeftStyle, BorderRightStyle, BorderTopStyle, BorderBottomStyle)
            If Not styles.ContainsKey(styleKey) Then
                Dim style = book.CreateCellStyle()
                style.SetFont(fonts(fontKey))
                style.Alignment = CType(Alignment, HorizontalAlignment)
                style.VerticalAlignment = CType(VertAlignment, VerticalAlignment)
                style.DataFormat = book.CreateDataFormat().GetFormat(NumberFormat)
                If Not FillColor.IsEmpty Then
                    style.FillForegroundColor = book.GetCustomPalette().FindSimilarColor(FillColor.R, FillColor.G, FillColor.B).Indexed
                    style.FillPattern = FillPattern.SolidForeground
                End If
                style.BorderLeft = CType(BorderLeftStyle, BorderStyle)
                style.BorderRight = CType(BorderRightStyle, BorderStyle)
                style.BorderTop = CType(BorderTopStyle, BorderStyle)
                style.BorderBottom = CType(BorderBottomStyle, BorderStyle)
                styles(styleKey) = style
            End If
            target.CellStyle = styles(styleKey)
        End Sub
    End Class

End Namespace
