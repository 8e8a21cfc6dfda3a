' Defines payloads for moving, deleting and reordering images, each keyed by book number strings
' and image names. Each list is created by its initializer, so a new object starts with empty
' lists rather than Nothing.
Imports Newtonsoft.Json
#Region "TRANSFERIMAGEOBJECT"
Public Class TransferImageObject
	Public Property FromBookNum As String
	Public Property ToBookNum As String
	''' <summary>
	''' thisImageInfo and thisImageList stay out of the JSON, so only the names in ImageNames go out
	''' with a transfer.
	''' </summary>
	<JsonIgnore>
	Public Property thisImageInfo As ImageInfo
	<JsonIgnore>
	Public Property thisImageList As New List(Of ImageItem)
	Public Property ImageNames As New List(Of String)
	''' <summary>
	''' Stays False when the incoming JSON omits it.
	''' </summary>
	Public Property IsNewFileSet As Boolean = False
End Class
#End Region

#Region "DELETEIMAGEOBJECT"
Public Class DeleteImageObject
	Public Property BookNum As String
	Public Property ImageNames As New List(Of String)
End Class
#End Region

#Region "REARRANGEIMAGEOBJECT"
Public Class RearrangeImageObject
	Public Property BookNum As String
	Public Property ImageDetails As New List(Of ImageDetailObject)
End Class
''' <summary>
''' Pairs an image name with a view number; the code does not check for duplicate names or numbers.
''' </summary>
Public Class ImageDetailObject
	Public Property ImageName As String
	Public Property ViewNumber As Integer
End Class
#End Region
