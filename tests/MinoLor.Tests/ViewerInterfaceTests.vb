Imports System.IO
Imports iTextSharp.text.pdf
Imports MinoLor.Interfaces

Public Class ViewerInterfaceTests
    Private Const CR As Char = ChrW(13), SOH As Char = ChrW(1), EOT As Char = ChrW(4), IM As Char = ChrW(255), VM As Char = ChrW(253)

    ''' <summary>A report definition whose page shows each line.</summary>
    Private Shared Function Rdlc(ParamArray lines As String()) As String
        ' Builds a minimal report definition. Each line gets its own textbox, and the page is 8.5
        ' by 11 inches.
        Return "<?xml version=""1.0"" encoding=""utf-8""?><Report xmlns=""http://schemas.microsoft.com/sqlserver/reporting/2008/01/reportdefinition""><Body><ReportItems>" &
            String.Concat(lines.Select(Function(l) "<Textbox><Paragraphs><Paragraph><TextRuns><TextRun><Value>" & l & "</Value></TextRun></TextRuns></Paragraph></Paragraphs></Textbox>")) &
            "</ReportItems></Body><Page><PageHeight>11in</PageHeight><PageWidth>8.5in</PageWidth></Page></Report>"
    End Function

    ''' <summary>The Booking report with two pages: report IDs, settings, definitions, image parms, execute parms.</summary>
    Private Shared Function Booking(Optional settings As String = "", Optional images As String = "", Optional execute As String = "") As Byte()
        ' The message is framed by chars 2 and 3, and IM splits it into sections. The first
        ' section holds the report IDs, then the optional settings, split by CR. The next holds
        ' the three definitions in the same order as the IDs, followed by the image parms and then
        ' the execute parms.
        Return Message(ChrW(2) & "Booking" & CR & "Temp1" & CR & "Temp2" & If(settings = "", "", CR & settings) & IM &
                       Rdlc("Booking") & CR & Rdlc("Page one", "DOE, JOHN", "PHOTO1", "PHOTO2") & CR & Rdlc("Page two") & IM & images & IM & execute & ChrW(3))
    End Function

    Private Shared Function Folder() As String
        ' A new folder for each call, so files from other tests or runs never get in the way.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "viewer" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Private Shared Function PageText(pdf As String) As String()
        Dim reader As New PdfReader(pdf)
        Try
            ' Reads each page's raw content stream as Latin-1. Text drawn on the page then shows
            ' up as literals such as "(Page one)".
            Return Enumerable.Range(1, reader.NumberOfPages).Select(Function(p) Latin1.GetString(reader.GetPageContent(p))).ToArray()
        Finally
            reader.Close()
        End Try
    End Function

    <Fact>
    Public Sub SaveWritesOnePdfOfThePagesAndMergeAddsThemUp()
        Dim dir As String = Folder()
        ' A merge over a longer file ends where the new PDF ends.
        File.WriteAllText(Path.Combine(dir, "merged.pdf"), New String("x"c, 100000))
        ' The execute parms are "1", the format PDF, the file name and the target folder.
        Assert.Equal("C", New ViewerInterface With {.Msg = Booking(execute:="1" & CR & "PDF" & CR & "report.pdf" & CR & dir)}.Execute())
        Dim pages As String() = PageText(Path.Combine(dir, "report.pdf"))
        Assert.Equal(2, pages.Length)
        Assert.Contains("(Page one)", pages(0))
        Assert.Contains("(DOE, JOHN)", pages(0))
        Assert.Contains("(Page two)", pages(1))

        Dim merged As String = Path.Combine(dir, "merged.pdf")
        Dim report As String = Path.Combine(dir, "report.pdf")
        ' In a merge message the source paths are split by SOH, then CR, then the target. Two
        ' copies of the two-page report should give 4 pages.
        Assert.Equal("C", New ViewerInterface With {.ExecMode = ViewerInterface.ExecuteMode.MergePdf, .Msg = Message(ChrW(2) & report & SOH & report & CR & merged & ChrW(3))}.Execute())
        Assert.Equal(4, PageText(merged).Length)
        ' The 100000-byte junk written earlier must not survive after the new PDF's end.
        Assert.EndsWith("%%EOF", File.ReadAllText(merged).TrimEnd())
    End Sub

    <Fact>
    Public Sub PhotosGoIntoTheReportDefinitions()
        Dim dir As String = Folder()
        ' Each photo lies in a subfolder named by the last two digits of its ID, so 12345 goes
        ' under 45.
        SaveImage(Path.Combine(dir, "photos", "45", "12345.jpg"), Drawing.Color.Blue)
        SaveImage(Path.Combine(dir, "photos", "46", "12346.jpg"), Drawing.Color.Red)
        ' The first photo is expected under all-users application data, named after the report ID
        ' Temp1, with forward slashes.
        Dim photo As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData, "Temp1.jpg").Replace("\", "/")
        ' Two photos on one page, each with its own folder and file name.
        Dim folders As String = Path.Combine(dir, "photos") & EOT & Path.Combine(dir, "photos")
        ' The image parms are the image names split by EOT, then SOH, the folders split by EOT,
        ' then SOH, the IDs split by EOT, in matching order.
        Dim reply As String = New ViewerInterface With {.Msg = Booking(images:="PHOTO1" & EOT & "PHOTO2" & SOH & folders & SOH & "12345" & EOT & "12346", execute:="1" & CR & "PDF" & CR & "report.pdf" & CR & dir)}.Execute()
        Assert.Equal("C", reply)
        Assert.Contains(Path.GetFileName(photo), PageText(Path.Combine(dir, "report.pdf"))(0))
        Assert.Contains("Temp2.jpg", PageText(Path.Combine(dir, "report.pdf"))(0))
        ' The copied photo is removed once the report is done.
        Assert.False(File.Exists(photo))
    End Sub

    ''' <summary>
    ''' The folder where files from the printer named PDF are expected to appear.
    ''' </summary>
    Private Shared ReadOnly Printed As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Private Shared Function PrintedCount() As Integer
        Return If(Directory.Exists(Printed), Directory.GetFiles(Printed).Length, 0)
    End Function

    ''' <summary>Waits for the PDF printer's next file and returns its page count.</summary>
    Private Shared Function PagesPrinted(before As Integer) As Integer
        Dim until As DateTime = Now.AddSeconds(60)
        ' Polls every half second, for up to 60 seconds, until the file count changes from the
        ' count taken before the call.
        While PrintedCount() = before AndAlso Now < until
            Threading.Thread.Sleep(500)
        End While
        ' The extra second lets the new file finish writing before it is opened. The newest file
        ' by write time is read.
        Threading.Thread.Sleep(1000)
        Dim reader As New PdfReader(New DirectoryInfo(Printed).GetFiles().OrderBy(Function(f) f.LastWriteTime).Last().FullName)
        Try
            Return reader.NumberOfPages
        Finally
            reader.Close()
        End Try
    End Function

    <Fact>
    Public Sub PrintGoesToTheNamedPrinterOrRepliesNotFound()
        Dim before As Integer = PrintedCount()
        ' With a Printer set and no execute parms, the two pages are printed without a form.
        Assert.Equal("C", New ViewerInterface With {.Printer = "PDF", .Msg = Booking()}.Execute())
        Assert.Equal(2, PagesPrinted(before))

        ' The settings are "0", "0" and the printer name, split by SOH. An unknown printer is
        ' named in capitals in the error reply.
        Assert.Equal("E" & VM & "NO SUCH PRINTER NOT Found.", New ViewerInterface With {.Msg = Booking(settings:="0" & SOH & "0" & SOH & "No Such Printer")}.Execute())
    End Sub

    <Fact>
    Public Sub ViewPagesThroughTheReportAndEmailsIt()
        Dim outbox As String = Folder()
        ' The emailed report is expected in a single new subfolder of this folder.
        Environment.SetEnvironmentVariable("MAPI_OUTBOX", outbox)
        Dim pages As New List(Of String)
        ' Registered before Execute, because Execute blocks while the form is open. The timer
        ' fires inside Execute's own wait loop.
        WhenOpen("RVForm",
                 Sub(f)
                     Dim menu As MenuStrip = f.MainMenuStrip
                     ' The current-page box and the range box together read "1 of 2".
                     pages.Add(menu.Items("CurrPageToolStripTextBox").Text & menu.Items("PageRangeToolStripTextBox").Text)
                     menu.Items("NextToolStripMenuItem").PerformClick()
                     pages.Add(menu.Items("CurrPageToolStripTextBox").Text & menu.Items("PageRangeToolStripTextBox").Text)
                     ' The print dialog: two copies.
                     WhenOpen("", Sub(d)
                                      ' Two copies of the two pages make the 4 pages checked at
                                      ' the end.
                                      Descendants(d).OfType(Of NumericUpDown)().Single().Value = 2
                                      Descendants(d).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                  End Sub)
                     menu.Items("PrintToolStripMenuItem").PerformClick()
                     menu.Items("EmailStripMenuItem").PerformClick()
                     ' Closing the form ends the wait inside Execute.
                     f.Close()
                 End Sub)

        Dim before As Integer = PrintedCount()
        Assert.Equal("C", New ViewerInterface With {.Msg = Booking()}.Execute())

        ' Rethrows any exception caught in a form step, so a failed step fails this test.
        CheckSteps()
        Assert.Equal({"1 of 2", "2 of 2"}, pages)
        Dim sent As String = Directory.GetDirectories(outbox).Single()
        Assert.Equal(2, PageText(Path.Combine(sent, "Booking.pdf")).Length)
        Assert.Equal(4, PagesPrinted(before))
    End Sub

    Private Shared Function Descendants(c As Control) As IEnumerable(Of Control)
        ' Lists every nested control depth first, each one before its children.
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    <Fact>
    Public Sub MessageWithoutFramingIsBad()
        ' Without the chars 2 and 3 around it, the message is rejected.
        Assert.Equal("E" & VM & "ERROR: Bad Message Received", New ViewerInterface With {.Msg = Message("Booking" & IM & Rdlc("Booking"))}.Execute())
    End Sub
End Class
