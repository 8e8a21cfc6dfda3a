' Describes one image record. Newtonsoft.Json writes and reads only the plain properties here. The
' properties marked JsonIgnore are skipped by the serializer and exist only in memory.
Imports Newtonsoft.Json
Public Class ImageItem
	Public Property [Date] As DateTime
	Public Property View As Integer
	Public Property ImageType As String
	Public Property Classification As String
	Public Property SMTDescriptor As String
	Public Property Comments As String
	Public Property ImageB64 As String
	''' <summary>
	''' This property and every property below it carry JsonIgnore. A deserialized item therefore
	''' leaves them at their default values until code sets them.
	''' </summary>
	<JsonIgnore>
	Public Property Image As Image
	<JsonIgnore>
	Public Property Path As String
	<JsonIgnore>
	Public Property FileName As String
	<JsonIgnore>
	Public Property Action As ActionCode
	<JsonIgnore>
	Public Property OrigView As Integer
	<JsonIgnore>
	Public Property Panel As PanelCode
	<JsonIgnore>
	Public Property OrigPanel As PanelCode
End Class
