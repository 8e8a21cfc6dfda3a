' Text and byte helpers for delimiter-separated records: counting and extracting fields, replacing
' or shifting characters, formatting day and second counts, splitting file paths, and cutting or
' joining byte buffers on one delimiter byte. Dcount and Field both treat a non-empty string with
' n delimiters as n+1 fields, so MatParse pairs them to copy every field. Raise is built on
' Convert, and Remove consumes its argument so repeated calls walk the fields one at a time.
Namespace Tools
Public Class StrFunctions
    ''' <summary>
    ''' Each character of OrigChars is replaced by the one at the same position in ReplaceChars, one
    ''' mapping after another, so later mappings see earlier results: Convert("ab", "bc", "a") gives
    ''' "c". A missing counterpart makes Mid return an empty string, which deletes the character:
    ''' Convert("ab", "x", "aab") gives "xx".
    ''' </summary>
    Public Function Convert(ByVal OrigChars As String, ByVal ReplaceChars As String, ByVal WorkStr As String) As String
        Dim Index As Short
        Dim OrigChar As String
        Dim ReplaceChar As String
        Dim WorkStrPos As Integer
        If WorkStr = vbNullString Then
            Convert = vbNullString
            Exit Function
        End If
        Convert = WorkStr
        If Convert <> vbNullString Then
            For Index = 1 To Len(OrigChars)
                OrigChar = Mid(OrigChars, Index, 1)
                ReplaceChar = Mid(ReplaceChars, Index, 1)
                ' A character replaced by itself is left as it is; replacing it would never end.
                If ReplaceChar = OrigChar Then Continue For
                Do While InStr(Convert, OrigChar) <> 0
                    WorkStrPos = InStr(Convert, OrigChar)
                    If Mid(Convert, WorkStrPos, 1) = OrigChar Then
                        Convert = Left(Convert, WorkStrPos - 1) & ReplaceChar & Mid(Convert, WorkStrPos + 1, Len(Convert))
                    End If
                Loop
            Next Index
        End If
    End Function
    ''' <summary>
    ''' Counts delimiter characters plus one, so "a,b,c" with "," gives 3 and an empty string gives
    ''' 0; Delim is compared with one character at a time, so only a single-character delimiter can
    ''' match.
    ''' </summary>
    Public Function Dcount(ByVal WorkStr As String, ByVal Delim As String) As Integer
        Dim I As Integer
        Dim Count As Integer
        Dcount = 0
        Count = 0
        If WorkStr <> vbNullString Then
            For I = 1 To Len(WorkStr)
                If Mid(WorkStr, I, 1) = Delim Then
                    Count = Count + 1
                End If
            Next I
            If WorkStr <> "" Then
                Count = Count + 1
            End If
            Dcount = Count
        End If
    End Function
    ''' <summary>
    ''' Pos is 1-based: Field("a,b,c", ",", 2) gives "b", while Pos 0 or a Pos past the last field
    ''' gives an empty string.
    ''' </summary>
    Public Function Field(ByVal WorkStr As String, ByVal Delim As String, ByVal Pos As Short) As String
        Dim ArrayStr As Array
        If WorkStr = vbNullString Or Pos = 0 Then
            Field = ""
            Exit Function
        End If
        ArrayStr = Split(WorkStr, Delim)
        If Pos <= UBound(ArrayStr) + 1 Then
            Field = ArrayStr(Pos - 1)
        Else
            Field = ""
        End If
    End Function
    ''' <summary>
    ''' Takes the last three characters, lowercased, whether or not a dot comes before them: "A.TXT"
    ''' gives "txt".
    ''' </summary>
    Public Function GetExt(ByVal rsFileName As String) As String
        GetExt = LCase(Right(rsFileName, 3))
    End Function
    Public Function GetFile(ByVal rsFileName As String) As String
        Dim nCount As Integer
        For nCount = Len(rsFileName) To 1 Step -1
            If Mid(rsFileName, nCount, 1) = "\" Then
                Exit For
            End If
        Next nCount
        ' With no backslash the loop leaves nCount at 0, so Mid starts at 1 and the whole name
        ' comes back; at most 999 characters are returned.
        GetFile = Mid(rsFileName, nCount + 1, 999)
    End Function
    Public Function GetPath(ByVal rsFileName As String) As String
        Dim nCount As Integer
        GetPath = vbNullString
        If rsFileName = "" Then
            GetPath = vbNullString
            Exit Function
        End If
        For nCount = Len(rsFileName) To 1 Step -1
            If Mid(rsFileName, nCount, 1) = "\" Then
                Exit For
            End If
        Next nCount
        ' With no backslash nCount is 0 and the result stays vbNullString; otherwise "C:\a\b.txt"
        ' gives "C:\a".
        If nCount > 0 Then
            GetPath = Mid(rsFileName, 1, nCount - 1) 'removes last slash
        End If
    End Function
    Public Function MatParse(ByRef A1 As ArrayList, ByVal Darray As String, ByVal Delim As String) As Integer
        Dim i As Short
        MatParse = 0
        ' Inserting at index i puts the fields, in order, ahead of anything already in A1; the
        ' return value stays 0.
        For i = 0 To CType(Dcount(Darray, Delim), Short) - 1
            A1.Insert(i, Field(Darray, Delim, CType(i + 1, Short)))
        Next
    End Function
    Public Function Oconv(ByVal IntDate As Object, ByVal Conv As String) As String

        Dim TempDate As DateTime
        Dim Hours As Short
        Dim Minutes As Short
        Dim seconds As Short
        If Len(IntDate) = 0 Then
            Oconv = IntDate
            Exit Function
        End If

        Conv = UCase(Conv)
        ' "D2/" and "D4/" add the value as days to a fixed base date and differ only in a two- or
        ' four-digit year; month and day are not zero-padded. Other codes return the value as
        ' text.
        Select Case Conv
            Case "D2/"
                TempDate = New DateTime(1967, 12, 31)
                TempDate = TempDate.AddDays(IntDate)
                Oconv = CType(TempDate.Month, String) & "/" & CType(TempDate.Day, String) & "/" & Mid(CType(TempDate.Year, String), 3, 2)
            Case "D4/"
                TempDate = New DateTime(1967, 12, 31)
                TempDate = TempDate.AddDays(IntDate)
                Oconv = CType(TempDate.Month, String) & "/" & CType(TempDate.Day, String) & "/" & CType(TempDate.Year, String)
            Case "MT", "MTS"
                ' Seconds are split into unpadded hours and minutes: 3725 gives "1:2" under "MT"
                ' and "1:2:5" under "MTS".
                Hours = Int(IntDate / 3600)
                Minutes = Int((IntDate - (Hours * 3600)) / 60)
                Oconv = CType(Hours, String) & ":" & CType(Minutes, String)
                If Conv = "MTS" Then
                    seconds = CType(IntDate - (Hours * 3600) - (Minutes * 60), Short)
                    Oconv = Oconv & ":" & CType(seconds, String)
                End If
            Case Else
                Oconv = CType(IntDate, String)
        End Select
    End Function
    Public Function Quote(ByVal WorkStr As String) As String
        Quote = """" & WorkStr & """"
    End Function
    Public Function Raise(ByVal WorkStr As Object) As String
        Dim I As Short
        Raise = CType(WorkStr, String)
        ' Characters 254 down to 248 are each shifted up one code; working from the highest first
        ' means a character just shifted onto an already-handled code is not shifted again, so
        ' Chr(250) ends as Chr(251), not Chr(255).
        For I = 254 To 248 Step -1
            Raise = Convert(Chr(I), Chr(I + 1), Raise)
        Next I
    End Function
    ''' <summary>
    ''' Returns the text before the first Delim and cuts it, plus one character, from WorkStr, which
    ''' the caller sees: "a,b,c" returns "a" and leaves "b,c"; with no Delim the whole string is
    ''' returned and WorkStr becomes empty.
    ''' </summary>
    Public Function Remove(ByRef WorkStr As String, ByVal Delim As String) As String
        Dim WorkStrPos As Integer
        WorkStrPos = InStr(WorkStr, Delim)
        If WorkStrPos = 0 Then
            Remove = WorkStr
            WorkStr = ""
        Else
            Remove = Left(WorkStr, WorkStrPos - 1)
            WorkStr = Mid(WorkStr, WorkStrPos + 1, Len(WorkStr))
        End If
    End Function
    ''' <summary>
    ''' Unlike Dcount, counts only the delimiter characters, so "a,b" gives 1.
    ''' </summary>
    Public Function XCount(ByVal WorkStr As Object, ByVal Delim As Object) As Integer
        Dim I As Short
        XCount = 0
        For I = 1 To CType(Len(WorkStr), Short)
            If Mid(CType(WorkStr, String), I, 1) = Delim Then XCount = CType(XCount + 1, Short)
        Next I
    End Function
    Public Function XTrim(ByVal WorkStr As Object) As String
        Dim TempStr As String
        TempStr = CType(WorkStr, String)
        ' Repeats until no double space is left, so any run of spaces collapses to one: "  a   b "
        ' becomes "a b".
        Do While InStr(TempStr, "  ") <> 0
            TempStr = Replace(TempStr, "  ", " ")
        Loop
        TempStr = Trim(TempStr)
        XTrim = TempStr
    End Function

    Public Function SplitByteArray(ByRef Source() As Byte, ByVal delim As Integer) As List(Of Byte())
        Dim rtnarray As New List(Of Byte())
        Dim PrevMarker As Integer
        Dim thismarker As Integer
        Dim writearray(-1) As Byte
        Dim lastrun As Boolean

        PrevMarker = 0
        thismarker = 0
        lastrun = False

        Do
            ' CByte needs delim in 0 to 255; each search starts just past the previous delimiter.
            thismarker = Array.IndexOf(Source, CByte(delim), PrevMarker)
            If thismarker < 0 Then
                thismarker = Source.Length
                lastrun = True
            End If

            ' A delimiter at index 0 gives an empty first piece; an empty Source gives none.
            If Source.Length > 0 Then
                ' Adjacent delimiters, or one at the end, give empty pieces: {1,0,0,2} split on 0
                ' gives {1}, {}, {2}.
                ReDim writearray(0 To thismarker - 1 - PrevMarker)
                Array.Copy(Source, PrevMarker, writearray, 0, writearray.Length)
                PrevMarker = thismarker + 1
                rtnarray.Add(writearray)
            End If
        Loop Until lastrun = True

        'return values
        Return rtnarray
    End Function

    ''' <summary>
    ''' Encodes each string with enc and writes the delimiter byte after every string except the
    ''' last, so {"a","b"} with ASCII and 0 gives {97,0,98}; an empty array gives an empty result.
    ''' </summary>
    Public Function JoinStringArray(ByRef Source() As String, ByVal delim As Integer, ByRef enc As System.Text.Encoding) As Byte()
        Dim DelimIncrement As Integer
        Dim tmparray(-1), tmparray2(-1) As Byte
        Dim DestCounter As Integer
        Dim CopyLen As Integer
        Dim srccount As Integer

        DelimIncrement = 1
        ReDim tmparray(-1)
        DestCounter = 0
        ReDim tmparray2(-1)
        CopyLen = 0
        srccount = 0

        For Each ResponseString In Source
            srccount += 1
            If srccount = Source.Length Then
                DelimIncrement = 0
            End If

            ReDim tmparray2(0 To ResponseString.Length - 1)
            tmparray2 = enc.GetBytes(ResponseString)
            ' Grows the buffer by the encoded length plus one slot for the delimiter, which
            ' DestCounter then steps past.
            ReDim Preserve tmparray(0 To tmparray.Length + tmparray2.Length - 1 + DelimIncrement)

            Array.Copy(tmparray2, 0, tmparray, DestCounter, tmparray2.Length)
            If DelimIncrement <> 0 Then
                DestCounter = tmparray.Length - 1
                tmparray(DestCounter) = CType(delim, Byte)
                DestCounter += 1
            End If
        Next
        JoinStringArray = tmparray
    End Function

End Class
End Namespace
