''' <summary>
''' Checks the start of a file to decide whether it is an EDI document, and finds its data element
''' separator, segment terminator and component separator.
''' </summary>
Public Class clsCheckEdiFile
    Private Const mnBUFFER_SIZE As Integer = 256
    Private Const msDelimiters As String = "*+~|{}"
    Private Const msSelimiters As String = "~'@" & ChrW(&H15)

    ''' <summary>
    ''' The separators come back as character codes. Any failure is told only by a non-empty sMsg.
    ''' Files starting with GS or ST carry no component separator, so nCelimiter is 0 for them.
    ''' </summary>
    Public Shared Sub IsEdiFile(ByVal sFile As String, ByRef nDelimiter As Integer, ByRef nSelimiter As Integer, _
                                ByRef nCelimiter As Integer, ByRef sMsg As String)
        Dim abBuffer(mnBUFFER_SIZE - 1) As Byte
        Dim nRet, i As Integer
        Dim sId, sLine As String
        Dim a() As String

        nDelimiter = 0
        nSelimiter = 0
        nCelimiter = 0
        sMsg = ""
        Try
            Using oFs As New IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read)
                nRet = oFs.Read(abBuffer, 0, mnBUFFER_SIZE)
            End Using
            ' minimum 150 bytes for an EDI file
            If nRet < 150 Then
                sMsg = sFile & " is too small to be an HIPAA document."
                Return
            End If
            sLine = Text.Encoding.ASCII.GetString(abBuffer, 0, nRet).TrimStart()
            ' ISA, GS or ST first, the data element separator right after the segment id
            If sLine.StartsWith("ISA", StringComparison.OrdinalIgnoreCase) Then
                sId = "ISA"
            ElseIf sLine.StartsWith("GS", StringComparison.OrdinalIgnoreCase) Then
                sId = "GS"
            ElseIf sLine.StartsWith("ST", StringComparison.OrdinalIgnoreCase) Then
                sId = "ST"
            Else
                sMsg = "The first segment must be ISA, GS, or ST."
                Return
            End If
            If msDelimiters.IndexOf(sLine.Chars(sId.Length)) < 0 Then
                sMsg = "Unknown Data Element Separator:" & sLine.Chars(sId.Length)
                Return
            End If
            nDelimiter = AscW(sLine.Chars(sId.Length))

            ' the segment terminator follows the last element of the header: ISA16, GS08 or ST02
            a = sLine.Split(sLine.Chars(sId.Length))
            i = If(sId = "ISA", 16, If(sId = "GS", 8, 2))
            If a.Length > i AndAlso a(i).Length > 0 Then
                If sId = "ISA" Then nCelimiter = AscW(a(i).Chars(0))
                For Each c As Char In a(i)
                    If c = vbCr OrElse c = vbLf OrElse msSelimiters.IndexOf(c) >= 0 Then
                        nSelimiter = AscW(c)
                        Exit For
                    End If
                Next
            End If
            If nSelimiter = 0 Then sMsg = "Could not find segement separator."
        Catch ex As Exception
            sMsg = "An error was detected while opening the file:" & sFile & vbCrLf & ex.Message
        End Try
    End Sub
End Class
