' Stand-in for the PictureLink imaging application's API (PL4) and its automation server
' (PictureLink.clsServer), which are not to be had here. The API writes what the imaging
' application receives to the text file that PICTURELINK_FILE names (default PictureLink.txt in the
' temp folder): the connection (function, SINGLE or MULTIPLE) on the first line, then one
' "group<TAB>item<TAB>value" line per item. applicationcommand "CLOSE" closes the PICTURELINK
' program.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace PL4
    Public Class API
        Private ReadOnly received As String = If(Environment.GetEnvironmentVariable("PICTURELINK_FILE"), Path.Combine(Path.GetTempPath(), "PictureLink.txt"))
        Private connection As String

        Public Sub HostConnect(func As String, arg As String)
            connection = "CONNECT" & vbTab & func & vbTab & arg
            File.WriteAllText(received, connection & vbLf)
        End Sub

        Public Sub HostClearItems()
            File.WriteAllText(received, If(connection Is Nothing, "", connection & vbLf))
        End Sub

        Public Sub HostAddItem(group As Short, item As Short, value As String)
            File.AppendAllText(received, group & vbTab & item & vbTab & value & vbLf)
        End Sub

        Public Sub HostDisconnect()
            connection = Nothing
        End Sub
    End Class
End Namespace

Namespace PictureLink
    <ProgId("PictureLink.clsServer")>
    Public Class clsServer
        Public WriteOnly Property applicationcommand As String
            Set(value As String)
                If value = "CLOSE" Then
                    For Each running As Process In Process.GetProcessesByName("PICTURELINK")
                        running.Kill()
                        running.WaitForExit()
                    Next
                End If
            End Set
        End Property
    End Class
End Namespace
