' Stand-in for the DataDynamics ActiveReports report engine, a renderer: it loads a report layout,
' keeps its fields, sections and controls, raises DataInitialize, FetchData and the sections'
' Format events, and lays out real pages that a viewer draws with System.Drawing, that print
' through System.Drawing.Printing, and that PDFsharp writes as a PDF file.
Imports System.Diagnostics
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace DataDynamics.ActiveReports

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>Set True when there is no further record.</summary>
            Public Property EOF As Boolean
        End Class

        Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Document As New Document.Document
        ''' <summary>Page size and margin in inches, and the font of every control.</summary>
        Public Property PageWidth As Single = 8.27F
        Public Property PageHeight As Single = 11.69F
        Public Property Margin As Single = 0.4F
        ''' <summary>
        ''' One font name serves every control in this stub, whereas each control of the real engine
        ''' carries its own font.
        ''' </summary>
        Public Property FontName As String = "Sans"

        ''' <summary>Loads the layout embedded in type's assembly under resourceName.</summary>
        Public Sub LoadLayout(ByVal type As Type, ByVal resourceName As String)
            Dim layout As XElement
            Using stream = type.Assembly.GetManifestResourceStream(resourceName)
                layout = XElement.Load(stream)
            End Using
            PageWidth = Inches(layout, "PageWidth", PageWidth)
            PageHeight = Inches(layout, "PageHeight", PageHeight)
            Margin = Inches(layout, "Margin", Margin)
            FontName = If(CStr(layout.Attribute("FontName")), FontName)
            Sections.Clear()
            For Each element In layout.Elements("Section")
                Dim section As Section
                Select Case CStr(element.Attribute("Type"))
                    Case "PageHeader" : section = New PageHeader
                    Case "GroupHeader" : section = New GroupHeader
                    Case "GroupFooter" : section = New GroupFooter
                    Case "PageFooter" : section = New PageFooter
                    Case Else : section = New Detail
                End Select
                section.Name = CStr(element.Attribute("Name"))
                section.Height = Inches(element, "Height", 0)
                section.DataField = If(CStr(element.Attribute("DataField")), "")
                For Each item In element.Elements("Control")
                    section.Controls.Add(ARControl.FromLayout(item))
                Next
                Sections.Add(section)
            Next
        End Sub

        Friend Shared Function Inches(element As XElement, name As String, fallback As Single) As Single
            Dim value = CStr(element.Attribute(name))
            Return If(value Is Nothing, fallback, Single.Parse(value, CultureInfo.InvariantCulture))
        End Function

        ''' <summary>Runs the report: fetches every record and lays the sections out on pages.</summary>
        Public Sub Run()
            ' Only DataInitialize, FetchData and the sections' Format events are raised here. The
            ' real engine's ReportStart, ReportEnd, BeforePrint and AfterPrint events have no
            ' counterpart in this stub.
            Document.Pages.Clear()
            Document.Landscape = PageWidth > PageHeight
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim writer As New PageWriter(Me)
            Dim groupHeaders = Sections.OfType(Of GroupHeader).ToList()
            Dim groupFooters = Sections.OfType(Of GroupFooter).ToList()
            Dim groupValues(groupHeaders.Count - 1) As Object
            Dim first = True
            Do
                Dim args As New FetchEventArgs
                RaiseEvent FetchData(Me, args)
                If args.EOF Then Exit Do
                For g As Integer = 0 To groupHeaders.Count - 1
                    Dim value = If(groupHeaders(g).DataField = "", Nothing, Fields(groupHeaders(g).DataField).Value)
                    If first OrElse Not Equals(value, groupValues(g)) Then
                        If Not first AndAlso g < groupFooters.Count Then writer.Write(groupFooters(g))
                        writer.Write(groupHeaders(g))
                        groupValues(g) = value
                    End If
                Next
                For Each detail In Sections.OfType(Of Detail)
                    writer.Write(detail)
                Next
                first = False
            Loop
            If Not first Then
                For Each footer In groupFooters
                    writer.Write(footer)
                Next
            End If
            writer.Finish()
        End Sub

        ''' <summary>Places sections one under another, starting a new page when one does not fit.</summary>
        Private Class PageWriter
            Private ReadOnly mReport As ActiveReport
            Private mPage As Document.Page
            Private mTop As Single

            Public Sub New(report As ActiveReport)
                mReport = report
            End Sub

            Private ReadOnly Property FooterHeight As Single
                Get
                    Return mReport.Sections.OfType(Of PageFooter).Sum(Function(s) s.Height)
                End Get
            End Property

            Public Sub Write(section As Section)
                If mPage Is Nothing Then StartPage()
                section.RaiseFormat()
                If section.Height <= 0 Then Exit Sub
                ' A section keeps the height given by the layout or set in Format. Here no section
                ' grows or shrinks with its content, as CanGrow and CanShrink allow in the real
                ' engine.
                If mTop + section.Height > mReport.PageHeight - mReport.Margin - FooterHeight Then
                    Finish()
                    StartPage()
                End If
                Place(section)
            End Sub

            Private Sub Place(section As Section)
                For Each control In section.Controls
                    If control.Visible Then control.Draw(mPage, mReport, mReport.Margin, mTop)
                Next
                mTop += section.Height
            End Sub

            Private Sub StartPage()
                mPage = New Document.Page(mReport.PageWidth, mReport.PageHeight, mReport.FontName)
                mReport.Document.Pages.Add(mPage)
                mTop = mReport.Margin
                For Each header In mReport.Sections.OfType(Of PageHeader)
                    header.RaiseFormat()
                    Place(header)
                Next
            End Sub

            Public Sub Finish()
                If mPage Is Nothing Then Exit Sub
                mTop = mReport.PageHeight - mReport.Margin - FooterHeight
                For Each footer In mReport.Sections.OfType(Of PageFooter)
                    Place(footer)
                Next
                mPage = Nothing
            End Sub
        End Class

    End Class

    Public Class SectionCollection
        Inherits List(Of Section)

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Section
            Get
                Return Find(Function(s) s.Name = name)
            End Get
        End Property
    End Class

    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly mFields As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(ByVal name As String)
            mFields(name) = New Field With {.Name = name}
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return mFields(name)
            End Get
        End Property

        Public Function Contains(ByVal name As String) As Boolean
            Return mFields.ContainsKey(name)
        End Function
    End Class

    Public MustInherit Class Section
        Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
        Public Property Name As String
        ''' <summary>Height in inches, from the layout; a change made in Format stays for later ones.</summary>
        Public Property Height As Single
        ''' <summary>Field whose change starts a new group (group headers).</summary>
        Public Property DataField As String = ""
        Public ReadOnly Property Controls As New List(Of ARControl)

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    ''' <summary>A control of a section; position and size in inches from the section's top left.</summary>
    Public MustInherit Class ARControl
        Public Property Name As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True

        Friend MustOverride Sub Draw(page As Document.Page, report As ActiveReport, x As Single, y As Single)

        Friend Shared Function FromLayout(element As XElement) As ARControl
            Dim control As ARControl
            If CStr(element.Attribute("Type")) = "Line" Then
                control = New Line With {
                    .X1 = ActiveReport.Inches(element, "X1", 0), .Y1 = ActiveReport.Inches(element, "Y1", 0),
                    .X2 = ActiveReport.Inches(element, "X2", 0), .Y2 = ActiveReport.Inches(element, "Y2", 0),
                    .LineWeight = ActiveReport.Inches(element, "LineWeight", 1)}
            Else
                ' Any control type other than Line or TextBox becomes a Label in this stub, while
                ' the real engine offers further controls such as pictures and shapes.
                Dim text As TextControl = If(CStr(element.Attribute("Type")) = "TextBox", New TextBox, CType(New Label, TextControl))
                text.Text = If(CStr(element.Attribute("Text")), "")
                text.DataField = If(CStr(element.Attribute("DataField")), "")
                text.FontSize = ActiveReport.Inches(element, "FontSize", 9)
                text.FontBold = CStr(element.Attribute("Bold")) = "1"
                text.Alignment = CType([Enum].Parse(GetType(StringAlignment), If(CStr(element.Attribute("Align")), "Near")), StringAlignment)
                control = text
            End If
            control.Name = CStr(element.Attribute("Name"))
            control.Left = ActiveReport.Inches(element, "Left", 0)
            control.Top = ActiveReport.Inches(element, "Top", 0)
            control.Width = ActiveReport.Inches(element, "Width", 0)
            control.Height = ActiveReport.Inches(element, "Height", 0)
            Return control
        End Function
    End Class

    ''' <summary>Text from its field when DataField is set (PageNumber: the page), else its own Text.</summary>
    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property Text As String = ""
        Public Property DataField As String = ""
        Public Property FontSize As Single = 9
        Public Property FontBold As Boolean
        Public Property Alignment As StringAlignment

        Friend Overrides Sub Draw(page As Document.Page, report As ActiveReport, x As Single, y As Single)
            Dim value = Text
            If DataField = "PageNumber" Then
                value = report.Document.Pages.Count.ToString()
            ElseIf DataField <> "" AndAlso report.Fields.Contains(DataField) Then
                value = If(report.Fields(DataField).Value, "").ToString()
            End If
            page.Items.Add(New Document.PageText With {
                .Bounds = New RectangleF(x + Left, y + Top, Width, Height), .Text = value,
                .FontSize = FontSize, .Bold = FontBold, .Alignment = Alignment})
        End Sub
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
    End Class

    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        ''' <summary>Weight in points.</summary>
        Public Property LineWeight As Single = 1

        Friend Overrides Sub Draw(page As Document.Page, report As ActiveReport, x As Single, y As Single)
            page.Items.Add(New Document.PageLine With {.From = New PointF(x + X1, y + Y1), .To = New PointF(x + X2, y + Y2), .Weight = LineWeight})
        End Sub
    End Class

    ''' <summary>Shows a document's pages one under another, scaled to the control's width.</summary>
    Public Class Viewer
        Inherits ScrollableControl

        Private Const C_DPI As Integer = 96
        Private mDocument As Document.Document
        Private ReadOnly mImages As New List(Of Bitmap)

        ''' <summary>
        ''' Pages are shown scaled to the control's width only, with no toolbar, zoom or page
        ''' navigation, unlike the real viewer.
        ''' </summary>
        Public Sub New()
            AutoScroll = True
            DoubleBuffered = True
            BackColor = Color.DimGray
        End Sub

        ''' <summary>The document shown; its pages are drawn once, at 96 dots an inch.</summary>
        Public Property Document As Document.Document
            Get
                Return mDocument
            End Get
            Set(value As Document.Document)
                mDocument = value
                mImages.Clear()
                For Each page In value.Pages
                    Dim image As New Bitmap(CInt(page.Width * C_DPI), CInt(page.Height * C_DPI))
                    image.SetResolution(C_DPI, C_DPI)
                    Using g = Graphics.FromImage(image)
                        g.Clear(Color.White)
                        page.Render(g, C_DPI, C_DPI)
                    End Using
                    mImages.Add(image)
                Next
                PerformLayout()
                Invalidate()
            End Set
        End Property

        Private ReadOnly Property Scale As Single
            Get
                Return If(mImages.Count = 0, 1, CSng((ClientSize.Width - 24) / mImages(0).Width))
            End Get
        End Property

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            AutoScrollMinSize = New Size(0, CInt(mImages.Sum(Function(i) i.Height * Scale + 12)))
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim top As Single = 12 + AutoScrollPosition.Y
            For Each image In mImages
                e.Graphics.DrawImage(image, 12, top, image.Width * Scale, image.Height * Scale)
                top += image.Height * Scale + 12
            Next
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Document

    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public Property Landscape As Boolean

        ''' <summary>Prints every page on the named printer, or on the default printer when the name is empty.</summary>
        Public Sub Print(ByVal printerName As String)
            Using printDocument As New PrintDocument()
                If printerName <> "" Then printDocument.PrinterSettings.PrinterName = printerName
                printDocument.DefaultPageSettings.Landscape = Landscape
                Dim index = 0
                AddHandler printDocument.PrintPage,
                    Sub(sender, e)
                        ' A printer's page unit is 1/100 inch; libgdiplus places text in points there.
                        Pages(index).Render(e.Graphics, 100, 72)
                        index += 1
                        e.HasMorePages = index < Pages.Count
                    End Sub
                printDocument.Print()
            End Using
        End Sub
    End Class

    ''' <summary>One laid-out page: texts and lines placed in inches.</summary>
    Public Class Page
        Public ReadOnly Property Width As Single
        Public ReadOnly Property Height As Single
        Public ReadOnly Property FontName As String
        Public ReadOnly Property Items As New List(Of PageItem)

        Public Sub New(width As Single, height As Single, fontName As String)
            _Width = width
            _Height = height
            _FontName = fontName
        End Sub

        ''' <summary>Draws the page on a Graphics whose page unit is 1/unitsPerInch inch (1/textUnitsPerInch for text).</summary>
        Public Sub Render(ByVal g As Graphics, ByVal unitsPerInch As Single, ByVal textUnitsPerInch As Single)
            For Each item In Items
                item.Render(g, Me, If(TypeOf item Is PageText, textUnitsPerInch, unitsPerInch))
            Next
        End Sub

    End Class

    Public MustInherit Class PageItem
        Friend MustOverride Sub Render(g As Graphics, page As Page, unitsPerInch As Single)
        Friend MustOverride Sub Render(g As XGraphics, page As Page)
    End Class

    Public Class PageText
        Inherits PageItem
        Public Property Bounds As RectangleF
        Public Property Text As String
        Public Property FontSize As Single
        Public Property Bold As Boolean
        Public Property Alignment As StringAlignment

        ' Text is drawn from a point and aligned by its measured size: libgdiplus draws no text into
        ' a layout rectangle when printing.
        Friend Overrides Sub Render(g As Graphics, page As Page, unitsPerInch As Single)
            If Text = "" Then Exit Sub
            Using font As New Font(page.FontName, FontSize, If(Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Point)
                Dim size = g.MeasureString(Text, font)
                Dim x = Bounds.X * unitsPerInch
                Dim spare = Bounds.Width * unitsPerInch - size.Width
                If Alignment = StringAlignment.Center Then x += spare / 2 Else If Alignment = StringAlignment.Far Then x += spare
                g.DrawString(Text, font, Brushes.Black, x, Bounds.Y * unitsPerInch + (Bounds.Height * unitsPerInch - size.Height) / 2)
            End Using
        End Sub

        Friend Overrides Sub Render(g As XGraphics, page As Page)
            Dim font As New XFont(page.FontName, FontSize, If(Bold, XFontStyle.Bold, XFontStyle.Regular), New XPdfFontOptions(PdfFontEncoding.Unicode))
            Dim format As New XStringFormat With {.LineAlignment = XLineAlignment.Center,
                .Alignment = If(Alignment = StringAlignment.Far, XStringAlignment.Far, If(Alignment = StringAlignment.Center, XStringAlignment.Center, XStringAlignment.Near))}
            g.DrawString(Text, font, XBrushes.Black, New XRect(Bounds.X * 72, Bounds.Y * 72, Bounds.Width * 72, Bounds.Height * 72), format)
        End Sub
    End Class

    Public Class PageLine
        Inherits PageItem
        Public Property From As PointF
        Public Property [To] As PointF
        ''' <summary>Weight in points.</summary>
        Public Property Weight As Single

        Friend Overrides Sub Render(g As Graphics, page As Page, unitsPerInch As Single)
            Using pen As New Pen(Color.Black, Weight / 72 * unitsPerInch)
                g.DrawLine(pen, From.X * unitsPerInch, From.Y * unitsPerInch, [To].X * unitsPerInch, [To].Y * unitsPerInch)
            End Using
        End Sub

        Friend Overrides Sub Render(g As XGraphics, page As Page)
            g.DrawLine(New XPen(XColors.Black, Weight), From.X * 72, From.Y * 72, [To].X * 72, [To].Y * 72)
        End Sub
    End Class

End Namespace

Namespace DataDynamics.ActiveReports.Export.Pdf

    ''' <summary>Writes a document's pages as a PDF file through PDFsharp.</summary>
    Public Class PdfExport

        Public Sub Export(ByVal document As Document.Document, ByVal fileName As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New SystemFontResolver
            Using pdf As New PdfDocument()
                For Each page In document.Pages
                    Dim pdfPage = pdf.AddPage()
                    pdfPage.Width = XUnit.FromInch(page.Width)
                    pdfPage.Height = XUnit.FromInch(page.Height)
                    Using g = XGraphics.FromPdfPage(pdfPage)
                        For Each item In page.Items
                            item.Render(g, page)
                        Next
                    End Using
                Next
                pdf.Save(fileName)
            End Using
        End Sub

        ''' <summary>Finds font files through the machine's fontconfig (fc-match).</summary>
        Private Class SystemFontResolver
            Implements IFontResolver

            Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
                Return New FontResolverInfo(familyName, isBold, isItalic)
            End Function

            Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
                Dim info As New ProcessStartInfo("fc-match", "-f %{file} """ & faceName & ":lang=ja""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                Using process = System.Diagnostics.Process.Start(info)
                    Dim file = process.StandardOutput.ReadToEnd()
                    process.WaitForExit()
                    Return System.IO.File.ReadAllBytes(file)
                End Using
            End Function
        End Class

    End Class

End Namespace
