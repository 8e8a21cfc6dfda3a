' Stand-in for the report renderer and its viewer control (Microsoft.Reporting.WinForms), which
' no package serves here. It renders for real from the report definition (RDLC) it is given:
' a page shows the text of each Value element of the definition, a line each, on the page size
' that the device info gives, else on the definition's PageWidth and PageHeight.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports System.Xml.Linq

Namespace Microsoft.Reporting.WinForms
    Public Enum ZoomMode
        FullPage
        PageWidth
        Percent
    End Enum

    Public Enum DisplayMode
        Normal
        PrintLayout
    End Enum

    Public Class Warning
    End Class

    Public Class RenderingCompleteEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Function CreateStreamCallback(name As String, extension As String, encoding As System.Text.Encoding, mimeType As String, willSeek As Boolean) As Stream

    Public Class ReportPageSettings
        Public Property PaperSize As PaperSize
        Public Property Margins As Margins
        Public Property IsLandscape As Boolean
    End Class

    Public MustInherit Class Report
        Private definition As XDocument

        Public Property DisplayName As String

        Public Sub LoadReportDefinition(report As Stream)
            definition = XDocument.Load(report)
        End Sub

        Public Function ListRenderingExtensions() As String()
            ' This returns format names as plain strings, and only PDF and Image. The library's
            ' ListRenderingExtensions returns RenderingExtension objects and lists more formats.
            Return {"PDF", "Image"}
        End Function

        ''' <summary>The definition's page size, in hundredths of an inch.</summary>
        Public Function GetDefaultPageSettings() As ReportPageSettings
            Dim size As SizeF = PageSize(Nothing)
            Return New ReportPageSettings With {
                .PaperSize = New PaperSize("Custom", CInt(size.Width / 0.72), CInt(size.Height / 0.72)),
                .Margins = New Margins(0, 0, 0, 0),
                .IsLandscape = size.Width > size.Height}
        End Function

        ''' <summary>Renders the report as "PDF".</summary>
        Public Function Render(format As String, deviceInfo As String, ByRef mimeType As String, ByRef encoding As String, ByRef fileNameExtension As String, ByRef streams As String(), ByRef warnings As Warning()) As Byte()
            ' This overload renders only PDF and the callback overload only Image, and each shows
            ' just the text of the definition's Value elements. The library renders its formats
            ' through either overload and lays out the whole report.
            If format <> "PDF" Then Throw New NotSupportedException("Rendering extension not supported: " & format)
            Dim size As SizeF = PageSize(deviceInfo)
            Dim output As New MemoryStream()
            Dim doc As New iTextSharp.text.Document(New iTextSharp.text.Rectangle(size.Width, size.Height))
            iTextSharp.text.pdf.PdfWriter.GetInstance(doc, output)
            doc.Open()
            For Each line As String In Lines()
                doc.Add(New iTextSharp.text.Paragraph(line))
            Next
            doc.Add(New iTextSharp.text.Paragraph(" "))
            doc.Close()
            mimeType = "application/pdf"
            fileNameExtension = "pdf"
            streams = New String() {}
            warnings = New Warning() {}
            Return output.ToArray()
        End Function

        ''' <summary>Renders the report as "Image": one page, a PNG written into a stream from createStream.</summary>
        Public Sub Render(format As String, deviceInfo As String, createStream As CreateStreamCallback, ByRef warnings As Warning())
            If format <> "Image" Then Throw New NotSupportedException("Rendering extension not supported: " & format)
            Dim size As SizeF = PageSize(deviceInfo)
            Using page As New Bitmap(CInt(size.Width * 96 / 72), CInt(size.Height * 96 / 72)), g As Graphics = Graphics.FromImage(page), font As New Font(FontFamily.GenericSansSerif, 12, GraphicsUnit.Point)
                g.Clear(Color.White)
                Dim y As Single = 48
                For Each line As String In Lines()
                    g.DrawString(line, font, Brushes.Black, 48, y)
                    y += font.GetHeight(g)
                Next
                page.Save(createStream(DisplayName, "png", Nothing, "image/png", False), Imaging.ImageFormat.Png)
            End Using
            warnings = New Warning() {}
        End Sub

        Private Function Lines() As IEnumerable(Of String)
            If definition Is Nothing Then Throw New InvalidOperationException("A report definition has not been specified")
            Return From v In definition.Descendants() Where v.Name.LocalName = "Value" Select v.Value
        End Function

        ''' <summary>The page size in points, from the device info or else the definition.</summary>
        Private Function PageSize(deviceInfo As String) As SizeF
            Dim info As XElement = If(String.IsNullOrEmpty(deviceInfo), Nothing, XElement.Parse(deviceInfo))
            Return New SizeF(Points(info, "PageWidth", 612), Points(info, "PageHeight", 792))
        End Function

        Private Function Points(info As XElement, name As String, fallback As Single) As Single
            Dim text As String = If(info?.Element(name)?.Value, definition?.Descendants().FirstOrDefault(Function(e) e.Name.LocalName = name)?.Value)
            If String.IsNullOrEmpty(text) Then Return fallback
            Dim unit As String = text.Substring(text.Length - 2)
            Dim number As Single = Single.Parse(text.Substring(0, text.Length - 2), CultureInfo.InvariantCulture)
            Select Case unit
                Case "in" : Return number * 72
                Case "cm" : Return number * 72 / 2.54F
                Case "mm" : Return number * 72 / 25.4F
                Case "pt" : Return number
                Case Else : Throw New FormatException("Unknown size: " & text)
            End Select
        End Function
    End Class

    Public Class LocalReport
        Inherits Report
        Implements IDisposable

        Private ReadOnly subreports As New Dictionary(Of String, Byte())

        Public Property EnableExternalImages As Boolean

        Public Sub LoadSubreportDefinition(reportName As String, report As Stream)
            Dim copy As New MemoryStream()
            report.CopyTo(copy)
            subreports(reportName) = copy.ToArray()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            subreports.Clear()
        End Sub
    End Class

    ''' <summary>Shows the rendered page of its LocalReport, at its zoom.</summary>
    Public Class ReportViewer
        Inherits Panel

        Private ReadOnly page As New PictureBox With {.SizeMode = PictureBoxSizeMode.Zoom}
        Private pageSettings As PageSettings
        Private _zoomMode As ZoomMode = ZoomMode.PageWidth
        Private _zoomPercent As Integer = 100

        Public Event RenderingComplete As EventHandler(Of RenderingCompleteEventArgs)

        Public Sub New()
            AutoScroll = True
            Controls.Add(page)
            LocalReport = New LocalReport
        End Sub

        Public Property LocalReport As LocalReport
        ''' <summary>
        ''' ShowToolBar is only stored and no toolbar exists, whereas the library's viewer shows or
        ''' hides its toolbar by it.
        ''' </summary>
        Public Property ShowToolBar As Boolean = True
        Public Property DisplayMode As DisplayMode = DisplayMode.Normal

        Public Property ZoomMode As ZoomMode
            Get
                Return _zoomMode
            End Get
            Set(value As ZoomMode)
                _zoomMode = value
                ApplyZoom()
            End Set
        End Property

        Public Property ZoomPercent As Integer
            Get
                Return _zoomPercent
            End Get
            Set(value As Integer)
                _zoomPercent = value
                ApplyZoom()
            End Set
        End Property

        Public Sub Reset()
            LocalReport = New LocalReport
            page.Image = Nothing
        End Sub

        Public Sub SetDisplayMode(mode As DisplayMode)
            ' This only records the mode, and nothing here reads DisplayMode. The library's viewer
            ' switches to a print layout preview.
            DisplayMode = mode
        End Sub

        Public Sub SetPageSettings(settings As PageSettings)
            pageSettings = settings
        End Sub

        ''' <summary>Renders the loaded report, shows it, then raises RenderingComplete; with no report loaded it does nothing.</summary>
        Public Sub RefreshReport()
            ' Rendering here runs on the calling thread, so RenderingComplete is raised before
            ' RefreshReport returns. The library's viewer renders in the background and raises the
            ' event later.
            Dim deviceInfo As String = Nothing
            If pageSettings IsNot Nothing Then
                Dim w As Integer = pageSettings.PaperSize.Width, h As Integer = pageSettings.PaperSize.Height
                If pageSettings.Landscape Then
                    Dim t As Integer = w : w = h : h = t
                End If
                deviceInfo = String.Format(CultureInfo.InvariantCulture, "<DeviceInfo><PageWidth>{0}in</PageWidth><PageHeight>{1}in</PageHeight></DeviceInfo>", w / 100, h / 100)
            End If
            Dim rendered As New MemoryStream()
            Try
                LocalReport.Render("Image", deviceInfo, Function(n, x, e, m, s) rendered, Nothing)
            Catch ex As InvalidOperationException
                ' With no definition loaded, the viewer keeps its old page and raises no event.
                ' The library's viewer shows the error message in its display area instead.
                Return
            End Try
            page.Image = Image.FromStream(rendered)
            ApplyZoom()
            RaiseEvent RenderingComplete(Me, New RenderingCompleteEventArgs())
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ApplyZoom()
        End Sub

        Private Sub ApplyZoom()
            If page.Image Is Nothing Then Return
            Dim size As Size = page.Image.Size
            Select Case _zoomMode
                Case ZoomMode.FullPage
                    page.Size = ClientSize
                Case ZoomMode.PageWidth
                    page.Size = New Size(ClientSize.Width, CInt(size.Height * ClientSize.Width / size.Width))
                Case Else
                    page.Size = New Size(size.Width * _zoomPercent \ 100, size.Height * _zoomPercent \ 100)
            End Select
        End Sub
    End Class
End Namespace
