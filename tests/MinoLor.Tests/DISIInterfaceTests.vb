Imports System.Drawing
Imports System.IO
Imports MinoLor.Interfaces

Public Class DISIInterfaceTests
    ''' <summary>
    ''' In each reply, VM follows the status letter, SM separates commands, and TM separates a
    ''' command's name from its JSON. In requests, SM separates the mugshot IDs of several bookings.
    ''' </summary>
    Private Const FM As Char = ChrW(254), VM As Char = ChrW(253), SM As Char = ChrW(252), TM As Char = ChrW(251)

    ''' <summary>
    ''' The first field holds the store folder, 0, ORI1 and the mugshot IDs. Then come the file
    ''' numbers, names and book numbers, each with one VM-separated value per booking.
    ''' </summary>
    Private Shared Function Sdk(store As String, mugshotIds As String, fileNumbers As String, names As String, bookNumbers As String) As Byte()
        Return Message(ChrW(2) & "SDK" & VM & store & VM & "0" & VM & "ORI1" & VM & mugshotIds & FM & fileNumbers & FM & names & FM & bookNumbers & ChrW(3))
    End Function

    <Fact>
    Public Sub OneBookingCaptureAndDeleteSubmitsBookAndDelete()
        Dim dir As String = WorkFolder()
        ' Pictures for mugshot 12345 are arranged in folder 45, and in the transfer test those for
        ' 12346 are in folder 46.
        SaveImage(Path.Combine(dir, "store", "45", "IMG1.ORI1.12345.jpg"), Color.Blue)
        SaveImage(Path.Combine(dir, "photo.jpg"), Color.Green)
        ' Pointing CAPTURE_PHOTO_FILE at photo.jpg gives the form a picture to append, so the
        ' panel holds the stored picture and the appended one.
        Environment.SetEnvironmentVariable("CAPTURE_PHOTO_FILE", Path.Combine(dir, "photo.jpg"))
        ' The JSON files go to c:\temp even where it is missing.
        Directory.Delete(Path.Combine(dir, "c:", "temp"))
        WhenOpen("DISIForm",
                 Sub(f)
                     Find(Of ComboBox)(f, "cmbView").SelectedItem = "Front"
                     WhenOpen("Classification",
                              Sub(c)
                                  Find(Of ComboBox)(c, "cmbImageType").SelectedItem = "Face"
                                  Find(Of ComboBox)(c, "cmbClassification").SelectedItem = "F"
                                  Click(c, "bntSubmit")
                              End Sub)
                     Click(f, "AppendBnt")
                     Dim panel As Control = Find(Of Control)(f, "ManagementPanel")
                     Assert.Equal(2, panel.Controls.Count)
                     ' Deleting picture 0 removes the stored IMG1. So the reply holds a DEL for
                     ' IMG1 and a BOOK with NumberImages 1 for the appended picture.
                     MenuClick(panel.Controls("0"), "Delete")
                     Click(f, "SubmitBnt")
                 End Sub)

        Dim reply As String = New DISIInterface With {.Msg = Sdk(Path.Combine(dir, "store"), "12345", "F100", "DOE, JOHN", "B100")}.Execute()

        CheckSteps()
        ' The first two characters are C and VM. The rest splits on SM into one command per
        ' change, here DEL first and then BOOK.
        Dim commands As String() = reply.Substring(2).Split(SM)
        Assert.Equal("C" & VM, reply.Substring(0, 2))
        Assert.Equal("DISDKDEL" & TM & "{""BookNum"":""B100"",""ImageNames"":[""IMG1.ORI1.12345.jpg""]}", commands(0))
        Assert.StartsWith("DISDKBOOK" & TM & "{""IDNumber"":""F100"",""BookId"":null,""BookNum"":""B100"",""Name"":""DOE, JOHN"",""ImageAction"":""Appending"",""NumberImages"":1,", commands(1))
        ' The view Front chosen in cmbView is sent as View 1, together with the Face type and F
        ' classification picked in the Classification dialog.
        Assert.Contains("""View"":1,""ImageType"":""Face"",""Classification"":""F""", commands(1))
        Assert.Equal(2, commands.Length)
    End Sub

    <Fact>
    Public Sub TwoBookingsPictureDraggedAcrossSubmitsTransfer()
        Dim dir As String = WorkFolder()
        SaveImage(Path.Combine(dir, "store", "45", "IMG1.ORI1.12345.jpg"), Color.Blue)
        SaveImage(Path.Combine(dir, "store", "45", "IMG2.ORI1.12345.jpg"), Color.Green)
        SaveImage(Path.Combine(dir, "store", "46", "IMG1.ORI1.12346.jpg"), Color.Red)
        ' The second picture goes to the second place of the other panel: the same index and view.
        Dim dragged As String = Path.GetFileName(Directory.GetFiles(Path.Combine(dir, "store", "45"))(1))
        WhenOpen("DISIForm",
                 Sub(f)
                     Dim left As Control = Find(Of Control)(f, "TransferPanelLeft")
                     Dim right As Control = Find(Of Control)(f, "TransferPanelRight")
                     ' Text dragged over a panel is no picture and changes nothing.
                     Dim text As New DragEventArgs(New DataObject("notes"), 1, 0, 0, DragDropEffects.All, DragDropEffects.None)
                     ' OnDragOver is protected, so it is called by reflection. Text data is no
                     ' picture, and the counts asserted after the real drag show it changed
                     ' nothing.
                     GetType(Control).GetMethod("OnDragOver", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(right, {text})
                     Drag(f, left.Controls("1"), right)
                     ' The left panel drops from two pictures to one and the right panel grows
                     ' from one to two.
                     Assert.Equal(1, left.Controls.Count)
                     Assert.Equal(2, right.Controls.Count)
                     Click(f, "bntTransferSubmit")
                 End Sub)

        Dim reply As String = New DISIInterface With {.Msg = Sdk(Path.Combine(dir, "store"), "12345" & SM & "12346", "F100" & VM & "F200", "DOE, JOHN" & VM & "ROE, JANE", "B100" & VM & "B200")}.Execute()

        CheckSteps()
        ' The reply is a single transfer from B100 to B200 naming only the dragged file.
        ' IsNewFileSet is false because B200 already has mugshot 12346.
        Assert.Equal("C" & VM & "DISDKTRANS" & TM & "{""FromBookNum"":""B100"",""ToBookNum"":""B200"",""ImageNames"":[""" & dragged & """],""IsNewFileSet"":false}", reply)
    End Sub

    <Fact>
    Public Sub MoveForwardSubmitsTheNewViews()
        Dim dir As String = WorkFolder()
        SaveImage(Path.Combine(dir, "store", "45", "IMG1.ORI1.12345.jpg"), Color.Blue)
        SaveImage(Path.Combine(dir, "store", "45", "IMG2.ORI1.12345.jpg"), Color.Red)
        WhenOpen("DISIForm",
                 Sub(f)
                     MenuClick(Find(Of Control)(f, "ManagementPanel").Controls("0"), "Move Forward")
                     Click(f, "SubmitBnt")
                 End Sub)

        Dim reply As String = New DISIInterface With {.Msg = Sdk(Path.Combine(dir, "store"), "12345", "F100", "DOE, JOHN", "B100")}.Execute()

        CheckSteps()
        ' The names are read back after Execute, reversed from directory order. The picture moved
        ' forward is expected first with ViewNumber 1, and the other with 2.
        Dim moved As String() = Directory.GetFiles(Path.Combine(dir, "store", "45")).Select(Function(p) Path.GetFileName(p)).Reverse().ToArray()
        Assert.Equal("C" & VM & "DISDKRE" & TM & "{""BookNum"":""B100"",""ImageDetails"":[{""ImageName"":""" & moved(0) & """,""ViewNumber"":1},{""ImageName"":""" & moved(1) & """,""ViewNumber"":2}]}", reply)
    End Sub

    <Fact>
    Public Sub AfterADeleteTheMenuActsOnThePictureClicked()
        Dim dir As String = WorkFolder()
        SaveImage(Path.Combine(dir, "store", "45", "IMG1.ORI1.12345.jpg"), Color.Blue)
        SaveImage(Path.Combine(dir, "store", "45", "IMG2.ORI1.12345.jpg"), Color.Red)
        SaveImage(Path.Combine(dir, "store", "45", "IMG3.ORI1.12345.jpg"), Color.Green)
        ' The names are taken before the form runs, so files(0) is the deleted picture and
        ' files(1) and files(2) are the two left.
        Dim files As String() = Directory.GetFiles(Path.Combine(dir, "store", "45")).Select(Function(p) Path.GetFileName(p)).ToArray()
        WhenOpen("DISIForm",
                 Sub(f)
                     Dim panel As Control = Find(Of Control)(f, "ManagementPanel")
                     MenuClick(panel.Controls("0"), "Delete")
                     ' After the delete leaves two pictures, the one named 1 offers Move Forward
                     ' disabled.
                     Assert.False(panel.Controls("1").ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Move Forward").Enabled)
                     ' Menu actions must act on the picture clicked. Moving it forward puts
                     ' files(2) at view 1 and files(1) at view 2, after the DEL for files(0).
                     MenuClick(panel.Controls("0"), "Move Forward")
                     Click(f, "SubmitBnt")
                 End Sub)

        Dim reply As String = New DISIInterface With {.Msg = Sdk(Path.Combine(dir, "store"), "12345", "F100", "DOE, JOHN", "B100")}.Execute()

        CheckSteps()
        Assert.Equal("C" & VM & "DISDKDEL" & TM & "{""BookNum"":""B100"",""ImageNames"":[""" & files(0) & """]}" & SM &
                     "DISDKRE" & TM & "{""BookNum"":""B100"",""ImageDetails"":[{""ImageName"":""" & files(2) & """,""ViewNumber"":1},{""ImageName"":""" & files(1) & """,""ViewNumber"":2}]}", reply)
    End Sub

    <Fact>
    Public Sub SwapToABookingWithoutMugshotIdSubmitsBookAndDelete()
        Dim dir As String = WorkFolder()
        SaveImage(Path.Combine(dir, "store", "45", "IMG1.ORI1.12345.jpg"), Color.Blue)
        WhenOpen("DISIForm",
                 Sub(f)
                     Click(f, "SwapBtn")
                     ' Swapping moves the single picture from the left booking to the right one.
                     Assert.Equal(0, Find(Of Control)(f, "TransferPanelLeft").Controls.Count)
                     Assert.Equal(1, Find(Of Control)(f, "TransferPanelRight").Controls.Count)
                     Click(f, "bntTransferSubmit")
                 End Sub)

        ' Ending the mugshot IDs with SM gives the second booking an empty ID. The picture then
        ' has to be booked to B200 with its image data (ImageB64) and deleted from B100.
        Dim reply As String = New DISIInterface With {.Msg = Sdk(Path.Combine(dir, "store"), "12345" & SM, "F100" & VM & "F200", "DOE, JOHN" & VM & "ROE, JANE", "B100" & VM & "B200")}.Execute()

        CheckSteps()
        Dim commands As String() = reply.Substring(2).Split(SM)
        Assert.StartsWith("DISDKBOOK" & TM & "{""IDNumber"":""F200"",""BookId"":null,""BookNum"":""B200"",""Name"":""ROE, JANE"",", commands(0))
        Assert.Contains("""ImageB64"":", commands(0))
        Assert.Equal("DISDKDEL" & TM & "{""BookNum"":""B100"",""ImageNames"":[""IMG1.ORI1.12345.jpg""]}", commands(1))
    End Sub

    ''' <summary>Drags a picture onto a panel: the press that starts the drag, then the drag over and the drop.</summary>
    Private Shared Sub Drag(form As Form, picture As Control, target As Control)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' SourcePB and SourcePanel are private, and setting them stands for the mouse press that
        ' starts a drag. The picture's number comes from its Name, which holds its index such as
        ' 1.
        form.GetType().GetField("SourcePB", flags).SetValue(form, CInt(picture.Name))
        form.GetType().GetField("SourcePanel", flags).SetValue(form, picture.Parent.Name)
        ' The drop point is 5 pixels in from the target's bottom-right corner, converted to screen
        ' coordinates as DragEventArgs expects.
        Dim where As Point = target.PointToScreen(New Point(target.Width - 5, target.Height - 5))
        Dim args As New DragEventArgs(New DataObject(picture), 1, where.X, where.Y, DragDropEffects.Move, DragDropEffects.Move)
        GetType(Control).GetMethod("OnDragOver", flags).Invoke(target, {args})
        ' The drop goes through the same event arguments as the drag over, so both handlers see
        ' the same data and the Move effect.
        GetType(Control).GetMethod("OnDragDrop", flags).Invoke(target, {args})
    End Sub
End Class
