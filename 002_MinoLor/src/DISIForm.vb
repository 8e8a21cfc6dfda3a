' Lets a user review, capture, reorder, classify and mark for deletion the photos of one record,
' or move photos between two records, and then collects the resulting changes. On load the form
' copies the first entries of the public arrays into mainData. When a second mugshot id is given,
' it also copies the second entries into transData, and each record's image files are read from a
' subfolder of storageDir. Refresh_Table redraws the grids through BuildPanel, which renumbers
' each ImageItem's View and derives its Action. The menu and drag handlers edit the Images lists
' by the index held in each PictureBox name and then call Refresh_Table again. The submit buttons
' sort items by Action into the delete, rearrange and transfer objects, and the shared submit flag
' decides whether closing empties mainData's images.
Imports System.IO
Imports Capture.SDK
Class DISIForm
    ''' <summary>
    ''' mainData is the first record, shown in ManagementPanel, or in TransferPanelLeft when two
    ''' mugshot ids are given. transData is the second record, shown in TransferPanelRight.
    ''' </summary>
    Public mainData As ImageInfo
    Public transData As ImageInfo
    ''' <summary>
    ''' DISIForm_Load reads storageDir, mugshotORI and the four arrays, so they must be set before
    ''' the form is shown. Index 0 describes the first record and index 1, when present, the second.
    ''' </summary>
    Public storageDir As String = Nothing
    Public captureMode As Integer = 0
    Public mugshotORI As String
    Public mugshotId() As String
    Public fileNumber() As String
    Public nameDesc() As String
    Public bookNumber() As String
    'Put the following in each image object: file name, old view, new view, mugshot id
    Public delObj As DeleteImageObject
    ''' <summary>
    ''' The unsuffixed delete, transfer and rearrange objects collect mainData's outgoing changes,
    ''' and those suffixed 2 collect transData's. Only the submit handlers fill them.
    ''' </summary>
    Public transObj As TransferImageObject
    Public reObj As RearrangeImageObject
    Public delObj2 As DeleteImageObject
    Public transObj2 As TransferImageObject
    Public reObj2 As RearrangeImageObject
    ''' <summary>
    ''' SourcePB and DestinationPB are Images indexes of the dragged picture and of the picture
    ''' under the pointer, with -1 meaning none. The panel names tell whether each index refers to
    ''' mainData or transData.
    ''' </summary>
    Private SourcePB As Integer = -1
    Private SourcePanel As String
    Private DestinationPB As Integer = -1
    Private DestinationPanel As String
    ''' <summary>
    ''' These are shared, so every instance of the form sees the same values. appending selects
    ''' Process's mode, and submit stops DISIForm_Closing from emptying mainData's images.
    ''' </summary>
    Private Shared appending As Boolean = False
    Private Shared submit As Boolean = False

    Public Sub New()

        InitializeComponent()
        ' Reset here because the shared flag keeps any value left by an earlier instance.
        submit = False

        ManagementPanel.AllowDrop = True

    End Sub

    ''' <summary>
    ''' Captures one photo through the SDK and shows it for classification. On OK it adds the photo
    ''' to mainData as an Addition. NewSetBnt_Click and AppendBnt_Click set appending before calling
    ''' this.
    ''' </summary>
    Private Sub Process(sender As Object, e As EventArgs)
        Dim dispR As DialogResult
        ' Both a booking number and a selected view are required. If either is missing, a message
        ' is shown and nothing changes.
        If String.IsNullOrEmpty(mainData.BookNum) Then
            MsgBox("Must supply a Id Number before trying to Process.")
            Exit Sub
        End If
        Dim mview As String = cmbView.SelectedItem
        If String.IsNullOrEmpty(mview) Then
            MsgBox("Must supply a View before trying to Process.")
            Exit Sub
        End If

        ' A new set drops every existing image, including originals loaded from disk, before the
        ' capture starts, while appending keeps them. SubmitBnt_Click keeps additions only when
        ' ImageAction is one of these two values.
        If appending = False Then
            'Clear out images and update tables
            mainData.Images.Clear()
            Refresh_Table("ManagementPanel")
            mainData.ImageAction = "NewSet"
        Else
            mainData.ImageAction = "Appending"
        End If

        ' If the capture call throws, its message is shown and CR keeps this freshly created
        ' result rather than Nothing.
        Dim CR As CaptureResult = New CaptureResult
        Try
            ' Call the capture PhotoCapture application
            CR = Global.Capture.SDK.SDK.CapturePhoto(captureMode, mainData.IDNumber, mview, False)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        ' A null result, or one without image bytes, ends the method with no change beyond any
        ' clearing done above.
        If Not IsNothing(CR) Then
            If Not IsNothing(CR.Image) Then
                Dim CF As Classification = New Classification

                ' GDI+ needs the source stream to stay open for the image's lifetime, so ms is not
                ' disposed. The kept image is decoded from a stream of its own.
                Dim ms As MemoryStream = New MemoryStream(CR.Image)
                CF.PictureBox1.BackgroundImage = Image.FromStream(ms)
                CF.PictureBox1.BackgroundImageLayout = ImageLayout.Stretch

                ' Cancelling the dialog discards the capture. In new-set mode, the images cleared
                ' above stay cleared.
                dispR = CF.ShowDialog(Me)
                If dispR = Windows.Forms.DialogResult.OK Then
                    Dim Ifo(2) As String

                    ' View and OrigView both take the next position; with three images present the
                    ' new one gets 4. BuildPanel later renumbers View, and the Addition action
                    ' keeps the item from being turned into Moved. The bytes are kept both as an
                    ' Image and as Base64, which the Classification menu decodes again.
                    Dim IT As ImageItem = New ImageItem() With {
                        .Image = Image.FromStream(New MemoryStream(CR.Image)),
                        .ImageB64 = Convert.ToBase64String(CR.Image),
                        .Date = Now,
                        .View = mainData.Images.Count + 1,
                        .OrigView = mainData.Images.Count + 1,
                        .OrigPanel = PanelCode.mainPanel,
                        .Comments = CF.txtComments.Text,
                        .ImageType = CF.cmbImageType.SelectedItem,
                        .Classification = CF.cmbClassification.SelectedItem,
                        .SMTDescriptor = CF.cmbClassification.SelectedItem,
                        .FileName = Ifo(2),
                        .Action = ActionCode.Addition
                      }
                    mainData.Images.Add(IT)

                    Refresh_Table("ManagementPanel")
                End If
                CF = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles every item of the per-picture context menus built in BuildPanel. The owner strip's
    ''' SourceControl is the PictureBox, whose name is its index in Images. Its parent panel decides
    ''' between transData and mainData.
    ''' </summary>
    Private Sub ToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim cStrip As ContextMenuStrip = sender.Owner
        Dim tImgData As ImageInfo = mainData
        Dim ptext As Integer = CInt(cStrip.SourceControl.Name)
        If cStrip.SourceControl.Parent.Name = "TransferPanelRight" Then tImgData = transData
        ' sender is declared as Object, so Text and Owner are resolved late bound. Each case
        ' matches the menu text copied from ContextMenuStrip1.
        Select Case sender.Text
            Case "Delete"
                'Look up image object based on cStrip.SourceControl.name
                'Remove original image - trying to set flag in object to flag it for deletion
                tImgData.Images(ptext).Action = ActionCode.Deletion
            Case "Move Forward"
                'Look up image object based on cStrip.SourceControl.name
                'Remove it from current panel and move it ahead 2
                tImgData.Images.Insert(ptext + 2, tImgData.Images(ptext))
                tImgData.Images.RemoveAt(ptext)
            Case "Move Back"
                'Look up image object based on cStrip.SourceControl.name
                'Remove it from current panel and move it back 1
                tImgData.Images.Insert(ptext - 1, tImgData.Images(ptext))
                tImgData.Images.RemoveAt(ptext + 1)
            Case "Classification"
                ' The dialog is preloaded with the item's comments, type, classification and the
                ' image decoded from ImageB64. Values are written back only when it returns OK and
                ' its Changed flag is set.
                Dim BF = New Classification
                BF.txtComments.Text = tImgData.Images(ptext).Comments
                BF.LoadMe(BF, New EventArgs)
                BF.cmbImageType.SelectedItem = tImgData.Images(ptext).ImageType
                BF.cmbClassification.SelectedItem = tImgData.Images(ptext).Classification
                Dim ms1 As MemoryStream = New MemoryStream(Convert.FromBase64String(New String(tImgData.Images(ptext).ImageB64.ToArray)))
                BF.PictureBox1.BackgroundImage = Image.FromStream(ms1)
                BF.PictureBox1.BackgroundImageLayout = ImageLayout.Stretch
                If BF.ShowDialog(Me) = Windows.Forms.DialogResult.OK And BF.Changed Then
                    tImgData.Images(ptext).Comments = BF.txtComments.Text
                    tImgData.Images(ptext).ImageType = BF.cmbImageType.SelectedItem
                    tImgData.Images(ptext).Classification = BF.cmbClassification.SelectedItem
                    tImgData.Images(ptext).SMTDescriptor = BF.cmbClassification.SelectedItem
                End If
        End Select

        ' Classification changes neither order nor Action, so only the other commands redraw the
        ' grid the picture sits in.
        If sender.text <> "Classification" Then Refresh_Table(cStrip.SourceControl.Parent.Name)

        'Context menu on created pbox -> right click
        '   Delete
        '       When Delete is processed, the image object is marked for deletion
        '   Move backward (onto previous page)
        '       When a move is made, update the image object with the new information
        '   Move forward (onto next page)
        '       When move forward is made, update the image object with the new info

        cStrip = Nothing
    End Sub

    ''' <summary>
    ''' All setup, including creating mainData and transData, happens only when a first booking
    ''' number was supplied.
    ''' </summary>
    Private Sub DISIForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not String.IsNullOrEmpty(bookNumber(0)) Then
            ' The shared lookup dictionary is replaced with an empty one at each load.
            Global_vars.luList = New Dictionary(Of String, Dictionary(Of String, String))

            mainData = New ImageInfo
            transData = New ImageInfo
            delObj = New DeleteImageObject
            transObj = New TransferImageObject
            reObj = New RearrangeImageObject
            delObj2 = New DeleteImageObject
            transObj2 = New TransferImageObject
            reObj2 = New RearrangeImageObject

            Label3.Text = storageDir
            Label3.Refresh()
            TxtMFileNumber.Text = fileNumber(0)
            TxtMName.Text = nameDesc(0)
            TxtMBookingNumber.Text = bookNumber(0)
            TxtMMugshotId.Text = mugshotId(0)
            ' The left transfer tab shows the same first record as the management tab.
            TxtLFileNumber.Text = TxtMFileNumber.Text
            TxtLName.Text = TxtMName.Text
            TxtLBookingNumber.Text = TxtMBookingNumber.Text
            TxtLMugshotId.Text = TxtMMugshotId.Text
            mainData.IDNumber = TxtMFileNumber.Text
            mainData.Name = TxtMName.Text
            mainData.BookNum = TxtMBookingNumber.Text
            mainData.MugshotId = TxtMMugshotId.Text
            transData = New ImageInfo
            transData.Images = New List(Of ImageItem)

            ' The grids are drawn before any files are read, so they show only their empty rows
            ' until the second call below.
            Refresh_Table()

            'Go look for images for Case file 1 (master?)
            Dim JsonArray(1) As String
            JsonArray(0) = storageDir

            JsonArray(1) = Strings.Right(mugshotId(0), 2)
            If Len(JsonArray(1)) = 1 Then JsonArray(1) = "0" + JsonArray(1)
            Dim dir As DirectoryInfo
            dir = New DirectoryInfo(Path.Combine(JsonArray))

            ' The pattern matches any prefix, then mugshotORI, then the mugshot id, then any
            ' extension, separated by dots. Names ending in T or in .000 are skipped.
            For Each fi As FileInfo In dir.GetFiles("*." & mugshotORI & "." & mugshotId(0) & ".*")
                If Strings.Right(fi.Name, 1) <> "T" And Strings.Right(fi.Name, 4) <> ".000" Then
                    Dim binaryText As Byte() = File.ReadAllBytes(fi.FullName)
                    Dim ms As MemoryStream = New MemoryStream(binaryText)
                    ' As in Process, the stream stays open for the Image's lifetime. Each file
                    ' becomes an Original at the next view number, in the order GetFiles returns
                    ' them.
                    mainData.Images.Add(New ImageItem With {.Image = Image.FromStream(ms),
                    .ImageB64 = Convert.ToBase64String(binaryText),
                    .Date = fi.LastWriteTime,
                    .Path = fi.FullName,
                    .View = mainData.Images.Count + 1,
                    .OrigView = mainData.Images.Count + 1,
                    .FileName = fi.Name,
                    .Action = ActionCode.Original,
                    .OrigPanel = PanelCode.mainPanel})
                End If
            Next

            ' A second mugshot id switches the form to transfer mode. fileNumber, nameDesc and
            ' bookNumber must then also have a second entry, and that record is read into
            ' transData the same way with OrigPanel set to transPanel.
            If mugshotId.Count > 1 Then
                TxtRFileNumber.Text = fileNumber(1)
                TxtRName.Text = nameDesc(1)
                TxtRBookingNumber.Text = bookNumber(1)
                TxtRMugshotId.Text = mugshotId(1)
                transData.IDNumber = TxtRFileNumber.Text
                transData.Name = TxtRName.Text
                transData.BookNum = TxtRBookingNumber.Text
                transData.MugshotId = TxtRMugshotId.Text

                'Go look for images for Case file 2 (transData)
                JsonArray(1) = Strings.Right(mugshotId(1), 2)
                If Len(JsonArray(1)) = 1 Then JsonArray(1) = "0" + JsonArray(1)
                dir = New DirectoryInfo(Path.Combine(JsonArray))

                For Each fi As FileInfo In dir.GetFiles("*." & mugshotORI & "." & mugshotId(1) & ".*")
                    If Strings.Right(fi.Name, 1) <> "T" And Strings.Right(fi.Name, 4) <> ".000" Then
                        Dim binaryText As Byte() = File.ReadAllBytes(fi.FullName)
                        Dim ms As MemoryStream = New MemoryStream(binaryText)
                        transData.Images.Add(New ImageItem With {.Image = Image.FromStream(ms),
                    .ImageB64 = Convert.ToBase64String(binaryText),
                    .Date = fi.LastWriteTime,
                    .Path = fi.FullName,
                    .View = transData.Images.Count + 1,
                    .OrigView = transData.Images.Count + 1,
                    .FileName = fi.Name,
                    .Action = ActionCode.Original,
                    .OrigPanel = PanelCode.transPanel})
                    End If
                Next
            End If
            ' All three grids accept drops and share one set of drag handlers, which tell the
            ' panels apart by name. The two transfer panels also have DragOver handlers bound
            ' through Handles, so both run for them.
            ManagementPanel.AllowDrop = True
            AddHandler ManagementPanel.DragEnter, AddressOf Panel_DragEnter
            AddHandler ManagementPanel.DragOver, AddressOf Panel_DragOver
            AddHandler ManagementPanel.DragDrop, AddressOf Panel_DragDrop

            TransferPanelLeft.AllowDrop = True
            AddHandler TransferPanelLeft.DragEnter, AddressOf Panel_DragEnter
            AddHandler TransferPanelLeft.DragOver, AddressOf Panel_DragOver
            AddHandler TransferPanelLeft.DragDrop, AddressOf Panel_DragDrop

            TransferPanelRight.AllowDrop = True
            AddHandler TransferPanelRight.DragEnter, AddressOf Panel_DragEnter
            AddHandler TransferPanelRight.DragOver, AddressOf Panel_DragOver
            AddHandler TransferPanelRight.DragDrop, AddressOf Panel_DragDrop

            ' Second draw, now with the loaded images.
            Refresh_Table()
        End If

    End Sub

    ''' <summary>
    ''' Redraws one grid or, with the default All, every grid of the current mode. With two mugshot
    ''' ids only the transfer grids are drawn and the method returns early; with one, only
    ''' ManagementPanel is drawn. A name from the other mode therefore draws nothing.
    ''' </summary>
    Private Sub Refresh_Table(Optional pname As String = "All")
        Dim table_panel As TableLayoutPanel

        If mugshotId.Count > 1 Then
            If pname = "TransferPanelLeft" Or pname = "All" Then
                table_panel = TransferPanelLeft
                ' Transfer grids add a row at view 7 and every 3 views after that, with rows 210
                ' pixels high. The management grid adds one at view 15 and every 7 after that,
                ' with rows 200 pixels high.
                Call BuildPanel(table_panel, mainData, 7, 3, 210, PanelCode.mainPanel)
                ' BuildPanel does not assign its ByRef panel, so this assigns back the same grid
                ' it filled.
                TransferPanelLeft = table_panel
            End If
            If pname = "TransferPanelRight" Or pname = "All" Then
                table_panel = TransferPanelRight
                Call BuildPanel(table_panel, transData, 7, 3, 210, PanelCode.transPanel)
                TransferPanelRight = table_panel
            End If
            Exit Sub
        End If
        If pname = "ManagementPanel" Or pname = "All" Then
            table_panel = ManagementPanel
            Call BuildPanel(table_panel, mainData, 15, 7, 200, PanelCode.mainPanel)
            ManagementPanel = table_panel
        End If
    End Sub

    ''' <summary>
    ''' Empties the grid and adds one PictureBox for each image not marked Deletion, renumbering
    ''' View from 1 in list order. The grid starts with two rows and gains a row each time a View
    ''' reaches modit, which then rises by adj. With modit 15 and adj 7, views 15, 22 and 29 each
    ''' add a row, so 30 pictures give 5 rows and a height of 5 times hgt.
    ''' </summary>
    Private Sub BuildPanel(ByRef panel As TableLayoutPanel, ByRef data As ImageInfo, ByVal modit As Integer, ByVal adj As Integer, ByVal hgt As Integer, ByVal pcode As PanelCode)
        Dim imgIndx As Integer = -1
        With panel
            .SuspendLayout()
            .Controls.Clear()
            .RowStyles.Clear()
            ' These are the form's template items; each picture's menu gets its own copies with
            ' their own Enabled state below.
            MoveBackToolStripMenuItem.Enabled = True
            MoveForwardToolStripMenuItem.Enabled = True

            If imgIndx = -1 Then
                ' Two rows of height hgt are the minimum, even for an empty list.
                .RowStyles.Add(New RowStyle With {.Height = hgt, .SizeType = SizeType.Absolute})
                .RowStyles.Add(New RowStyle With {.Height = hgt, .SizeType = SizeType.Absolute})
                .RowCount = 2
                .Height = .RowCount * hgt
            End If
            ' Deleted items go last, so a picture's position among those shown is its index in
            ' Images.
            data.Images = data.Images.OrderBy(Function(x) x.Action = ActionCode.Deletion).ToList()
            ' OrderBy keeps equal keys in their existing order, so shown items stay in list order.
            ' lastShown is the last shown picture's index, or -1 when every item is deleted or the
            ' list is empty.
            Dim lastShown As Integer = data.Images.FindLastIndex(Function(x) x.Action <> ActionCode.Deletion)
            For Each IT As ImageItem In data.Images
                If IT.Action <> ActionCode.Deletion Then
                    imgIndx += 1
                    IT.View = imgIndx + 1
                    If IT.View = modit Then
                        modit += adj
                        .RowCount += 1
                        .RowStyles.Add(New RowStyle With {.Height = hgt, .SizeType = SizeType.Absolute})
                        .Height = .RowCount * hgt
                    End If
                    ' Any shown item whose position differs from its original view becomes Moved;
                    ' an added image keeps Addition and goes out with its new view.
                    If IT.OrigView <> IT.View And IT.Action <> ActionCode.Addition Then
                        IT.Action = ActionCode.Moved
                    End If
                    ' Panel records which grid the item now sits in. TransferSubmitBnt_Click
                    ' compares it with OrigPanel to tell a transfer from a reorder.
                    IT.Panel = pcode
                    ' The name holds this picture's position, which the menu and drag handlers
                    ' parse back with CInt as its index into Images.
                    Dim pBox = New PictureBox With {.Name = imgIndx, .BackgroundImage = IT.Image, .BackgroundImageLayout = ImageLayout.Stretch, .Dock = DockStyle.Fill}
                    Dim menuStrip = New ContextMenuStrip
                    ' Fresh items are created per picture so that Move Back is disabled on the
                    ' first shown picture and Move Forward on the last. This keeps the menu's
                    ' index arithmetic inside the list.
                    For Each it2 As ToolStripItem In ContextMenuStrip1.Items
                        Dim tsm = New ToolStripMenuItem
                        tsm.Text = it2.Text
                        AddHandler tsm.Click, AddressOf ToolStripMenuItem_Click
                        If tsm.Text = "Move Back" And imgIndx = 0 Then
                            tsm.Enabled = False
                        End If
                        If tsm.Text = "Move Forward" And imgIndx = lastShown Then
                            tsm.Enabled = False
                        End If
                        menuStrip.Items.Add(tsm)
                    Next


                    pBox.ContextMenuStrip = menuStrip
                    ' A left-button press starts a drag from this picture.
                    AddHandler pBox.MouseDown, AddressOf PictureBox_MouseDown
                    .Controls.Add(pBox, imgIndx, 0)
                End If
            Next
            .ResumeLayout()
        End With
    End Sub

    ''' <summary>
    ''' The two capture buttons differ only in the appending flag that Process reads.
    ''' </summary>
    Private Sub NewSetBnt_Click(sender As Object, e As EventArgs) Handles NewSetBnt.Click
        appending = False
        Call Process(sender, e)
    End Sub

    Private Sub AppendBnt_Click(sender As Object, e As EventArgs) Handles AppendBnt.Click
        appending = True
        Call Process(sender, e)
    End Sub

    ''' <summary>
    ''' Collects the management-tab changes: Deletion items go into delObj by file name, and Moved
    ''' items go into reObj with their current view. mainData.Images is then replaced by its
    ''' Addition items only, or by an empty list when ImageAction is neither Appending nor NewSet,
    ''' as after a load with no capture. Setting submit makes DISIForm_Closing leave that list as
    ''' written.
    ''' </summary>
    Private Sub SubmitBnt_Click(sender As Object, e As EventArgs) Handles SubmitBnt.Click
        submit = True
        delObj.BookNum = mainData.BookNum
        reObj.BookNum = mainData.BookNum
        For Each it As ImageItem In mainData.Images
            Select Case it.Action
                Case ActionCode.Deletion
                    delObj.ImageNames.Add(it.FileName)
                Case ActionCode.Moved
                    reObj.ImageDetails.Add(New ImageDetailObject With {.ImageName = it.FileName, .ViewNumber = it.View})
            End Select
        Next

        Dim thisList As New List(Of ImageItem)
        If mainData.ImageAction = "Appending" Or mainData.ImageAction = "NewSet" Then
            For Each IT As ImageItem In mainData.Images
                If IT.Action = ActionCode.Addition Then
                    thisList.Add(IT)
                End If
            Next
        End If

        mainData.Images = thisList

        ' NumberImages is the count of additions kept.
        mainData.NumberImages = mainData.Images.Count
        Utilities.WriteJSON(mainData, "c:\Temp\test.json")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Discards mainData's images and closes without submitting.
    ''' </summary>
    Private Sub CloseBnt_Click(sender As Object, e As EventArgs) Handles CloseBnt.Click
        mainData.Images.Clear()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Collects the transfer-tab changes for both records: mainData's into the unsuffixed objects
    ''' and transData's into those suffixed 2. A Deletion goes to the delete object. A Moved item
    ''' goes to the transfer object when its Panel differs from OrigPanel, and to the rearrange
    ''' object otherwise. After a swap, every other item is transferred and the set is flagged as
    ''' new, and each handled item becomes Removed.
    ''' </summary>
    Private Sub TransferSubmitBnt_Click(sender As Object, e As EventArgs) Handles bntTransferSubmit.Click
        submit = True
        delObj.BookNum = mainData.BookNum
        reObj.BookNum = mainData.BookNum

        For Each it As ImageItem In mainData.Images
            ' These are set on every pass, so they hold values only when mainData has at least one
            ' image. FromBookNum names the other record, since items moved into this list came
            ' from its grid.
            transObj.FromBookNum = transData.BookNum
            transObj.ToBookNum = mainData.BookNum
            transObj.thisImageInfo = mainData
            Select Case it.Action
                Case ActionCode.Deletion
                    delObj.ImageNames.Add(it.FileName)
                    it.Action = ActionCode.Removed
                Case ActionCode.Moved
                    ' An item dragged from the other grid keeps the OrigPanel it was loaded with,
                    ' while BuildPanel set its Panel to this grid, so the two differ.
                    If it.OrigPanel <> it.Panel Then
                        transObj.ImageNames.Add(it.FileName)
                        transObj.thisImageList.Add(it)
                    Else
                        reObj.ImageDetails.Add(New ImageDetailObject With {.ImageName = it.FileName, .ViewNumber = it.View})
                    End If
                    it.Action = ActionCode.Removed
                Case Else
                    'IF the main image object is marked as a swap OR the new family is a newly created family, set each image to be the transfer of the primary
                    If mainData.Action = ActionCode.Swapped Then
                        transObj.ImageNames.Add(it.FileName)
                        transObj.thisImageList.Add(it)
                        transObj.IsNewFileSet = True
                        it.Action = ActionCode.Removed
                    End If
            End Select
        Next
        ' Both lists are emptied after their loops, so the NumberImages values set below are both
        ' 0.
        mainData.Images.Clear()

        delObj2.BookNum = transData.BookNum
        reObj2.BookNum = transData.BookNum
        transObj2.thisImageInfo = transData
        For Each it As ImageItem In transData.Images
            transObj2.FromBookNum = mainData.BookNum
            transObj2.ToBookNum = transData.BookNum
            Select Case it.Action
                Case ActionCode.Deletion
                    delObj2.ImageNames.Add(it.FileName)
                    it.Action = ActionCode.Removed
                Case ActionCode.Moved
                    If it.OrigPanel <> it.Panel Then
                        transObj2.ImageNames.Add(it.FileName)
                        transObj2.thisImageList.Add(it)
                    Else
                        reObj2.ImageDetails.Add(New ImageDetailObject With {.ImageName = it.FileName, .ViewNumber = it.View})
                    End If
                    it.Action = ActionCode.Removed
                Case Else
                    'IF the main image object is marked as a swap OR the new family is a newly created family, set each image to be the transfer of the primary
                    If transData.Action = ActionCode.Swapped Then
                        transObj2.ImageNames.Add(it.FileName)
                        transObj2.thisImageList.Add(it)
                        transObj2.IsNewFileSet = True
                        it.Action = ActionCode.Removed
                    End If
            End Select
        Next
        transData.Images.Clear()

        mainData.NumberImages = mainData.Images.Count
        transData.NumberImages = transData.Images.Count
        Utilities.WriteJSON(mainData, "c:\Temp\test.json")
        Me.Close()
    End Sub


    ''' <summary>
    ''' Discards both records' images and closes without submitting.
    ''' </summary>
    Private Sub TransferCloseBnt_Click(sender As Object, e As EventArgs) Handles bntTransferClose.Click
        mainData.Images.Clear()
        transData.Images.Clear()
        Me.Close()
    End Sub

    Private Sub DISIForm_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed
        ' Raised whenever the form has closed, by any button or route.
        Global_vars.fin = True
    End Sub
    ''' <summary>
    ''' Without a submit, closing by any route empties mainData's images.
    ''' </summary>
    Private Sub DISIForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If submit = False Then
            mainData.Images.Clear()
        End If
    End Sub
    ''' <summary>
    ''' A left press records the picture's index and panel as the drag source and resets the
    ''' destination to none. It then starts a Move drag carrying the PictureBox itself. DoDragDrop
    ''' returns only after the drop or a cancel.
    ''' </summary>
    Private Sub PictureBox_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Dim pb As PictureBox = CType(sender, PictureBox)
            SourcePB = CInt(pb.Name) 'The index of the selection...

            SourcePanel = pb.Parent.Name
            Try
                DestinationPB = -1
            Catch ex As Exception
            End Try
            pb.DoDragDrop(sender, DragDropEffects.Move)
            pb = Nothing
        End If
    End Sub

    Private Sub Panel_DragEnter(sender As Object, e As DragEventArgs)
        ' Only drags carrying a PictureBox get the Move effect; any other data keeps the default
        ' effect and cannot be dropped here.
        If e.Data.GetDataPresent(GetType(PictureBox)) Then
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    ''' <summary>
    ''' While a drag is over a grid, finds the cell under the pointer and, when a picture is there,
    ''' makes its name the destination index. Failures in this lookup, such as an empty cell
    ''' returning Nothing, are swallowed and leave the previous destination in place.
    ''' </summary>
    Private Sub Panel_DragOver(sender As Object, e As DragEventArgs)
        Dim PBox As Control = CType(e.Data.GetData(GetType(PictureBox)), PictureBox)
        Dim ClientPoint As Point = New Point
        ClientPoint = (Me.PointToClient(New Point(e.X, e.Y)))
        Dim ptIndex As Point = New Point

        Dim bringtofront = (sender.Name = "TransferPanelRight") 'bringtofront check
        'Determine index under pointer
        Try
            ptIndex = GetRowColIndex(sender, ClientPoint)
        Catch ex As Exception
        End Try

        ' GetRowColIndex returns Nothing for a point right of or below the grid, and for a Point
        ' that is (0,0), so that case still passes this test.
        If (ptIndex.X > -1 And ptIndex.Y > -1) Then
            Try
                DestinationPB = CInt(CType(sender, TableLayoutPanel).GetControlFromPosition(ptIndex.X, ptIndex.Y).Name)
                DestinationPanel = CType(sender, TableLayoutPanel).Name
            Catch ex As Exception
            End Try

            ' Only a picture is brought to the front; other data has none.
            If PBox IsNot Nothing Then PBox.BringToFront()
        End If
        PBox = Nothing

    End Sub

    ''' <summary>
    ''' Moves the dragged item from the source list to the destination list using the indexes
    ''' recorded during the drag. Nothing happens when no destination was found or when the
    ''' destination is the source picture itself.
    ''' </summary>
    Private Sub Panel_DragDrop(sender As Object, e As DragEventArgs)
        Dim rPBox As PictureBox = CType(e.Data.GetData(GetType(PictureBox)), PictureBox)
        Dim ptIndex As Point = New Point
        Dim tInfo As ImageInfo, dInfo As ImageInfo
        ' TransferPanelRight means transData, and any other panel name means mainData.
        If SourcePanel = "TransferPanelRight" Then
            tInfo = transData
        Else
            tInfo = mainData
        End If
        If DestinationPanel = "TransferPanelRight" Then
            dInfo = transData
        Else
            dInfo = mainData
        End If

        Dim pBox As PictureBox = CType(e.Data.GetData(GetType(PictureBox)), PictureBox)
        If DestinationPB > -1 And (DestinationPB <> SourcePB Or DestinationPanel <> SourcePanel) Then
            Dim IT As New ImageItem
            IT = tInfo.Images.Item(SourcePB)
            ' Within one list, the item is inserted before the original is removed, so the removal
            ' index depends on which side the copy went. Dragging 1 onto 3 in A,B,C,D gives
            ' A,B,C,D,B and then A,C,D,B, landing after the target. Dragging 3 onto 1 gives
            ' A,D,B,C,D and then A,D,B,C, landing before it.
            If SourcePanel = DestinationPanel Then
                If DestinationPB > SourcePB Then
                    ' A destination index past the last element, such as 4 on a list of four,
                    ' appends instead of inserting.
                    If dInfo.Images.Count - 1 < DestinationPB Then
                        dInfo.Images.Add(IT)
                    Else
                        dInfo.Images.Insert(DestinationPB + 1, IT)
                    End If
                    tInfo.Images.RemoveAt(SourcePB)
                Else
                    dInfo.Images.Insert(DestinationPB, IT)
                    tInfo.Images.RemoveAt(SourcePB + 1)
                End If
            Else
                ' Moved to the other panel, even where its view number stays the same.
                IT.Action = ActionCode.Moved
                ' Between two lists no shift occurs, so the source index is removed as recorded.
                ' An index equal to the destination's count inserts at the end.
                dInfo.Images.Insert(DestinationPB, IT)
                tInfo.Images.RemoveAt(SourcePB)
            End If

            ' Writes the lists' owners back to the fields before every grid is redrawn.
            If SourcePanel = "TransferPanelRight" Then
                transData = tInfo
            Else
                mainData = tInfo
            End If
            If DestinationPanel = "TransferPanelRight" Then
                transData = dInfo
            Else
                mainData = dInfo
            End If
            Refresh_Table()

        End If
    End Sub

    ''' <summary>
    ''' Maps a point in form coordinates to a grid column and row by walking back from the right and
    ''' bottom edges, subtracting each width or height until the point is no longer left of or above
    ''' the running edge. For a grid at Left 0 with three 100-pixel columns and X 150, the edge goes
    ''' 300, 200, 100, the walk stops, and the result is column 1. A point left of the grid ends at
    ''' column 0.
    ''' </summary>
    Private Function GetRowColIndex(tlp As TableLayoutPanel, point As Point) As Point
        Dim bringtofront = (tlp.Name = "TransferPanelRight")
        'Get the current row and column index.
        If point.X > (tlp.Left + tlp.Width) OrElse point.Y > (tlp.Top + tlp.Height) Then
            ' Returning Nothing from a Point function gives the Point (0,0).
            Return Nothing
        End If

        Dim width As Integer = tlp.Left + tlp.Width
        Dim height As Integer = tlp.Top + tlp.Height

        Dim colWidths As Integer() = tlp.GetColumnWidths()

        Dim column As Integer = colWidths.Length - 1
        While column >= 0 AndAlso point.X < width
            width -= colWidths(column)
            column -= 1
        End While
        column += 1

        Dim rowHeights As Integer() = tlp.GetRowHeights()

        Dim row As Integer = rowHeights.Length - 1
        While row >= 0 AndAlso point.Y < height
            height -= rowHeights(row)
            row -= 1
        End While
        row += 1

        Return New Point(column, row)
    End Function

    ''' <summary>
    ''' Owner-draws each tab caption centred in its rectangle: the selected tab in red using a bold
    ''' copy of the tab's font, and the others in black using the event's font. The bold font and
    ''' both brushes are created on each call and disposed before returning.
    ''' </summary>
    Private Sub TabControl2_DrawItem(sender As Object, e As DrawItemEventArgs) Handles MainTab.DrawItem
        Dim tabPg As TabPage = MainTab.TabPages(e.Index)
        Dim tabArea As Rectangle = MainTab.GetTabRect(e.Index)
        Dim fntBrush As SolidBrush = New SolidBrush(Color.Black)
        Dim fntBrush2 As SolidBrush = New SolidBrush(Color.Red) ' the color you want
        Dim tabStringFmt As StringFormat = New StringFormat()
        tabStringFmt.Alignment = StringAlignment.Center
        tabStringFmt.LineAlignment = StringAlignment.Center

        ' Masks the Selected bit out of the state; any nonzero result converts to True.
        Dim IsSelected As Boolean = Convert.ToBoolean(e.State And DrawItemState.Selected)

        If IsSelected Then

            Dim fntHighLight As Font = New Font(MainTab.Font.Name, MainTab.Font.Size, FontStyle.Bold)
            e.Graphics.DrawString(tabPg.Text, fntHighLight, fntBrush2, tabArea, tabStringFmt)
            fntHighLight.Dispose()

        Else
            e.Graphics.DrawString(tabPg.Text, e.Font, fntBrush, tabArea, tabStringFmt)
        End If

        fntBrush.Dispose()
        fntBrush2.Dispose()
    End Sub

    'Swap Transfer panels
    Private Sub SwapBtn_Click(sender As Object, e As EventArgs) Handles SwapBtn.Click
        'Create a temp image info object to hold the swaps and then do the swap
        Dim x As New List(Of ImageItem)
        ' The copy lets the two Images lists exchange contents while each ImageInfo keeps its own
        ' booking number. Both records are marked Swapped, which TransferSubmitBnt_Click uses to
        ' send every remaining item as a transfer.
        x.AddRange(mainData.Images)
        mainData.Images.Clear()
        mainData.Images.AddRange(transData.Images)
        mainData.Action = ActionCode.Swapped
        transData.Images.Clear()
        transData.Images.AddRange(x)
        transData.Action = ActionCode.Swapped

        Refresh_Table()
    End Sub
    Private Sub TransferPanelRight_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TransferPanelRight.DragOver
        ' Bound through Handles in addition to the Panel_DragOver added at load. It sets the
        ' destination to the grid's picture count, which is one past the last shown picture's
        ' index.
        DestinationPB = CType(sender, TableLayoutPanel).Controls.Count
        DestinationPanel = "TransferPanelRight"
    End Sub

    Private Sub TransferPanelLeft_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TransferPanelLeft.DragOver
        ' Same as the right-hand handler, for the left transfer grid.
        DestinationPB = CType(sender, TableLayoutPanel).Controls.Count
        DestinationPanel = "TransferPanelLeft"
    End Sub
End Class
