Imports System.IO
Imports System.Drawing.Printing


Imports iTextSharp.text
Imports iTextSharp.text.pdf


Module Global_vars
    Friend fin As Boolean
    Friend pbarCancel As Boolean
    Friend pbarPause As Boolean

    Public iniFile As String

    Public Sub WriteToFile(rts As String, ByVal Id As String)
        Dim sid As String = "\" + Id
        My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.SpecialDirectories.AllUsersApplicationData + sid, rts, False)
    End Sub

    Public Sub WriteToLog(line As String, level As Integer)

        If LogLevel >= level And Len(LogFilePath) Then
            Try
                Dim strF As Tools.StrFunctions = New Tools.StrFunctions
                Dim create As Boolean = False
                Dim sr As StreamReader
                Dim newfil As String

                If LogFileName = Nothing Then
                    LogFileName = "MinoLor.Log"
                End If

                If File.Exists(LogFilePath & "\" & LogFileName) Then
                    sr = New StreamReader(LogFilePath & "\" & LogFileName)

                    If sr.ReadToEnd().Length < 500000 Then
                        create = True
                    Else
                        sr.Close()
                        'check for older log files to delete
                        Dim dirInfo As DirectoryInfo = New DirectoryInfo(LogFilePath)

                        For Each fiL As FileInfo In dirInfo.GetFiles()
                            Dim writeT As Date = fiL.LastWriteTime
                            If Now > writeT.AddDays(30) Then
                                If fiL.FullName <> LogFilePath & "\" & LogFileName And fiL.Name Like "MinoLor_*.Log" Then
                                    fiL.Delete()
                                End If
                            End If

                        Next
                        newfil = Nothing
                        newfil = "MinoLor_" & Now.ToString & ".Log"
                        newfil = strF.Convert("/", "", newfil)
                        newfil = strF.Convert(":", "", newfil)
                        newfil = strF.Convert(" ", "_", newfil)
                        File.Copy(LogFilePath & "\" & LogFileName, LogFilePath & "\" & newfil, True)

                        create = False

                    End If
                    sr.Close()
                Else
                    create = True
                End If

                If Len(line) > 0 Then
                    line = String.Format("{0,-12} {1,-20} {2}", Interf & ":", DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss"), line)

                End If
                My.Computer.FileSystem.WriteAllText(LogFilePath & "\" & LogFileName, line & vbCrLf, create)

            Catch ex As Exception
                LogLevel = 0
            End Try
        End If

    End Sub
   

#Disable Warning CA2211 ' Non-constant fields should not be visible
    Public _IM As Integer = 255
    Public IM As Char = Chr(_IM)
    Public _FM As Integer = 254
    Public FM As Char = Chr(_FM)
    Public _VM As Integer = 253
    Public VM As Char = Chr(_VM)
    Public _SM As Integer = 252
    Public SM As Char = Chr(_SM)
    Public _TM As Integer = 251
    Public TM As Char = Chr(_TM)

#Enable Warning CA2211 ' Non-constant fields should not be visible
#Disable Warning CA2211 ' Non-constant fields should not be visible
    Public _SOH As Integer = 1
    Public SOH As Char = Chr(_SOH)
    Public _STX As Integer = 2
    Public STX As Char = Chr(_STX)
    Public _ETX As Integer = 3
    Public ETX As Char = Chr(_ETX)
    Public _EOT As Integer = 4
    Public EOT As Char = Chr(_EOT)
    Public _ENQ As Integer = 5
    Public ENQ As Char = Chr(_ENQ)
    Public _LF As Integer = 10
    Public LF As Char = Chr(_LF)
    Public _CR As Integer = 13
    Public CR As Char = Chr(_CR)
    Public fileNo As String
    Public nfileNo As String
    Public LogFileName As String = Nothing
    Public LogLevel As Integer = 10
    Public LogFilePath As String = Nothing
    Public Interf As String = Nothing
    Public ReportName As String = Nothing

#Enable Warning CA2211 ' Non-constant fields should not be visible


    Public cmd As String
    Public Function ByteArrayToString(InArray() As Byte) As String
        Dim strConvertToString As String = Nothing
        Try
            Dim converter As System.Text.ASCIIEncoding = New System.Text.ASCIIEncoding()

            Dim convBytes(InArray.Count - 1) As Byte
            Dim j As Integer = -1

            For Each b As Byte In InArray
                j += 1
                If b = _FM Then
                    b = 7
                ElseIf b = _VM Then
                    b = 6
                ElseIf b = _SM Then
                    b = 5
                ElseIf b = _TM Then
                    b = 4
                End If
                convBytes(j) = b
            Next

            strConvertToString = converter.GetString(convBytes)
            Dim strF As Tools.StrFunctions = New Tools.StrFunctions
            strConvertToString = strF.Convert(Chr(4) & Chr(5) & Chr(6) & Chr(7), TM & SM & VM & FM & IM, strConvertToString)
        Catch ex As Exception
            WriteToLog("ERROR in ByteArrayToString Function: " & ex.Message, 10)
        End Try

        Return strConvertToString
    End Function

    Friend WithEvents BioObject As BIOPLUGINACTXLib.BioPlugInActX
    Friend WithEvents BioForm As Bio
    Public BioResult As String = Nothing
    Public BioNM As String = Nothing
    Public hWnd As IntPtr
    Public RVReportList As List(Of Byte())
    Public ReportList As List(Of Byte())
    Public PictureLink As Object
    Public RequestTimedOut As Boolean = False
    Public II As ImageInfo
    Public DI As DeleteImageObject
    Public DI2 As DeleteImageObject
    Public TI As TransferImageObject
    Public TI2 As TransferImageObject
    Public RI As RearrangeImageObject
    Public RI2 As RearrangeImageObject
    Public BD As Integer
    Public BU As Integer
    Public CB As Integer
    Public luList As Dictionary(Of String, Dictionary(Of String, String))

    Public Function AddWaterMarkPageToFile(ByVal fileName As String, ByVal userComments As String) As String

        Dim finalPdfTempName As String = Path.GetTempFileName() + ".pdf"

        Dim document = New Document()
        Try

            '''' step 1: creation of a document-object

            '''' step 2:
            '''' we create a writer that listens to the document
            '''' and directs a PDF-stream to a file
            Dim writer As PdfWriter = PdfWriter.GetInstance(document, New FileStream(finalPdfTempName, FileMode.Create))

            '''' step 3: we open the document
            document.Open()

            '''' step 4: we import the pages into the document
            Dim cb As PdfContentByte = writer.DirectContent

            Dim pdffile As String = fileName
            '''' we create a reader for a certain document
            Dim reader1 As PdfReader = New PdfReader(pdffile)

            '''' we retrieve the total number of pages
            Dim n As Integer = reader1.NumberOfPages
            For page As Integer = 1 To n

                document.SetPageSize(reader1.GetPageSizeWithRotation(page))
                document.NewPage()

                If page = 1 Then
                    Dim chunk = New Chunk(" ")
                    chunk.SetLocalDestination(pdffile)
                    document.Add(chunk)
                End If
                '''' we retrieve a page
                Dim importedPage As PdfImportedPage = writer.GetImportedPage(reader1, page)
                Dim rotation As Integer = reader1.GetPageRotation(page)

                If rotation = 90 Or rotation = 270 Then
                    cb.AddTemplate(importedPage, 0, -1.0F, 1.0F, 0, 0, reader1.GetPageSizeWithRotation(page).Height)
                Else
                    cb.AddTemplate(importedPage, 1.0F, 0, 0, 1.0F, 0, 0)
                End If
            Next
            reader1.Close()

        Catch e As Exception
            Throw e
        Finally
            '''' step 5: we close the document
            document.Close()
        End Try

        Return finalPdfTempName

    End Function

    Public Sub ConCatPDF(ByVal pdf As List(Of String), ByVal outputPdfPath As String)
        Dim pdfReader As PdfReader = Nothing
        Dim pdfDoc As Document = Nothing
        Dim pdfCopyProvider As PdfCopy = Nothing
        Dim importedPage As PdfImportedPage = Nothing
        Dim pdfName As String = pdf(0)
        Dim pdfPageNumber As Integer = 1

        Try
            pdfReader = New PdfReader(pdfName)
            pdfDoc = New Document(pdfReader.GetPageSizeWithRotation(pdfPageNumber))
            pdfCopyProvider = New PdfCopy(pdfDoc, New System.IO.FileStream(outputPdfPath, System.IO.FileMode.Create))

            pdfDoc.Open()

            For Each sPDFDocument As String In pdf
                pdfReader.Close()
                pdfReader = New PdfReader(sPDFDocument)

                For i As Integer = 1 To pdfReader.NumberOfPages
                    importedPage = pdfCopyProvider.GetImportedPage(pdfReader, i)
                    pdfCopyProvider.AddPage(importedPage)
                Next
            Next

            pdfDoc.Close()
            pdfReader.Close()
        Catch ex As Exception
            Throw
        Finally
            If Not IsNothing(pdfDoc) AndAlso pdfDoc.IsOpen Then
                pdfDoc.Close()
            End If
            If Not IsNothing(pdfReader) Then
                pdfReader.Close()
            End If
        End Try
    End Sub

    Public m_streams As IList(Of Stream)
    Public m_currentPageIndex As Integer
    Public m_Printstreams As IList(Of Stream)
    Public m_currentPrintPageIndex As Integer
    Public m_currentFormIndex As Integer

    Public Function rptPrint(ByRef thisprinter As String, ByVal Landscape As Boolean, ByVal Duplex As Boolean, ByVal SupDia As Boolean) As String
        Dim pkInstalledPrinter As String

        If Len(thisprinter) Then
            If m_streams Is Nothing OrElse m_streams.Count = 0 Then
                Return "0"
            End If
            Dim printDoc As New PrintDocument()
            Dim pPrint As String = Nothing
            Dim bSomePages As Boolean = False
            Select Case (thisprinter)
                Case "PROMPT"
                    Dim printDialog1 As PrintDialog = New PrintDialog()
                    printDialog1.AllowSomePages = True
                    printDialog1.PrinterSettings.FromPage = 1
                    printDialog1.PrinterSettings.ToPage = m_streams.Count
                    Try
                        SupDia = False
                        Dim dr As DialogResult = printDialog1.ShowDialog()
                        If dr <> DialogResult.OK And dr <> DialogResult.Yes Then
                            Return "0"
                        End If
                        printDoc.PrinterSettings = printDialog1.PrinterSettings
                        With printDoc.PrinterSettings
                            If (.FromPage > 1) Or (.ToPage < m_streams.Count) Then
                                bSomePages = True
                                WriteToLog("Page Range Selected", 1)
                            End If
                            pPrint = .PrinterName
                        End With

                    Catch ex As Exception
                        WriteToLog("Error in Prompt to Print: " & ex.ToString, 1)
                        Return "Error in Prompt to Print: " & ex.ToString
                    End Try

                Case "DEFAULT"
                    Try

                        For Each pkInstalledPrinter In Printing.PrinterSettings.InstalledPrinters
                            WriteToLog("pkInstalledPrinter: " & pkInstalledPrinter, 1)
                            Dim pd As New PrinterSettings
                            pd.PrinterName = pkInstalledPrinter
                            If pd.IsDefaultPrinter Then
                                pPrint = pkInstalledPrinter
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        WriteToLog("Error in Print to Default: " & ex.ToString, 1)
                        Return "Error in Print to Default: " & ex.ToString
                    End Try
                Case Else
                    Dim pLookFor As String
                    Try
                        pLookFor = thisprinter
                        For Each pkInstalledPrinter In Printing.PrinterSettings.InstalledPrinters
                            WriteToLog("pkInstalledPrinter: " & pkInstalledPrinter, 1)
                            Dim pd As New PrinterSettings
                            pd.PrinterName = pkInstalledPrinter
                            If InStr(UCase(pkInstalledPrinter), UCase(pLookFor)) Then
                                pPrint = pkInstalledPrinter
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        WriteToLog("Error in Print to passed Printer: " & ex.ToString, 1)
                        Return "Error in Print to passed Printer: " & ex.ToString
                    End Try
            End Select
            If Len(pPrint) Then
                Try
                    WriteToLog("Found Printer: " & pPrint, 1)
                    printDoc.PrinterSettings.PrinterName = pPrint
                    If printDoc.PrinterSettings.IsValid Then
                        If SupDia Then
                            printDoc.PrintController = New StandardPrintController()
                        End If

                        AddHandler printDoc.PrintPage, AddressOf PrintPage
                        Try
                            ' Set the printer settings and paper settings   
                            If Landscape Then
                                printDoc.DefaultPageSettings.Landscape = True
                            End If
                            If Duplex Then
                                If printDoc.PrinterSettings.CanDuplex Then
                                    printDoc.PrinterSettings.Duplex = Printing.Duplex.Vertical
                                ElseIf SupDia = False Then
                                    If MsgBox("Duplex printing requested.  However, selected printer does not support.  Continue printing to selected printer?", MsgBoxStyle.OkCancel) <> 1 Then
                                        Return "User Canceled. No Duplex"
                                    End If
                                End If
                            End If

                            m_Printstreams = New List(Of Stream)()
                            ''''Re-Arrange the Pages - to --from--to
                            With printDoc.PrinterSettings
                                If .FromPage < 1 Then
                                    .FromPage = 1
                                End If
                                If .ToPage < 1 Then
                                    .ToPage = 1
                                End If
                                If .ToPage < .FromPage Then
                                    .ToPage = .FromPage
                                End If
                                If .FromPage > .ToPage Then
                                    .FromPage = .ToPage
                                End If
                                If .FromPage > m_streams.Count Then
                                    .FromPage = m_streams.Count
                                End If
                                If .ToPage > m_streams.Count Then
                                    .ToPage = m_streams.Count
                                End If

                                Dim J As Integer = 0
                                WriteToLog("Copies: " & .Copies, 1)
                                WriteToLog("Collate: " & .Collate, 1)
                                If .Collate Then
                                    For I As Integer = 1 To .Copies
                                        J = 0
                                        For Each stream As Stream In m_streams
                                            J += 1
                                            If bSomePages Then
                                                If J >= .FromPage And J <= .ToPage Then
                                                    m_Printstreams.Add(stream)
                                                End If
                                            Else
                                                m_Printstreams.Add(stream)
                                            End If
                                        Next
                                    Next

                                Else
                                    J = 0
                                    For Each stream As Stream In m_streams
                                        J += 1
                                        For I As Integer = 1 To .Copies
                                            If bSomePages Then
                                                If J >= .FromPage And J <= .ToPage Then
                                                    m_Printstreams.Add(stream)
                                                End If
                                            Else
                                                m_Printstreams.Add(stream)
                                            End If
                                        Next
                                    Next
                                End If
                                ' The copies are already in m_Printstreams, so the printer makes one.
                                .Copies = 1

                                m_currentPrintPageIndex = 0
                                printDoc.Print()
                            End With

                        Catch ex As Exception
                            WriteToLog("printDoc Error: " & ex.Message, 1)
                            Return "printDoc Error: " & ex.Message
                        End Try
                    End If
                Catch ex As Exception
                    WriteToLog("Error Printing: " & ex.ToString, 1)
                    Return "Error Printing: " & ex.ToString
                End Try
            Else
                WriteToLog(thisprinter & " NOT Found.", 1)
                Return thisprinter & " NOT Found."
            End If
        End If
        Return "0"
    End Function
    Private Sub PrintPage(sender As Object, ev As PrintPageEventArgs)
        Try
            Dim pageImage As System.Drawing.Image = Nothing
            Dim DestRect = New System.Drawing.Rectangle()

            Try
                ' A page printed more than once shares its stream, so it is read from the start.
                m_Printstreams(m_currentPrintPageIndex).Position = 0
                pageImage = System.Drawing.Image.FromStream(m_Printstreams(m_currentPrintPageIndex))
                Dim pWidth As Integer = ev.PageBounds.Width
                Dim pHeight As Integer = ev.PageBounds.Height
                Try
                    DestRect = New System.Drawing.Rectangle(ev.PageBounds.Left - CInt(ev.PageSettings.HardMarginX), ev.PageBounds.Top - CInt(ev.PageSettings.HardMarginY), pWidth, pHeight)
                    Try
                        ev.Graphics.FillRectangle(System.Drawing.Brushes.White, DestRect)
                        Try
                            ev.Graphics.DrawImage(pageImage, DestRect)
                        Catch ex As Exception
                            WriteToLog("Error drawing image, index " & m_currentPrintPageIndex & ": " & ex.Message, 1)
                        End Try
                    Catch ex As Exception
                        WriteToLog("Error filling Rectangle, index " & m_currentPrintPageIndex & ": " & ex.Message, 1)
                    End Try
                Catch ex As Exception
                    WriteToLog("Error creating Rectangle, index " & m_currentPrintPageIndex & ": " & ex.Message, 1)
                End Try
            Catch ex As Exception
                WriteToLog("Error creating pageImage, index " & m_currentPrintPageIndex & ": " & ex.Message, 1)
            End Try
            If Not IsNothing(pageImage) Then
                pageImage.Dispose()
                pageImage = Nothing
            End If
            If Not IsNothing(DestRect) Then
                DestRect = Nothing
            End If
            m_currentPrintPageIndex += 1

            ev.HasMorePages = (m_currentPrintPageIndex < m_Printstreams.Count)
        Catch ex As Exception
            WriteToLog("Error in PrintPage: " & ex.Message, 1)
        End Try
    End Sub

    Public Class ReportViewerDisposer
        Implements IDisposable

#Region "Constants"
        ''' <summary>
        ''' The name of the ReportViewer control's page-number text box.
        ''' </summary>
        Private Const TOOLSTRIP_TEXTBOX_CONTROL_NAME_CURRENT_PAGE As String = "currentPage"

        ''' <summary>
        ''' The name of the ReportViewer control's find text box.
        ''' </summary>
        Private Const TOOLSTRIP_TEXTBOX_CONTROL_NAME_TEXT_TO_FIND As String = "textToFind"

        ''' <summary>
        ''' The name of the ReportViewer control's toolstrip.
        ''' </summary>
        Private Const TOOLSTRIP_CONTROL_NAME As String = "reportToolBar"

        ''' <summary>
        ''' The name of the event handler.
        ''' </summary>
        Private Const EVENTHANDLER_ON_USER_PREFERENCE_CHANGED As String = "OnUserPreferenceChanged"

        ''' <summary>
        ''' The name of the field on SystemEvents that contains event handlers.
        ''' </summary>
        Private Const LIST_HANDLERS As String = "_handlers"

        ''' <summary>
        ''' The name of the field on SystemEvents for the UserPreferenceChanged event.
        ''' </summary>
        Private Const ON_USER_PREFERENCE_CHANGED_EVENT As String = "OnUserPreferenceChangedEvent"

        ''' <summary>
        ''' The name of the SystemEvents subclass that contains the event handler and method information.
        ''' </summary>
        Private Const SYSTEM_EVENT_INVOKE_INFO As String = "SystemEventInvokeInfo"

        ''' <summary>
        ''' The name of the field on SystemEvents.SystemEventInvokeInfo that contains the event delegate.
        ''' </summary>
        Private Const TARGET_DELEGATE As String = "_delegate"
#End Region

#Region "Fields"
        ''' <summary>
        ''' Indicates if we should call GC.Collect() during dispose.
        ''' </summary>
        Private _CollectGarbageOnDispose As Boolean = False

        ''' <summary>
        ''' Report viewer that we are trying to clean up.
        ''' </summary>
        Private _ReportViewer As Microsoft.Reporting.WinForms.ReportViewer
#End Region

#Region "Constructor"
        ''' <summary>
        ''' Creates a new ReportViewerDisposer instance.
        ''' </summary>
        ''' <param name="rptv">The ReportViewer instance to clean up.</param>
        Public Sub New(
        rptv As Microsoft.Reporting.WinForms.ReportViewer
    )
            If (rptv Is Nothing) Then
                Throw New ArgumentNullException("ReportViewer cannot be null.")
            Else
                _ReportViewer = rptv
            End If
        End Sub
#End Region

#Region "Methods"
        ''' <summary>
        ''' Tears down the ReportViewer instance to help with memory cleanup.
        ''' </summary>
        Private Sub TearDownReportViewer()
            'use reflection to locate the report viewer's <ReportToolBar> obejct.
            Dim pesudoToolStripField As Reflection.FieldInfo = Me._ReportViewer.GetType().GetField(Global_vars.ReportViewerDisposer.TOOLSTRIP_CONTROL_NAME,
                                                                                     Reflection.BindingFlags.NonPublic _
                                                                                     Or Reflection.BindingFlags.Instance)
            If Not pesudoToolStripField Is Nothing Then
                'found it.
                Dim toolStrip As Object = pesudoToolStripField.GetValue(Me._ReportViewer)

                'release any SystemEvent event handlers for text box controls in the toolstrip.
                NullRefOnUserPreferenceChanged(toolStrip,
                                               Global_vars.ReportViewerDisposer.TOOLSTRIP_TEXTBOX_CONTROL_NAME_CURRENT_PAGE)
                NullRefOnUserPreferenceChanged(toolStrip,
                                               Global_vars.ReportViewerDisposer.TOOLSTRIP_TEXTBOX_CONTROL_NAME_TEXT_TO_FIND)

                'note: if you are not using the ReportViewer control's find textbox, you could comment out the second
                'call and reduce some overhead.  Using the Object.GetType().GetField and GetValue will cause reflection 
                'to occur, which can have performance hit if you make a lot of calls to it, but in this case we only do it twice, so
                'it shouldn't be too bad.
            End If
        End Sub

        ''' <summary>
        ''' Releases the SystemEvents event handler so that the Control will no longer be disposed of properly w/o just leaking memory. We
        ''' just null the ref to allow the GC to do it's job properly.
        ''' </summary>
        ''' <param name="o">Object that contains the field with the event handler.</param>
        ''' <param name="field">Name of the field that contains the event handler to release.</param>
        Private Sub NullRefOnUserPreferenceChanged(
        o As Object,
        field As String
    )
            'locate the field that we want the event handler from.
            Dim eventField As Reflection.FieldInfo = o.GetType().GetField(field,
                                                                      Reflection.BindingFlags.NonPublic _
                                                                      Or Reflection.BindingFlags.Instance)
            If Not eventField Is Nothing Then
                'found it, so get its value.
                Dim toolStripControl As Object = CType(eventField.GetValue(o), ToolStripTextBox).Control

                'we need to find the OnUserPreferenceChanged handler from the SystemEvents class
                'to match with the ToolStripTextBox's event delegate
                'use reflection to grab the System.Event's event handler which has the delegate
                '(typeof(UserPreferenceChangedEventHandler)).
                Dim eventInvokerDelegate As [Delegate] =
                    [Delegate].CreateDelegate(GetType(Microsoft.Win32.UserPreferenceChangedEventHandler),
                                              toolStripControl,
                                              Global_vars.ReportViewerDisposer.EVENTHANDLER_ON_USER_PREFERENCE_CHANGED)

                'locate the SystemEvents._handlers field for UserPreferenceChanged.
                Dim handlers As Object =
                    GetType(Microsoft.Win32.SystemEvents).GetField(Global_vars.ReportViewerDisposer.LIST_HANDLERS,
                                                                   Reflection.BindingFlags.Static _
                                                                   Or Reflection.BindingFlags.NonPublic) _
                                                                                       .GetValue(Nothing)

                'get the static UserPreferenceChangedEvent object key (see SystemEvents source code as of .NET Framework 3.5).
                Dim userPreferenceChangedEventKey As Object =
                    GetType(Microsoft.Win32.SystemEvents).GetField(Global_vars.ReportViewerDisposer.ON_USER_PREFERENCE_CHANGED_EVENT,
                                                                     Reflection.BindingFlags.Static _
                                                                     Or Reflection.BindingFlags.NonPublic) _
                                                                                         .GetValue(Nothing)

                'locate the SystemEventInvokeInfo nested class that contains the event handler delegate.
                Dim eventInvokeInfo As Object =
                    GetType(Microsoft.Win32.SystemEvents).GetNestedType(Global_vars.ReportViewerDisposer.SYSTEM_EVENT_INVOKE_INFO,
                                                                        Reflection.BindingFlags.Instance _
                                                                        Or Reflection.BindingFlags.NonPublic)

                'locate the ToolStripControlHost instance's OnUserPreferenceChanged handler that matches.
                Dim eventInvokers As IList =
                    CType(handlers,
                          IDictionary)(userPreferenceChangedEventKey)
                Dim eventInvokerCount As Integer = 0
                For eventInvokerIndex As Integer = 0 To eventInvokers.Count - 1 _
                                                                        Step 1
                    eventInvokeInfo = eventInvokers(eventInvokerIndex)
                    If CType(eventInvokeInfo.GetType().GetField(Global_vars.ReportViewerDisposer.TARGET_DELEGATE,
                                                                Reflection.BindingFlags.Instance _
                                                                Or Reflection.BindingFlags.NonPublic) _
                                                 .GetValue(eventInvokeInfo), [Delegate]).Target _
                                                = eventInvokerDelegate.Target Then
                        eventInvokerCount += 1
                    End If
                Next eventInvokerIndex

                'null the system's _handlers object's reference to break the GC bug that prevents it from disposing
                'of the object properly and coming to collect the memory.
                For eventInvokerIndex As Integer = 1 To eventInvokerCount _
                                                                        Step 1
                    RemoveHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged,
                                  CType(eventInvokerDelegate,
                                        Microsoft.Win32.UserPreferenceChangedEventHandler)
                Next eventInvokerIndex
            End If
        End Sub
#End Region

#Region "IDisposable Members"
        Private disposedValue As Boolean = False        ' To detect redundant calls

        ''' <summary>
        ''' Gets or sets a Boolean value that indicates if the GC.Collect() method 
        ''' should be called during the Dispose() method. By setting the value
        ''' to true, ReportViewerDisposer.Dispose() will also call GC.Collect() 
        ''' to force a Collection, allowing portions of the ReportViewer control
        ''' to dispose of properly and free up that memory, as well.  However,
        ''' by running the GC during Disposal, one is then necessarily running the
        ''' GC in addition to whatever GC activity that would have been planned by 
        ''' the CLR, regardless. This would mean that the GC could be called 
        ''' potentially 3 or 4 times in addition to whatver is needed at that time.  
        ''' With ReportServer objects with large DataSets, I have noted that two
        ''' GC.Collect() calls are necessary to ensure that the Report's DataSet(s) 
        ''' are properly disposed of, but that may be an artifact of the depth of the
        ''' objects themselves. However, by setting CollectGarbageOnDispose to true
        ''' GC collection will be forced, allowing the ReportViewer control to free up
        ''' memory properly; otherwise, memory will never be freed up.
        ''' </summary>
        Public Property CollectGarbageOnDispose As Object
            Get
                Return Me._CollectGarbageOnDispose
            End Get
            Set(value As Object)
                Me._CollectGarbageOnDispose = value
            End Set
        End Property

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    Me.TearDownReportViewer()
                    Me._ReportViewer.Dispose()
                    If Me._CollectGarbageOnDispose Then
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                        GC.Collect()
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub

#Region " IDisposable Support "
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region


#End Region
    End Class

End Module
