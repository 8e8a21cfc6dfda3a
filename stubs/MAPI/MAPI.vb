' Stand-in for the MAPI mail controls (AxMSMAPI), which are not to be had here. Instead of handing
' the message to a mail client, Send writes it into the outbox folder that the MAPI_OUTBOX
' environment variable names (default: the temp folder's Outbox): a folder per message holding
' message.txt (subject and note) and a copy of each attachment.
Imports System.ComponentModel
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms

Namespace AxMSMAPI
    Public Class AxMAPISession
        Inherits Control
        Implements ISupportInitialize

        Private Shared lastSession As Integer

        Public Property OcxState As AxHost.State
        Public Property DownLoadMail As Boolean
        Public Property LogonUI As Boolean
        Public Property SessionID As Integer

        Public Sub SignOn()
            lastSession += 1
            SessionID = lastSession
        End Sub

        Public Sub SignOff()
            SessionID = 0
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class AxMAPIMessages
        Inherits Control

        Private ReadOnly attachments As New List(Of String)

        Public Property SessionID As Integer
        Public Property MsgSubject As String
        Public Property MsgNoteText As String
        Public Property AttachmentIndex As Integer
        Public Property AttachmentPosition As Integer

        ''' <summary>The path of the attachment at AttachmentIndex.</summary>
        Public Property AttachmentPathName As String
            Get
                Return attachments(AttachmentIndex)
            End Get
            Set(value As String)
                If AttachmentIndex = attachments.Count Then attachments.Add(value) Else attachments(AttachmentIndex) = value
            End Set
        End Property

        Public Sub Compose()
            MsgSubject = Nothing
            MsgNoteText = Nothing
            attachments.Clear()
        End Sub

        Public Sub Send(dialog As Boolean)
            If SessionID = 0 Then Throw New InvalidOperationException("Login has not been completed")
            Dim outbox As String = If(Environment.GetEnvironmentVariable("MAPI_OUTBOX"), Path.Combine(Path.GetTempPath(), "Outbox"))
            Dim folder As String = Path.Combine(outbox, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff"))
            Directory.CreateDirectory(folder)
            File.WriteAllText(Path.Combine(folder, "message.txt"), "Subject: " & MsgSubject & vbCrLf & vbCrLf & MsgNoteText)
            For Each attachment As String In attachments
                File.Copy(attachment, Path.Combine(folder, attachment.Split("\"c, "/"c).Last()))
            Next
        End Sub
    End Class
End Namespace
