' Inspects the first bytes of a file to decide whether it looks like an X12 EDI document and to
' detect its separators. gfEdiFile reads up to 256 bytes, finds the first significant character
' and recognizes an ISA, GS or ST start. It takes the element separator from its fixed position
' after that name and checks it against the allowed list in the main window's options. It then
' passes the buffered text to FindSelimiter, which reads the segment terminator from the last
' header element. The result is an empty string on success or a message for the user, and the
' separators come back through the ByRef parameters.
Option Strict Off
Option Explicit On
Namespace HipaaViewer
    Friend Class clsGuessDoc
        ''' <summary>
        ''' Number of bytes requested from the start of the file; the array declared from it has one
        ''' extra element.
        ''' </summary>
        Const mnBUFFER_SIZE As Integer = 256

        Public Shared Function gfEdiFile(ByVal sFile As String, ByRef sDelimiter As String, ByRef sSelimiter As String) As String

            Dim abBuffer(mnBUFFER_SIZE) As Byte
            Dim file As System.IO.FileStream
            Dim br As System.IO.BinaryReader
            Dim bOpen As Boolean
            Dim c, cTest, ch As Char
            Dim i, nRet, nSegEndPos As Integer
            Dim s, sTest, sTemp As String

            ' init
            bOpen = False
            sTemp = ""
            gfEdiFile = ""
            sDelimiter = ""
            sSelimiter = ""

            ' open file
            Try
                file = New System.IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read)
                br = New System.IO.BinaryReader(file)
                bOpen = True
                nRet = br.Read(abBuffer, 0, mnBUFFER_SIZE)

                ' minimum 150 bytes for an EDI file
                If nRet < 150 Then
                    ' Fewer than 150 bytes back from a request for 256 means the whole file is
                    ' that short.
                    gfEdiFile = sFile & " is too small to be an HIPAA document."
                    Exit Try
                End If

                ' first significant char. must be I, G, S for ISA, GS, ST
                For i = 0 To nRet - 2
                    c = Chr(abBuffer(i))
                    If (Char.IsControl(c) = False) And (Char.IsWhiteSpace(c) = False) Then
                        Exit For
                    End If
                Next i
                If i >= nRet - 2 Then
                    Exit Try
                Else
                    c = Char.ToUpper(c)
                End If
                ' The following two characters are upper-cased so that lower-case names such as
                ' "isa" are accepted.
                cTest = Char.ToUpper(Chr(abBuffer(i + 1)))
                sTest = Char.ToUpper(Chr(abBuffer(i + 2)))
                Select Case c
                    Case "I"
                        ' ISAxD, x is the data element delimiter
                        If (cTest <> "S") Or (sTest <> "A") Then
                            Exit Try
                        End If
                        ' For ISA the separator is the fourth character; for GS and ST it is the
                        ' third, already upper-cased in sTest.
                        sDelimiter = Chr(abBuffer(i + 3))
                    Case "G"
                        ' GSx, x is the data element delimiter
                        If cTest <> "S" Then
                            Exit Try
                        End If
                        sDelimiter = sTest
                    Case "S"
                        ' STx, x is the data element delimiter
                        If cTest <> "T" Then
                            Exit Try
                        End If
                        sDelimiter = sTest
                    Case Else
                        ' invalid file
                        gfEdiFile = "The first segment must be ISA, GS, or ST."
                        Exit Try
                End Select

                ' verify delimiter is correct
                If InStr(1, goMainWin.moOptions.sDelimiterS, sDelimiter, CompareMethod.Text) = 0 Then
                    ' The separator must occur in the options' sDelimiterS list; the comparison
                    ' ignores case.
                    gfEdiFile = "Unknown Data Element Separator:" & sDelimiter
                    Exit Try
                End If

                ' get the first line -the ISA segment
                s = ""
                ' Collects the text from the segment start up to two bytes before the end of what
                ' was read; FindSelimiter searches only this part.
                Do Until (i >= nRet - 2)
                    s = s & Chr(abBuffer(i))
                    i = i + 1
                Loop

                ' find Segment terminator, the header must have 16 data elements
                Select Case c
                    Case "I"
                        ' The terminator follows the last header element, ISA16, GS08 or ST02,
                        ' counted after splitting on the separator so that element 0 is the
                        ' segment name.
                        sSelimiter = FindSelimiter(s, 16, sDelimiter)
                    Case "G"
                        sSelimiter = FindSelimiter(s, 8, sDelimiter)
                    Case "S"
                        sSelimiter = FindSelimiter(s, 2, sDelimiter)
                End Select
                ' FindSelimiter returns the codes 1, 2 or 3 for line breaks, so sSelimiterS must
                ' hold those codes for such files to pass; this comparison is case-sensitive.
                If (Len(sSelimiter) > 0) AndAlso (InStr(1, goMainWin.moOptions.sSelimiterS, sSelimiter, CompareMethod.Binary) > 0) Then
                    gfEdiFile = ""
                Else
                    gfEdiFile = "Could not find segement separator."
                End If
            Catch e As Exception
                gfEdiFile = "An error was detected while opening the file:" & sFile & vbCrLf & "please contact support@viewer-support.example for support."
            End Try

            ' close file
            If bOpen Then
                br.Close()
                file.Close()
            End If

        End Function

        ''' <summary>
        ''' Takes element n of sLine, trims spaces and returns the first terminator in it: CR gives
        ''' "1", or "3" when LF follows, and LF gives "2". Any other character is returned as is
        ''' when it is in sSelimiterS and is not a digit 1 to 3. For n = 16 and the element ":~GS",
        ''' with a list holding "~" but not ":", the scan passes ":" and returns "~". A missing or
        ''' blank element, or one with no such character, gives the caller no terminator.
        ''' </summary>
        Private Shared Function FindSelimiter(ByVal sLine As String, ByVal n As Integer, ByVal sDelimiter As String) As String
            Dim a() As String
            Dim i As Integer
            Dim c As Char
            Dim s, sElement As String

            ' init
            Dim sReserve As String = ""
            s = ""

            a = Split(sLine, sDelimiter)
            If UBound(a) >= n Then
                sElement = Trim(a(n))
                If Len(sElement) = 0 Then Exit Function

                For i = 0 To sElement.Length - 1
                    c = sElement.Chars(i)
                    Select Case c
                        Case Chr(13)
                            s = "1"
                            If i < sElement.Length - 1 Then
                                If sElement.Chars(i + 1) = Chr(10) Then s = "3" 'CR/LF
                            End If
                            Exit For
                        Case Chr(10)
                            s = "2"
                            Exit For
                        Case Else
                            ' Digits 1 to 3 are excluded because they serve as the line-break
                            ' codes.
                            If (InStr(1, goMainWin.moOptions.sSelimiterS, c.ToString, CompareMethod.Binary) > 0) And (InStr(1, "123", c.ToString, CompareMethod.Binary) = 0) Then
                                s = c.ToString
                                Exit For
                            End If
                    End Select
                Next
                FindSelimiter = s
            End If
        End Function
    End Class
End Namespace
