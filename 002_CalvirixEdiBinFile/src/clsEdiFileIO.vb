''' <summary>
''' Reads an EDI file and hands back its segments, split on the segment terminator, one at a time.
''' </summary>
Public Class clsEdiFileIO
    Private maSegments() As String
    Private mnNext As Integer

    ''' <summary>
    ''' Returns the number of segments read. Line breaks between segments belong to no segment, and
    ''' white space alone is no segment.
    ''' </summary>
    Public Function Open(ByVal sFile As String, ByVal cSelimiter As Char) As Integer
        Dim oSegments As New ArrayList
        For Each s As String In IO.File.ReadAllText(sFile).Split(cSelimiter)
            If s.Trim.Length > 0 Then oSegments.Add(s.Trim(ControlChars.Cr, ControlChars.Lf))
        Next
        maSegments = CType(oSegments.ToArray(GetType(String)), String())
        mnNext = 0
        Return maSegments.Length
    End Function

    ''' <summary>
    ''' Returns the next segment, or Nothing after the last one.
    ''' </summary>
    Public Function GetSegment() As String
        If maSegments Is Nothing OrElse mnNext >= maSegments.Length Then Return Nothing
        mnNext += 1
        Return maSegments(mnNext - 1)
    End Function
End Class
