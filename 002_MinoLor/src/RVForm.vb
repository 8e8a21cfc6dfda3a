' Shows a report that is stored as a list of report definitions, one per page, and builds PDF,
' e-mail and print output from the same list. RVReportList holds each definition as bytes. The
' page box is one-based, while CurrBatch is the zero-based index of the definition last loaded.
' Moving to a page loads it into whichever of the two viewers is hidden, and that viewer's
' RenderingComplete handler shows it and hides the other, so the old page stays on screen while
' the new one renders. Export and e-mail render every definition to PDF and merge the results with
' iTextSharp through a scratch file, while print renders them to in-memory EMF streams that go to
' rptPrint. All three share one Pbar window and poll the pbarPause and pbarCancel flags between
' pages.
Imports System.Text
Imports System.IO
Imports System.Threading
Imports System.Drawing.Printing
Imports Microsoft.Reporting.WinForms
Imports iTextSharp.text.pdf
Imports iTextSharp.text

Friend Class RVForm

    ''' <summary>
    ''' Overwritten from the registry on every OpenEmail call, so a value set beforehand only
    ''' reaches the first log line there.
    ''' </summary>
    Private priv_usingOutlook As Boolean = False            'Default set to false

    ''' <summary>
    ''' Progress window shared by export, e-mail and print; it is created once in the constructor,
    ''' then only shown and hidden, and released when the form closes.
    ''' </summary>
    Private WithEvents pb As Pbar

    ''' <summary>
    ''' Zero-based index into RVReportList of the definition last loaded into a viewer; the page box
    ''' shows CurrBatch + 1, and Prev and Next work out their targets from it.
    ''' </summary>
    Private CurrBatch As Integer = 0

    ''' <summary>
    ''' Zoom state shared by both viewers and applied again after each Reset, so switching pages
    ''' keeps the chosen zoom.
    ''' </summary>
    Private priv_zoomMode As ZoomMode = ZoomMode.FullPage
    Private priv_zoomPercent As Int32 = 100

    'HCSD2153 Email code
    Private priv_emailFiles As List(Of String)

    ''' <summary>
    ''' Page size in hundredths of an inch, used only for printing: 1100 and 800 become 11in and 8in
    ''' in the EMF device info, and are swapped when the report is landscape.
    ''' </summary>
    Private priv_length As Integer = 1100
    Private priv_width As Integer = 800
    Private priv_printer As String = Nothing
    ''' <summary>
    ''' Kept as Booleans but exposed as text through rptLandscape and rptDuplex.
    ''' </summary>
    Private priv_landscape As Boolean = False
    Private priv_duplex As Boolean = False

    ''' <summary>
    ''' Applied to both viewers once, at load.
    ''' </summary>
    Private priv_displayMode As Microsoft.Reporting.WinForms.DisplayMode = Microsoft.Reporting.WinForms.DisplayMode.PrintLayout

    ''' <summary>
    ''' Wrap the two viewers so that closing the form can dispose them and request a garbage
    ''' collection.
    ''' </summary>
    Private rvd1 As ReportViewerDisposer
    Private rvd2 As ReportViewerDisposer


    ''' <summary>
    ''' Builds the disposers before any viewer is used and creates the single Pbar window that every
    ''' output path reuses.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()       'This initializes the screen component
        ' Add any initialization after the InitializeComponent() call.

        rvd1 = New ReportViewerDisposer(ReportViewer1)
        rvd2 = New ReportViewerDisposer(ReportViewer2)

        priv_zoomMode = ZoomMode.FullPage
        priv_zoomPercent = 100
        priv_emailFiles = New List(Of String)       'HCSD2153
        pb = New Pbar()

    End Sub

    ''' <summary>
    ''' Disposes both viewers through their wrappers, drops every reference to them, and sets the
    ''' shared fin flag to True.
    ''' </summary>
    Private Sub RVForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        rvd1.CollectGarbageOnDispose = True
        rvd1.Dispose()
        rvd1 = Nothing

        ReportViewer1 = Nothing

        rvd2.CollectGarbageOnDispose = True
        rvd2.Dispose()
        rvd2 = Nothing

        ReportViewer2 = Nothing

        fin = True

        pb = Nothing

    End Sub

    Public Property UsingOutlook() As Boolean
        Get
            Return priv_usingOutlook
        End Get
        Set(value As Boolean)
            priv_usingOutlook = value
        End Set
    End Property

    Public Property displayMode() As Microsoft.Reporting.WinForms.DisplayMode
        Get
            Return priv_displayMode
        End Get
        Set(value As Microsoft.Reporting.WinForms.DisplayMode)
            priv_displayMode = value
        End Set
    End Property

    Public Property rptLength() As Integer
        Get
            Return priv_length
        End Get
        Set(value As Integer)
            Try
                priv_length = value
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Property rptWidth() As Integer
        Get
            Return priv_width
        End Get
        Set(value As Integer)
            Try
                priv_width = value
            Catch ex As Exception
            End Try
        End Set
    End Property

    'Exposes the duplex and printer properties
    Public Property rptPrinter() As String
        Get
            Return priv_printer
        End Get
        Set(value As String)
            Try
                priv_printer = value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Exposes a Boolean as text: the getter returns "True" or "False", and the setter converts
    ''' with CBool, so a string such as "yes" throws inside the Try and leaves the old value in
    ''' place.
    ''' </summary>
    Public Property rptLandscape() As String
        Get
            Return CStr(priv_landscape)
        End Get
        Set(value As String)
            Try
                priv_landscape = CBool(value)
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same text form as rptLandscape; the duplex menu items assign the Boolean True or False,
    ''' which VB turns into "True" or "False" before CBool reads it back.
    ''' </summary>
    Public Property rptDuplex() As String
        Get
            Return CStr(priv_duplex)
        End Get
        Set(value As String)
            Try
                priv_duplex = CBool(value)
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Sets the duplex menu from rptDuplex, loads the first definition into ReportViewer1 and
    ''' prepares ReportViewer2 without a definition. RVReportList must hold at least one entry,
    ''' because Item(0) is read unconditionally.
    ''' </summary>
    Private Sub RVForm_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        WriteToLog("Loading RVForm", 1)
        ' Only one duplex item is visible at a time, the one naming the current state; clicking it
        ' switches to the other state.
        If CBool(rptDuplex) Then
            DuplexOffToolStripMenuItem.Visible = False
            DuplexOnToolStripMenuItem.Visible = True
        Else
            DuplexOnToolStripMenuItem.Visible = False
            DuplexOffToolStripMenuItem.Visible = True
        End If
        MenuStrip1.Refresh()


        ' Shows the total next to the page box, for example " of 12".
        PageRangeToolStripTextBox.Text = " of " & RVReportList.Count

        'Always display the first page initially
        WriteToLog("Show Viewer: " & CurrBatch, 1)
        Me.Show()
        ' Reset clears the earlier definition and viewer settings, which is why zoom, display mode
        ' and external images are set after it.
        ReportViewer1.Reset()

        ReportViewer1.LocalReport.DisplayName = ReportName

        ReportViewer1.ZoomMode = priv_zoomMode
        ReportViewer1.ZoomPercent = priv_zoomPercent
        ReportViewer1.SetDisplayMode(priv_displayMode)

        ' Lets the report show images referenced from outside the definition.
        ReportViewer1.LocalReport.EnableExternalImages = True

        ReportViewer1.Show()
        ReportViewer1.LocalReport.LoadReportDefinition(New System.IO.MemoryStream(RVReportList.Item(0)))
        ReportViewer1.RefreshReport()
        'Set the viewers for the batches

        ReportViewer2.LocalReport.DisplayName = ReportName
        ReportViewer2.ZoomMode = priv_zoomMode
        ReportViewer2.ZoomPercent = priv_zoomPercent
        ReportViewer2.LocalReport.EnableExternalImages = True
        ReportViewer2.SetDisplayMode(priv_displayMode)
        ' Setting the text raises TextChanged. With the value 1 and CurrBatch 0, 1 - 1 equals
        ' CurrBatch, so nothing is reloaded, but the handler still enables or disables First,
        ' Prev, Next and Last.
        CurrPageToolStripTextBox.Text = 1
        ReportViewer2.RefreshReport()

    End Sub

    ''' <summary>
    ''' Index 0 fits page width, index 1 fits the whole page, and indexes 2 to 8 pick fixed
    ''' percentages from 500 down to 25. Any other index, including -1 for no selection, falls back
    ''' to whole page at 100.
    ''' </summary>
    Private Sub ZoomToolStripMenuItem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ZoomToolStripMenuItem.SelectedIndexChanged

        Select Case ZoomToolStripMenuItem.SelectedIndex
            Case 0
                priv_zoomMode = ZoomMode.PageWidth
                priv_zoomPercent = 100
            Case 1
                priv_zoomMode = ZoomMode.FullPage
                priv_zoomPercent = 100
            Case Else
                priv_zoomMode = ZoomMode.Percent
                Select Case ZoomToolStripMenuItem.SelectedIndex
                    Case 2
                        priv_zoomPercent = 500
                    Case 3
                        priv_zoomPercent = 200
                    Case 4
                        priv_zoomPercent = 150
                    Case 5
                        priv_zoomPercent = 100
                    Case 6
                        priv_zoomPercent = 75
                    Case 7
                        priv_zoomPercent = 50
                    Case 8
                        priv_zoomPercent = 25
                    Case Else
                        priv_zoomMode = ZoomMode.FullPage
                        priv_zoomPercent = 100
                End Select
        End Select

        ' Applied to both viewers so the hidden one matches when it is swapped in; errors from the
        ' viewers are ignored, and the fields keep the new values for the next page load.
        Try
            ReportViewer1.ZoomMode = priv_zoomMode
            ReportViewer1.ZoomPercent = priv_zoomPercent
            ReportViewer2.ZoomMode = priv_zoomMode
            ReportViewer2.ZoomPercent = priv_zoomPercent
        Catch ex As Exception

        End Try

    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        ' Shown modeless, so the report form stays usable.
        Dim frmA As New frmAbout
        frmA.Show()
    End Sub

    ''' <summary>
    ''' Navigation only writes the page box; TextChanged does the range checks, the button states
    ''' and the loading.
    ''' </summary>
    Private Sub FirstToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FirstToolStripMenuItem.Click

        CurrPageToolStripTextBox.Text = 1

    End Sub

    Private Sub LastToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LastToolStripMenuItem.Click

        CurrPageToolStripTextBox.Text = RVReportList.Count


    End Sub

    ''' <summary>
    ''' CurrBatch is zero-based, so writing it as a one-based page steps back by one: with page 4 on
    ''' screen, CurrBatch is 3 and the box becomes 3.
    ''' </summary>
    Private Sub PrevToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrevToolStripMenuItem.Click

        CurrPageToolStripTextBox.Text = CurrBatch

    End Sub

    ''' <summary>
    ''' Adding 2 turns the zero-based CurrBatch into the following one-based page: with page 4
    ''' shown, CurrBatch is 3 and the box becomes 5.
    ''' </summary>
    Private Sub NextToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles NextToolStripMenuItem.Click

        CurrPageToolStripTextBox.Text = CurrBatch + 2

    End Sub

    ''' <summary>
    ''' Checks the one-based page in the box and updates the navigation buttons. When the page
    ''' differs from CurrBatch + 1, it loads that definition into the hidden viewer.
    ''' </summary>
    Private Sub CurrPageToolStripTextBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles CurrPageToolStripTextBox.TextChanged

        Dim PageChk As Boolean

        ' Int throws on non-numeric text such as "" or "abc", so the box is reset to 1; PageChk
        ' only serves as the parse probe.
        Try
            PageChk = Int(CurrPageToolStripTextBox.Text)
        Catch ex As Exception
            ' Writing Text inside this handler raises TextChanged again. The nested call does the
            ' range checks and the loading, and when control returns here the text already holds
            ' the corrected value, so CurrBatch matches and nothing is loaded twice.
            CurrPageToolStripTextBox.Text = 1
        End Try


        If IsNumeric(CurrPageToolStripTextBox.Text) Then
            ' The text is compared with numbers through VB's implicit conversion, so "07" counts
            ' as 7. Out-of-range values are rewritten, which re-enters this handler; with 12
            ' entries, typing 15 becomes 12.
            Dim maxPage As Integer = RVReportList.Count

            'Sanity checks
            If CurrPageToolStripTextBox.Text < 1 Then CurrPageToolStripTextBox.Text = 1
            If CurrPageToolStripTextBox.Text > maxPage Then CurrPageToolStripTextBox.Text = maxPage

            ' First and Prev are disabled on page 1, and Next and Last are disabled on the last
            ' page or when there is only one entry.
            If CurrPageToolStripTextBox.Text = 1 Then
                FirstToolStripMenuItem.Enabled = False
                PrevToolStripMenuItem.Enabled = False
            Else
                FirstToolStripMenuItem.Enabled = True
                PrevToolStripMenuItem.Enabled = True
            End If

            If CurrPageToolStripTextBox.Text = maxPage Or RVReportList.Count = 1 Then
                NextToolStripMenuItem.Enabled = False
                LastToolStripMenuItem.Enabled = False
            Else
                NextToolStripMenuItem.Enabled = True
                LastToolStripMenuItem.Enabled = True
            End If

            CurrPageToolStripTextBox.Enabled = True
            ' With a single entry there is nothing to navigate to, so the page box itself is
            ' locked.
            If RVReportList.Count = 1 Then CurrPageToolStripTextBox.Enabled = False

            ' Subtracting 1 maps the one-based box to a zero-based index; if the result equals
            ' CurrBatch, the requested page is already loaded.
            If CurrPageToolStripTextBox.Text - 1 <> CurrBatch Then

                ' The visible viewer keeps showing the current page while the hidden one resets
                ' and renders the requested definition; that viewer's RenderingComplete handler
                ' then swaps which one is visible.
                If ReportViewer1.Visible Then
                    ReportViewer2.Reset()
                    ReportViewer2.ZoomMode = priv_zoomMode
                    ReportViewer2.ZoomPercent = priv_zoomPercent

                    ReportViewer2.LocalReport.DisplayName = ReportName
                    ReportViewer2.LocalReport.EnableExternalImages = True
                    ReportViewer2.LocalReport.LoadReportDefinition(New System.IO.MemoryStream(RVReportList.Item(CurrPageToolStripTextBox.Text - 1)))
                    ReportViewer2.RefreshReport()    'Load the reports
                Else
                    ReportViewer1.Reset()
                    ReportViewer1.ZoomMode = priv_zoomMode
                    ReportViewer1.ZoomPercent = priv_zoomPercent

                    ReportViewer1.LocalReport.DisplayName = ReportName
                    ReportViewer1.LocalReport.EnableExternalImages = True
                    ReportViewer1.LocalReport.LoadReportDefinition(New System.IO.MemoryStream(RVReportList.Item(CurrPageToolStripTextBox.Text - 1)))
                    ReportViewer1.RefreshReport()    'Load the reports
                End If

                ' Updated as soon as loading starts, not when rendering finishes, so Prev and Next
                ' count from the requested page.
                CurrBatch = CurrPageToolStripTextBox.Text - 1
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs when ReportViewer1 finishes drawing the page it was given and makes it the visible
    ''' viewer; the ReportViewer2 handler below mirrors this.
    ''' </summary>
    Private Sub ReportViewer1_RenderingComplete(sender As Object, e As RenderingCompleteEventArgs) Handles ReportViewer1.RenderingComplete

        ReportViewer1.Show()        'Show the viewer that is preloaded with the next page
        ReportViewer2.Hide()        'Hide the last made active report viewer
    End Sub

    Private Sub ReportViewer2_RenderingComplete(sender As Object, e As RenderingCompleteEventArgs) Handles ReportViewer2.RenderingComplete

        ReportViewer2.Show()        'Show the viewer that is preloaded with the next page
        ReportViewer1.Hide()        'Hide the last made active report viewer

    End Sub

    ''' <summary>
    ''' Merges every definition into one PDF named after ReportName in the temp folder, passes it to
    ''' OpenEmail, and deletes it in Finally once OpenEmail returns, including after a cancel or an
    ''' error. The form stays disabled the whole time.
    ''' </summary>
    Private Sub EmailStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailStripMenuItem.Click

        Dim LclReportEmail As LocalReport = New LocalReport
        Dim fs As IO.FileStream = Nothing
        Dim warnings() As Warning = Nothing
        Dim streamIds() As String = Nothing
        Dim mimeTyp As String = Nothing
        Dim encd As String = Nothing
        Dim fnExt As String = Nothing
        Dim devInfo As String = Nothing    'Need page height and width
        Dim bytes() As Byte = Nothing
        Dim pgCnt As Integer = -1
        ' Two temp paths: eMailFolder becomes Temp.pdf and holds one rendered definition at a
        ' time, and eMailPath becomes the merged attachment.
        Dim eMailFolder As String = My.Computer.FileSystem.SpecialDirectories.Temp       'This is a throw away container for the tmp file
        Dim eMailPath As String = My.Computer.FileSystem.SpecialDirectories.Temp         'This is the folder path where what is left becomes the email attachment

        LclReportEmail.EnableExternalImages = True
        LclReportEmail.DisplayName = ReportName

        'Set page to landscape
        If ReportViewer1.LocalReport.GetDefaultPageSettings.IsLandscape Then
            ' Letter-size landscape output when the definition currently in ReportViewer1 is
            ' landscape; otherwise devInfo stays Nothing and each definition's own page settings
            ' apply.
            devInfo = "<DeviceInfo><PageHeight>8.5in</PageHeight><PageWidth>11in</PageWidth></DeviceInfo>"
        End If

        Try
            Me.Enabled = False

            'Replace the temp file with the file that will be attached to the email.
            If Directory.Exists(eMailPath) Then

                ' The progress window is shown and given a moment to paint before the blocking
                ' render loop starts.
                pb.ProgressBar1.Value = 0
                pb.TextBox1.Text = "Building PDF email attachment file..."
                pb.TextBox1.Refresh()
                pb.BntPauRes.Text = "Pause"
                pb.Refresh()
                pb.Opacity = 100.0
                pb.ProgressBar1.Value = 0
                pb.Show()
                Application.DoEvents()
                Thread.Sleep(50)

                Dim reader As PdfReader = Nothing
                Dim sourceDocument As Document = Nothing
                Dim pdfCopyProvider As PdfCopy = Nothing
                Dim importedPage As PdfImportedPage = Nothing
                Dim RptNm As New StringBuilder()
                RptNm.Append(ReportName)
                ' Slashes would be read as folder separators in the file name, so they become
                ' underscores.
                RptNm.Replace("/", "_")
                eMailFolder = eMailFolder & "\Temp.pdf"
                eMailPath = eMailPath & "\" & RptNm.ToString & ".pdf"
                Dim fs2 As FileStream = Nothing
                'Create a temp file that will be merged together to the email attachment file
                'Loop through the page array and process each page

                Dim prgCnt As Integer = RVReportList.Count
                ' Progress per page on a 0 to 100 bar. Below 100 entries, each page adds 100 /
                ' count, rounded to an Integer with halves going to even, plus 1 whenever pgCnt is
                ' a multiple of 100 / (100 - count). With 40 entries that is 2 per page plus 1 on
                ' every second page: 40 × 2 + 20 = 100. From 100 entries on, a page adds 1 when
                ' pgCnt is a multiple of count / 100.
                Dim pbval As Integer = prgCnt / 100
                Dim pbc As Integer = 0

                If prgCnt < 100 Then
                    pbval = 100 / prgCnt
                    pbc = 100 / (100 - prgCnt)
                End If

                ' Clears any pause or cancel left over from an earlier run before the loop starts
                ' polling them.
                pbarCancel = False  'Reset pb canceled variable
                pbarPause = False

                For Each bts In RVReportList

                    pgCnt = pgCnt + 1

                    Try
                        ' While paused, DoEvents keeps the progress window responsive so it can
                        ' resume or cancel; the loop ends as soon as cancel is set.
                        Do While pbarPause And pbarCancel = False
                            Application.DoEvents()
                            Threading.Thread.Sleep(50)
                        Loop

                        ' Cancel removes both temp files and leaves the handler; Exit Sub inside
                        ' the Try still runs the Finally block, which hides the progress window
                        ' and re-enables the form.
                        If pbarCancel Then

                            'If the user presses cancel button clean up
                            If reader IsNot Nothing Then
                                reader.Close()
                            End If
                            If sourceDocument IsNot Nothing Then
                                sourceDocument.Close()
                            End If
                            If IO.File.Exists(eMailFolder) Then
                                IO.File.Delete(eMailFolder)
                            End If
                            If IO.File.Exists(eMailPath) Then
                                IO.File.Delete(eMailPath)
                            End If
                            If fs2 IsNot Nothing Then
                                fs2.Close()
                                fs2.Dispose()
                                fs2 = Nothing
                                bytes = Nothing
                            End If

                            'Get out of the work area when the cancel is pressed on the progress bar
                            Exit Sub

                        End If

                        ' A step past the bar's maximum throws, and the Try blocks here swallow it
                        ' so a progress error never stops the PDF build.
                        If RVReportList.Count < 100 Then
                            pb.ProgressBar1.Value += pbval
                            Try
                                If pgCnt Mod pbc = 0 Then
                                    pb.ProgressBar1.Value += 1
                                End If

                            Catch ex As Exception

                            End Try
                        Else
                            Try
                                If pgCnt Mod pbval = 0 Then
                                    pb.ProgressBar1.Value += 1
                                End If

                            Catch ex As Exception

                            End Try
                        End If


                        If pgCnt >= prgCnt Then
                            pb.ProgressBar1.Value = 100
                        End If
                    Catch ex As Exception

                    End Try
                    ' Each entry is a complete definition, so LocalReport renders it to a
                    ' self-contained PDF byte array.
                    LclReportEmail.LoadReportDefinition(New System.IO.MemoryStream(bts))
                    bytes = LclReportEmail.Render("PDF", devInfo, mimeTyp, encd, fnExt,
                                  streamIds, warnings)


                    ' On the first entry the rendered PDF is written to the output path only so
                    ' PdfReader can read its first page size for the Document. FileMode.Create
                    ' then truncates that same file to make it the PdfCopy target, and the entry
                    ' is merged below like every other.
                    If pgCnt = 0 Then
                        fs = New IO.FileStream(eMailPath, FileMode.Create)
                        fs.Write(bytes, 0, bytes.Length)
                        fs.Close()

                        reader = New PdfReader(eMailPath)
                        sourceDocument = New Document(reader.GetPageSizeWithRotation(1))
                        reader.Close()
                        pdfCopyProvider = New PdfCopy(sourceDocument, New System.IO.FileStream(eMailPath, FileMode.Create))
                        sourceDocument.Open()

                    End If

                    ' Every entry, the first included, goes through Temp.pdf so that its pages can
                    ' be imported into the copy.
                    fs2 = New IO.FileStream(eMailFolder, FileMode.Create)
                    fs2.Write(bytes, 0, bytes.Length)
                    reader.Close()
                    fs2.Close()

                    reader = New PdfReader(eMailFolder)

                    ' PdfReader numbers pages from 1; every page of this entry is appended in
                    ' order, so the attachment follows RVReportList order.
                    For i As Integer = 1 To reader.NumberOfPages
                        importedPage = pdfCopyProvider.GetImportedPage(reader, i)
                        pdfCopyProvider.AddPage(importedPage)
                    Next

                    reader.Close()

                    'Delete and clean up
                    IO.File.Delete(eMailFolder)

                    fs2.Close()
                    fs2.Dispose()
                    fs2 = Nothing
                    bytes = Nothing
                    ' Lets the progress window's buttons react between entries.
                    Application.DoEvents()
                Next

                pb.ProgressBar1.Value = 100

                'Clean up
                sourceDocument.Close()
                reader.Close()
                ' The merged file is only complete after these closes, which is why the path is
                ' added for mailing afterwards.
                pdfCopyProvider.Close()

                If IO.File.Exists(eMailFolder) Then
                    IO.File.Delete(eMailFolder)
                End If
                'HCSD2153 Add eMailPath to the email attachment
                priv_emailFiles.Add(eMailPath)

            Else
                ' Without a temp folder nothing is built; Exit Sub still runs the Finally block.
                WriteToLog("Directory (" & eMailPath & ") does not exist.", 1)
                Exit Sub
            End If

            pb.Hide()
            WriteToLog("Open Email with " & eMailFolder, 1)
            'HCSD2153 Email code    
            OpenEmail(priv_emailFiles)

            WriteToLog("Back from Open Email", 1)

        Catch ex As Exception
            WriteToLog("Render or Save ERROR: " & ex.Message, 1)

        Finally

            warnings = Nothing
            streamIds = Nothing
            mimeTyp = Nothing
            encd = Nothing
            fnExt = Nothing
            devInfo = Nothing
            'HCSD2153 Email code
            For Each f In priv_emailFiles
                ' Each attachment is deleted here, after OpenEmail returns, so the mail program
                ' must already hold the file by then.
                If IO.File.Exists(f) Then
                    IO.File.Delete(f)
                End If
            Next
            ' Cleared so the next e-mail starts with no attachments.
            priv_emailFiles.Clear()
            pb.Hide()
            LclReportEmail.Dispose()

            Me.Enabled = True
        End Try

    End Sub

    'HCSD2153 Email code
    ' Allows multiple email attachments.
    Public Sub OpenEmail(ByVal FilePath As List(Of String))
        ' Returns without doing anything for an empty list; the attachments themselves are read
        ' from priv_emailFiles, which is the list the e-mail menu handler passes in.
        If FilePath.Count = 0 Then Return

        ' TopMost is dropped while the mail window is open so it can appear above this form, and
        ' restored afterwards on every path.
        Dim TmpTopMost As Boolean = TopMost
        TopMost = False
        WriteToLog("In OpenEmail ; Using Outlook: " & UsingOutlook, 1)

        ' The default value of this key names the default mail client; a missing key gives
        ' Nothing, which compares unequal, so the MAPI path is taken.
        Dim DefaultEmailClient As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Clients\Mail", Nothing, Nothing)
        UsingOutlook = (DefaultEmailClient = "Microsoft Outlook")
        WriteToLog("usingOutlook: " & UsingOutlook, 1)

        If UsingOutlook Then
            'Use Outlook code
            Try
                WriteToLog("Create Outlook Object", 1)
                ' Late-bound automation. CreateItem(0) asks for a mail item in the Outlook object
                ' model, and Display(True) shows it modally, so control returns only once the user
                ' closes it.
                Dim outlook As Object = CreateObject("Outlook.Application")
                If outlook IsNot Nothing Then
                    Dim message As Object ' Defined late bound because Outlook may not be present.
                    message = outlook.CreateItem(0)
                    message.To = ""
                    message.subject = "RENVIDEX Report Viewer"
                    message.body = "This is a file produced from the RENVIDEX Report Viewer"
                    For Each attachment As String In priv_emailFiles
                        message.Attachments.Add(attachment)
                    Next
                    message.Display(True)
                End If
            Catch e As Exception
                WriteToLog("Outlook Error: " & e.Message, 1)
                ' An Outlook failure is reported to the user and does not fall back to MAPI.
                MsgBox("Create Outlook Object Error: " & e.Message)
                TopMost = TmpTopMost
            End Try
            TopMost = TmpTopMost
            Return
        End If

        'Use internal e-mail code
        Dim MAPISession1 As AxMSMAPI.AxMAPISession = New AxMSMAPI.AxMAPISession()
        ' CreateControl creates the ActiveX control without placing it on the form, so its methods
        ' can be called.
        MAPISession1.CreateControl()

        'If the login is successful then load the Email form and have the user click on Message and Compose
        If (EMailLogOn(MAPISession1) = True) Then

            Try

                Dim MAPIMessages1 As AxMSMAPI.AxMAPIMessages = New AxMSMAPI.AxMAPIMessages()
                MAPIMessages1.CreateControl()

                WriteToLog("Mapi Message", 1)
                With MAPIMessages1
                    ' The message control works inside the session opened by EMailLogOn, so
                    ' SessionID is copied before Compose.
                    .SessionID = MAPISession1.SessionID
                    .Compose()
                    .MsgSubject = "RENVIDEX Report Viewer"
                    .MsgNoteText = " "
                    ' Starting at -1 makes the first attachment index 0; each file takes the next
                    ' index and uses the same number as its position.
                    Dim attachmentCount As Integer = -1
                    For Each attachment As String In priv_emailFiles
                        attachmentCount += 1
                        .AttachmentIndex = attachmentCount
                        .AttachmentPosition = attachmentCount
                        .AttachmentPathName = attachment
                    Next
                    'Will bring up the email program and the user will need to press send
                    .Send(True)
                End With

                'Clean up the email
                EmailLogOff(MAPISession1)
            Catch ex As Exception
                WriteToLog("Mapi Email Error: " & ex.Message, 1)
                EmailLogOff(MAPISession1)
                TopMost = TmpTopMost
            End Try

        End If
        ' Restores TopMost and drops the session control whether or not the logon succeeded.
        TopMost = TmpTopMost
        MAPISession1 = Nothing

    End Sub

    ''' <summary>
    ''' Signs on with the MAPI logon dialog allowed and mail download turned off. Any exception
    ''' counts as a failure: it returns False and brings this form back to the front.
    ''' </summary>
    private function EMailLogOn(ByRef MAPISes As AxMSMAPI.AxMAPISession) As Boolean
        
        try
            
            WriteToLog("Mapi Login", 1)
            
            With MAPISes
                
                .DownLoadMail = False
                
                .LogonUI = True
                .SignOn()
                
            End With
            
            Return True
            
        catch ex as Exception
            WriteToLog("Mapi Logon Error: " & ex.message, 1)
            Me.BringToFront()
            Return False

        End Try
        
    End Function
    
    ''' <summary>
    ''' Sign-off errors are only logged, so the caller's clean-up path always completes.
    ''' </summary>
    private sub EmailLogOff(ByRef MAPISes As AxMSMAPI.AxMAPISession)
        
        try
            WriteToLog("Mapi Logoff", 1)
            MAPISes.SignOff()
        catch ex as Exception
            WriteToLog("Mapi Logoff Error: " & ex.message, 1)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the file with the program the shell associates with it; disposing the Process object
    ''' right after the start does not end the started program.
    ''' </summary>
    Private Sub ExecuteFile(ByVal FileName As String)
        Try
            Dim myProcess As New Process()
            With myProcess.StartInfo()
                .FileName = FileName
                .UseShellExecute = True
                .RedirectStandardOutput = False
            End With
            myProcess.Start()
            myProcess.Dispose()
        Catch ex As Exception
            WriteToLog("Process Error: " & ex.Message, 1)
        End Try
    End Sub


    ''' <summary>
    ''' Same render-and-merge as the e-mail path, but the merged PDF goes to a file the user
    ''' chooses, and the per-entry scratch file is named after the report in the temp folder. The
    ''' dialog's default name is ReportName with slashes turned into underscores.
    ''' </summary>
    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click

        Me.Enabled = False
        Dim LclReportExport As LocalReport = New LocalReport
        LclReportExport.EnableExternalImages = True
        LclReportExport.DisplayName = ReportName

        Dim saveDlg As SaveFileDialog = New SaveFileDialog()
        saveDlg.Filter = "PDF Document|*.pdf"
        saveDlg.Title = "Save PDF File"
        Dim RptNm As New StringBuilder()
        RptNm.Append(LclReportExport.DisplayName)
        RptNm.Replace("/", "_")
        saveDlg.FileName = RptNm.ToString
        Dim ret As DialogResult = saveDlg.ShowDialog()

        ' A cancelled dialog or an empty name skips straight to disposing the LocalReport and
        ' re-enabling the form.
        If (ret = DialogResult.OK Or ret = DialogResult.Yes) AndAlso saveDlg.FileName <> "" Then

            Dim fs As IO.FileStream = Nothing
            Dim warnings() As Warning = Nothing
            Dim streamIds() As String = Nothing
            Dim mimeTyp As String = Nothing
            Dim encd As String = Nothing
            Dim fnExt As String = Nothing
            Dim devInfo As String = Nothing    'Need page height and width
            Dim bytes() As Byte = Nothing
            Dim pgCnt As Integer = -1
            ' Here this is the per-entry scratch file; the output goes to saveDlg.FileName.
            Dim eMailPath As String = My.Computer.FileSystem.SpecialDirectories.Temp         'This is a throw away container for each rendered page

            'Set page to landscape
            If ReportViewer1.LocalReport.GetDefaultPageSettings.IsLandscape Then
                devInfo = "<DeviceInfo><PageHeight>8.5in</PageHeight><PageWidth>11in</PageWidth></DeviceInfo>"
            End If

            Try

                If Directory.Exists(eMailPath) Then

                    pb.ProgressBar1.Value = 0
                    pb.TextBox1.Text = "Building PDF file..."
                    pb.TextBox1.Refresh()
                    pb.BntPauRes.Text = "Pause"
                    pb.Refresh()
                    pb.Opacity = 100.0
                    pb.ProgressBar1.Value = 0
                    pb.Show()
                    Application.DoEvents()
                    Thread.Sleep(50)

                    Dim reader As PdfReader = Nothing
                    Dim sourceDocument As Document = Nothing
                    Dim pdfCopyProvider As PdfCopy = Nothing
                    Dim importedPage As PdfImportedPage = Nothing

                    eMailPath = eMailPath & "\" & RptNm.ToString & ".pdf"
                    Dim fs2 As FileStream = Nothing


                    Dim prgCnt As Integer = RVReportList.Count
                    Dim pbval As Integer = prgCnt / 100
                    Dim pbc As Integer = 0

                    If prgCnt < 100 Then
                        pbval = 100 / prgCnt
                        pbc = 100 / (100 - prgCnt)
                    End If

                    pbarCancel = False  'Reset pb canceled variable
                    pbarPause = False

                    For Each bts In RVReportList

                        pgCnt += 1

                        Try
                            Do While pbarPause And pbarCancel = False
                                Application.DoEvents()
                                Threading.Thread.Sleep(50)
                            Loop

                            ' Cancel deletes the partly written output and the scratch file, then
                            ' leaves the loop with Exit For, so the statements after the loop
                            ' still run inside this Try.
                            If pbarCancel Then

                                'If the user presses cancel button clean up
                                If reader IsNot Nothing Then
                                    reader.Close()
                                End If
                                If sourceDocument IsNot Nothing Then
                                    sourceDocument.Close()
                                End If
                                If IO.File.Exists(eMailPath) Then
                                    IO.File.Delete(eMailPath)
                                End If
                                If IO.File.Exists(saveDlg.FileName) Then
                                    IO.File.Delete(saveDlg.FileName)
                                End If
                                If fs2 IsNot Nothing Then
                                    fs2.Close()
                                    fs2.Dispose()
                                    fs2 = Nothing
                                    bytes = Nothing
                                End If
                                'Get out of the work area when the cancel is pressed on the progress bar
                                Exit For

                            End If

                            If RVReportList.Count < 100 Then
                                pb.ProgressBar1.Value += pbval

                                Try
                                    If pgCnt Mod pbc = 0 Then
                                        pb.ProgressBar1.Value += 1
                                    End If

                                Catch ex As Exception

                                End Try
                            Else
                                Try
                                    If pgCnt Mod pbval = 0 Then
                                        pb.ProgressBar1.Value += 1
                                    End If

                                Catch ex As Exception

                                End Try
                            End If

                            If pgCnt >= prgCnt Then
                                pb.ProgressBar1.Value = 100
                            End If
                        Catch ex As Exception

                        End Try

                        LclReportExport.LoadReportDefinition(New System.IO.MemoryStream(bts))
                        bytes = LclReportExport.Render("PDF", devInfo, mimeTyp, encd, fnExt,
                                  streamIds, warnings)


                        ' As in the e-mail path, the first rendered PDF is written to the chosen
                        ' file only to learn the first page size, then the file is recreated as
                        ' the PdfCopy target.
                        If pgCnt = 0 Then
                            fs = New IO.FileStream(saveDlg.FileName, FileMode.Create)
                            fs.Write(bytes, 0, bytes.Length)
                            fs.Close()

                            reader = New PdfReader(saveDlg.FileName)
                            sourceDocument = New Document(reader.GetPageSizeWithRotation(1))
                            reader.Close()
                            pdfCopyProvider = New PdfCopy(sourceDocument, New System.IO.FileStream(saveDlg.FileName, FileMode.Create))
                            sourceDocument.Open()

                        End If

                        fs2 = New IO.FileStream(eMailPath, FileMode.Create)
                        fs2.Write(bytes, 0, bytes.Length)
                        reader.Close()
                        fs2.Close()

                        reader = New PdfReader(eMailPath)

                        For i As Integer = 1 To reader.NumberOfPages
                            importedPage = pdfCopyProvider.GetImportedPage(reader, i)
                            pdfCopyProvider.AddPage(importedPage)
                        Next

                        reader.Close()

                        'Delete and clean up
                        IO.File.Delete(eMailPath)

                        fs2.Close()
                        fs2.Dispose()
                        fs2 = Nothing
                        bytes = Nothing
                        Application.DoEvents()
                    Next

                    pb.ProgressBar1.Value = 100

                    'Clean up
                    sourceDocument.Close()
                    reader.Close()
                    pdfCopyProvider.Close()

                    If IO.File.Exists(eMailPath) Then
                        IO.File.Delete(eMailPath)
                    End If


                Else
                    WriteToLog("Directory (" & eMailPath & ") does not exist.", 1)
                    Exit Sub
                End If

            Catch ex As Exception
                WriteToLog("Render or Save ERROR: " & ex.Message, 1)

            Finally
                warnings = Nothing
                streamIds = Nothing
                mimeTyp = Nothing
                encd = Nothing
                fnExt = Nothing
                devInfo = Nothing
                ' Hides the progress window after success, error or cancel; the form is re-enabled
                ' after the End If so the cancelled-dialog path also gets it.
                pb.Hide()

            End Try

        End If
        LclReportExport.Dispose()
        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' Renders each definition to EMF pages in memory, then hands the collected streams to
    ''' rptPrint. The page size comes from rptWidth and rptLength, in hundredths of an inch.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintToolStripMenuItem.Click


        Me.Enabled = False

        Dim tpTop As Boolean = TopMost

        Dim LclReportPrint As LocalReport = New LocalReport
        LclReportPrint.DisplayName = ReportName

        LclReportPrint.EnableExternalImages = True

        Dim deviceInfo As String = 0
        Dim warnings() As Warning = Nothing
        ' Portrait uses width by length, so the defaults 800 and 1100 give 8in by 11in, and
        ' landscape swaps them to 11in by 8in. The / operator yields a Double, so 850 gives 8.5in.
        deviceInfo = "<DeviceInfo><OutputFormat>emf</OutputFormat><PageWidth>" & rptWidth / 100 & "in</PageWidth><PageHeight>" & rptLength / 100 & "in</PageHeight></DeviceInfo>"
        If ReportViewer1.LocalReport.GetDefaultPageSettings.IsLandscape Then
            deviceInfo = "<DeviceInfo><OutputFormat>emf</OutputFormat><PageWidth>" & rptLength / 100 & "in</PageWidth><PageHeight>" & rptWidth / 100 & "in</PageHeight></DeviceInfo>"
        End If

        Dim pgCnt As Integer = -1

        pb.ProgressBar1.Value = 0
        pb.TextBox1.Text = "Preparing report for printing..."
        pb.TextBox1.Refresh()
        pb.BntPauRes.Text = "Pause"
        pb.Refresh()
        pb.Opacity = 100.0
        pb.ProgressBar1.Value = 0
        pb.Show()
        Application.DoEvents()
        Thread.Sleep(50)

        ' m_streams is shared with CreateStream and rptPrint, and a fresh list keeps pages from an
        ' earlier print out of this job.
        m_streams = New List(Of Stream)         'Reset the stream list to blank so it will not have old data in it.

        Dim prgCnt As Integer = RVReportList.Count
        Dim pbval As Integer = prgCnt / 100
        Dim pbc As Integer = 0

        If prgCnt < 100 Then
            pbval = 100 / prgCnt
            pbc = 100 / (100 - prgCnt)
        End If

        pbarCancel = False  'Reset pb canceled variable
        pbarPause = False

        'Ready to start printing this report viewer.
        For Each bts In RVReportList

            pgCnt += 1

            Try
                Do While pbarPause And pbarCancel = False
                    Application.DoEvents()
                    Threading.Thread.Sleep(50)
                Loop

                ' Cancel disposes the report and drops the stream list. It then hides the window,
                ' restores TopMost and re-enables the form itself, because it leaves before the
                ' normal ending.
                If pbarCancel Then

                    'If the user presses cancel button clean up
                    If Not IsNothing(LclReportPrint) Then
                        LclReportPrint.Dispose()
                        LclReportPrint = Nothing
                    End If
                    If Not IsNothing(m_streams) Then
                        m_streams = Nothing
                    End If
                    pb.Hide()
                    TopMost = tpTop
                    Me.Enabled = True
                    Exit Sub

                End If

                If RVReportList.Count < 100 Then
                    pb.ProgressBar1.Value += pbval

                    Try
                        If pgCnt Mod pbc = 0 Then
                            pb.ProgressBar1.Value += 1
                        End If

                    Catch ex As Exception

                    End Try
                Else
                    Try
                        If pgCnt Mod pbval = 0 Then
                            pb.ProgressBar1.Value += 1
                        End If

                    Catch ex As Exception

                    End Try
                End If

                If pgCnt >= prgCnt Then
                    pb.ProgressBar1.Value = 100
                End If
            Catch ex As Exception

            End Try

            LclReportPrint.LoadReportDefinition(New System.IO.MemoryStream(bts))


            Try
                ' The Image renderer calls CreateStream for each page it produces, so m_streams
                ' collects the pages in order; a failed render is logged and its pages are missing
                ' from the job.
                LclReportPrint.Render("Image", deviceInfo, AddressOf CreateStream, warnings)
            Catch ex As Exception

                WriteToLog("Error rending page: " & ex.Message, 1)
            End Try

            System.Windows.Forms.Application.DoEvents()

        Next

        pb.ProgressBar1.Value = 100
        'Position the streams to the first page on the print server
        For Each strm As Stream In m_streams
            ' Writing leaves each MemoryStream positioned at its end, so each one is rewound
            ' before printing reads it.
            strm.Position = 0
        Next

        ' Resets the shared page index to the first page before rptPrint runs.
        m_currentPageIndex = 0

        TopMost = False
        pb.Hide()
        ' Passes "PROMPT" together with the landscape flag read from ReportViewer1 and the duplex
        ' setting converted from its text form.
        rptPrint("PROMPT", ReportViewer1.LocalReport.GetDefaultPageSettings.IsLandscape, CBool(rptDuplex), False)
        TopMost = tpTop


        Me.Enabled = True


    End Sub


    ''' <summary>
    ''' Render callback: each call creates a new MemoryStream and appends it to m_streams, where it
    ''' stays until printing.
    ''' </summary>
    Private Function CreateStream(ByVal name As String, ByVal fileNameExtension As String, ByVal encoding As Encoding, ByVal mimeType As String, ByVal willSeek As Boolean) As Stream
        Dim stream As Stream = New MemoryStream()
        m_streams.Add(stream)
        Return stream
    End Function

    ''' <summary>
    ''' Visible while duplex is off; clicking it turns duplex on and shows the other item. The
    ''' Boolean is stored as "True" through the String property.
    ''' </summary>
    Private Sub DuplexOffToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DuplexOffToolStripMenuItem.Click

        DuplexOnToolStripMenuItem.Visible = True
        DuplexOffToolStripMenuItem.Visible = False
        rptDuplex = True
        MenuStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' The reverse of the item above: turns duplex off and stores "False".
    ''' </summary>
    Private Sub DuplexOnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DuplexOnToolStripMenuItem.Click

        DuplexOffToolStripMenuItem.Visible = True
        DuplexOnToolStripMenuItem.Visible = False
        rptDuplex = False
        MenuStrip1.Refresh()

    End Sub

End Class
