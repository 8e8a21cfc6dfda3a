' Stand-in for the PictureLink imaging application, which DISIInterface looks for by its process
' name. It does nothing but stay running until clsServer's "CLOSE" command (or anything else)
' ends it.
Module PICTURELINK
    Sub Main()
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub
End Module
