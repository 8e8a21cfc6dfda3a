''' <summary>
''' Plain data classes hold a booking record and the image subset of it, and Utilities writes an
''' ImageInfo to disk as JSON using Newtonsoft.Json. DataInfo holds the full person, arrest and
''' charge record, with list properties for repeating entries. ImageInfo repeats DataInfo's identity
''' fields plus the image fields, and hides two properties from JSON. The small item classes are the
''' element types of DataInfo's lists, and ImageItem also appears in ImageInfo.
''' </summary>
Public Class DataInfo
    Public Property IDNumber As String
    Public Property BookId As String
    Public Property BookNum As String
    Public Property Name As String
    Public Property LastName As String
    Public Property FirstName As String
    Public Property MiddleName As String
    Public Property Suffix As String
    Public Property Street As String
    Public Property House As String
    Public Property Prefix As String
    Public Property AptSuite As String
    Public Property City As String
    Public Property State As String
    Public Property ZipCode As String
    Public Property Phone As String
    Public Property DLID As String
    Public Property DLState As String
    Public Property SSN As String
    Public Property DOB As String
    Public Property BirthPlace As String
    Public Property Citizenship As String
    Public Property Age As String
    Public Property Height As String
    Public Property Weight As String
    Public Property Gender As String
    Public Property HairColor As String
    Public Property EyeColor As String
    Public Property Race As String
    Public Property Cmpx As String
    Public Property Ethnic As String
    Public Property EmpName As String
    Public Property EmpPhone As String
    Public Property Occupation As String
    Public Property EmpAddr1 As String
    Public Property EmpAddr2 As String
    Public Property FBIID As String
    Public Property OBTSNo As String
    Public Property StateId As List(Of StateIdItem)      'One State ID per state
    Public Property Caution As List(Of CautionItem)     'Free form text entry, may have multiple entries
    Public Property SMT As List(Of SMTItem)
    Public Property AKA As List(Of AKAItem)
    Public Property AgencyID As String
    Public Property Agency As String
    Public Property AgencyOther As String
    Public Property AgencyORI As String
    Public Property ArrOSN As String
    Public Property ArrOff As String
    Public Property ArrLoc As String
    Public Property ArrDate As String
    Public Property ArrTime As String
    Public Property ArrCity As String
    Public Property ArrState As String
    Public Property ArrCounty As String
    Public Property ArrestDisp As String
    Public Property PhotoFlag As String
    Public Property PrintedFlag As String
    Public Property ValidPhoto As String
    Public Property PalmPrinted As String
    Public Property Charge As List(Of ChargeItem)
    Public Property ImageAction As String
    Public Property NumberImages As Integer
    Public Property Images As List(Of ImageItem)

    ''' <summary>
    ''' Creates every list property up front so callers can Add entries without null checks, while
    ''' the scalar string properties stay Nothing until set.
    ''' </summary>
    Public Sub New()
        Charge = New List(Of ChargeItem)
        StateId = New List(Of StateIdItem)
        Caution = New List(Of CautionItem)
        SMT = New List(Of SMTItem)
        AKA = New List(Of AKAItem)
        Images = New List(Of ImageItem)
    End Sub
End Class

Public Class Utilities
    ''' <summary>
    ''' Has no declared return type, so it returns the Boolean as Object: True after the file is
    ''' written, False after any exception. CreateText replaces an existing file of the same name,
    ''' and the Using block closes the writer on both the success and error paths.
    ''' </summary>
    Public Shared Function WriteJSON(data As ImageInfo, filename As String)
        Try
            Using File As System.IO.StreamWriter = System.IO.File.CreateText(filename)
                Dim serial As New Newtonsoft.Json.JsonSerializer
                serial.Serialize(File, data)
            End Using
        Catch ex As Exception
            ' Shows a blocking message box and reports failure through the return value, so the
            ' caller never receives the exception.
            MsgBox("Error: " & ex.Message)
            Return False
        End Try
        Return True
    End Function
End Class

Public Class ImageInfo
    Public Property IDNumber As String
    Public Property BookId As String
    Public Property BookNum As String
    ''' <summary>
    ''' JsonIgnore leaves MugshotId out of the file written by WriteJSON, so it is usable in memory
    ''' only.
    ''' </summary>
    <Newtonsoft.Json.JsonIgnore>
    Public Property MugshotId As String
    Public Property Name As String
    Public Property ImageAction As String
    ''' <summary>
    ''' Set independently of Images, so the class itself does not keep NumberImages equal to
    ''' Images.Count.
    ''' </summary>
    Public Property NumberImages As Integer
    Public Property Images As List(Of ImageItem)
    ''' <summary>
    ''' Also left out of the JSON output, like MugshotId.
    ''' </summary>
    <Newtonsoft.Json.JsonIgnore>
    Public Property Action As ActionCode

    ''' <summary>
    ''' With the list created here, an ImageInfo that has no images serializes Images as an empty
    ''' array rather than null.
    ''' </summary>
    Public Sub New()
        Images = New List(Of ImageItem)
    End Sub
End Class

Public Class StateIdItem
    Public Property State As String
    Public Property StateNo As String
End Class

Public Class CautionItem
    Public Property Code As String
End Class

Public Class SMTItem
    Public Property Code As String
    Public Property Loc As String
    Public Property Type As String
    Public Property Desc As String
End Class

''' <summary>
''' Mirrors DataInfo's name fields, with a full Name beside the split parts. Nothing here keeps the
''' full name and the parts consistent.
''' </summary>
Public Class AKAItem
    Public Property Name As String
    Public Property LastName As String
    Public Property FirstName As String
    Public Property MiddleName As String
    Public Property Suffix As String
End Class
