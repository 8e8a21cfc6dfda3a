''' <summary>
''' Holds one charge's details as eight plain strings, with no parsing, checks or logic, so dates
''' and numbers are kept as text.
''' </summary>
Public Class ChargeItem
	Public Property Statute As String
	Public Property StatuteDesc As String
	Public Property LCR As String
	Public Property LCRDesc As String
	Public Property OffenseDate As String
	Public Property DocketNo As String
	Public Property TrackingNo As String
	Public Property LocalOrd As String
End Class
