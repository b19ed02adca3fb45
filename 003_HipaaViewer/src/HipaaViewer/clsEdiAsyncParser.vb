' Splits a growing EDI text buffer into segments and reports envelope boundaries through events.
' ParseData appends each chunk to sRcvData and repeatedly calls GetNextLine, which uses nCurPos as
' a 1-based read cursor and the segment terminator setting to cut out one segment. The segment's
' first element decides which event fires, gated by the public trigger flags. The buffer is
' trimmed to its unread tail at each IEA, so a partial trailing segment waits for the next chunk
' to complete it. EndData stops further parsing and reports whether anything but whitespace
' remained.
Option Strict Off
Option Explicit On
Namespace HipaaViewer
    Friend Class clsEdiAsyncParser

        ''' <summary>
        ''' Public switches read by ParseData; only the ISA events are on after construction, so
        ''' callers set the others before feeding data.
        ''' </summary>
        Public bIsaTrigger As Boolean
        Public bGsTrigger As Boolean
        Public bStTrigger As Boolean
        Public bSegTrigger As Boolean 'used for view only

        ' Parsing control
        Private mbParsing As Boolean
        ''' <summary>
        ''' Segment terminator: either a literal character or one of the codes "1", "2", "3", which
        ''' GetNextLine treats as line-break termination.
        ''' </summary>
        Private msSelimiter As String
        ''' <summary>
        ''' Data element separator; each segment is split on it and element 0 names the segment.
        ''' </summary>
        Private msDelimiter As String
        Private nState As Integer

        ' segments look like
        ' ISA~GS~ST~~~~~~OK~IEA
        '
        Const conStateInit As Short = 0 ' Init state.
        Const conStateIsa As Short = 1 ' isa envelope (ISA...IEA) Expect ISA followed by GS
        Const conStateGs As Short = 2 ' GS envelope (GS...GE)
        Const conStateSt As Short = 3 ' Transaction (ST...SE)
        Const conStateSeg As Short = 4 ' SEG (ISA...IEA)

        ''' <summary>
        ''' Codes passed as nCode in ErrorDetected.
        ''' </summary>
        Public Enum AsyncParserErrors
            apErrorInvalidFormat = 1
            apErrorNotEOS = 2
        End Enum

        Private bSaveIsa As Boolean
        Private sSaveFile As String
        Private nFileNumber As Short
        Private sBasePath As String

        ' incoming data
        Private sRcvData As String
        ''' <summary>
        ''' 1-based index of the next unread character in sRcvData; GetNextLine and SkipCrLf advance
        ''' it, and the IEA branch of ParseData resets it to 1 after trimming.
        ''' </summary>
        Private nCurPos As Integer

        ''' <summary>
        ''' bBegin in the trigger events is True for the opening segment (ISA, GS, ST) and False for
        ''' the closing one (IEA, GE, SE); sSegment is the trimmed segment text.
        ''' </summary>
        Public Event ErrorDetected(ByVal nCode As Short, ByVal sError As String)
        Public Event TriggerSt(ByVal bBegin As Boolean, ByVal sSegment As String)
        Public Event TriggerGs(ByVal bBegin As Boolean, ByVal sSegment As String)
        Public Event TriggerIsa(ByVal bBegin As Boolean, ByVal sSegment As String)
        Public Event TriggerEnd()
        Public Event TriggerSeg(ByVal sSegment As String)

        ''' <summary>
        ''' Separators start from the main window's options and can be replaced through Delimiter
        ''' and Selimiter before parsing.
        ''' </summary>
        Public Sub New()

            mbParsing = True
            msSelimiter = goMainWin.moOptions.sSelimiter
            msDelimiter = goMainWin.moOptions.sDelimiter
            sRcvData = ""
            nCurPos = 1

            bIsaTrigger = True
            bGsTrigger = False
            bStTrigger = False
            bSegTrigger = False

            bSaveIsa = False
            sSaveFile = ""
            sBasePath = System.IO.Directory.GetCurrentDirectory()

        End Sub

        Private Sub Class_Terminate_Renamed()
            If Len(sRcvData) > 0 Then
                If Not AllWhiteChars(sRcvData) Then
                    Dim sErrorFile As String
                    sErrorFile = sBasePath & "Async.err"
                End If
            End If
        End Sub

        ''' <summary>
        ''' Stores the save file name and clears bSaveIsa, the flag that guards the SaveTransmission
        ''' call at IEA.
        ''' </summary>
        Public Sub SetSaveFile(ByVal sFile As String)
            bSaveIsa = False
            sSaveFile = sFile
        End Sub

        ''' <summary>
        ''' Typed Object but stored in a String field, so the value is converted on assignment under
        ''' Option Strict Off.
        ''' </summary>
        Public WriteOnly Property Delimiter() As Object
            Set(ByVal Value As Object)
                msDelimiter = Value
            End Set
        End Property

        Public WriteOnly Property Selimiter() As Object
            Set(ByVal Value As Object)
                msSelimiter = Value
            End Set
        End Property

        ''' <summary>
        ''' Accepts partial data: a segment with no terminator yet stays in the buffer and is parsed
        ''' on a later call. After EndData, mbParsing is False and calls only append to the buffer.
        ''' </summary>
        Public Sub ParseData(ByVal s As String)
            Dim line As String
            Dim nPos As Integer
            Dim a() As String
            Dim sTransaction As String

            ' add the incoming string to the existing buffer
            sRcvData = sRcvData & s

            ' get next line
            Do While mbParsing
                nPos = nCurPos
                ' Trim also drops spaces, so a segment of only spaces counts as empty.
                line = Trim(GetNextLine())
                ' An empty segment is passed over; only a missing terminator ends the loop.
                If Len(line) = 0 Then
                    If nCurPos = nPos Then Exit Do
                    Continue Do
                End If

                ' getting around the poor divide on Selimiter
                ' assume that first line is always in isa format
                a = Split(line, msDelimiter)
                ' A segment with no element separator is named "???" so it falls through to the
                ' generic TriggerSeg branch instead of matching an envelope name.
                If UBound(a) = 0 Then a(0) = "???"

                ' check if this is the begin of ISA
                sTransaction = a(0)
                If StrComp(sTransaction, "ISA") = 0 Then
                    If bIsaTrigger Then
                        RaiseEvent TriggerIsa(True, line)
                    End If
                ElseIf StrComp(sTransaction, "IEA") = 0 Then
                    ' check if this is the end of ISA
                    If bSaveIsa Then SaveTransmission(sSaveFile)
                    If bIsaTrigger Then
                        RaiseEvent TriggerIsa(False, line)
                    End If
                    ' Drops everything already read: with 100 characters buffered and nCurPos 91,
                    ' Right keeps the last 10 (positions 91 to 100) and the cursor returns to 1.
                    ' Only IEA trims, so the buffer grows until an interchange closes.
                    nPos = Len(sRcvData)
                    sRcvData = Right(sRcvData, nPos - nCurPos + 1)
                    nCurPos = 1
                ElseIf StrComp(sTransaction, "GS") = 0 Then
                    If bGsTrigger Then
                        RaiseEvent TriggerGs(True, line)
                    End If
                ElseIf StrComp(sTransaction, "GE") = 0 Then
                    If bGsTrigger Then
                        RaiseEvent TriggerGs(False, line)
                    End If
                ElseIf StrComp(sTransaction, "ST") = 0 Then
                    If bStTrigger Then
                        RaiseEvent TriggerSt(True, line)
                    End If
                ElseIf StrComp(sTransaction, "SE") = 0 Then
                    If bStTrigger Then
                        RaiseEvent TriggerSt(False, line)
                    End If
                Else
                    If bSegTrigger Then
                        RaiseEvent TriggerSeg(line)
                    End If
                End If
            Loop
        End Sub

        ' parsing ended, check if there is data left in the buffer
        Public Sub EndData()
            ' An empty buffer raises neither event; a whitespace-only one (spaces, tabs, CR, LF)
            ' raises TriggerEnd; anything else, such as an unterminated segment or an interchange
            ' without IEA, raises apErrorNotEOS.
            mbParsing = False
            If Len(sRcvData) > 0 Then
                If AllWhiteChars(sRcvData) Then
                    RaiseEvent TriggerEnd()
                Else
                    RaiseEvent ErrorDetected(AsyncParserErrors.apErrorNotEOS, "Leftover data")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returns the text from nCurPos up to but excluding the next terminator and moves nCurPos
        ''' past it. With "~" and buffer "ST*850*0001~BEG*..." at nCurPos 1, the "~" at position 12
        ''' gives Mid(buffer, 1, 11) = "ST*850*0001" and nCurPos 13. With no terminator in the
        ''' buffer it returns empty and leaves nCurPos after any leading CR/LF.
        ''' </summary>
        Private Function GetNextLine() As String
            Dim sTest, sData, c As String
            Dim i As Integer

            ' init
            sData = ""

            ' skip all cr/lf
            SkipCrLf()

            ' find the end of the current segment, either CRLF or the ~ char
            i = nCurPos
            Do While i <= Len(sRcvData)
                sTest = Mid(sRcvData, i, 1)
                i = i + 1
                ' For the codes 1, 2 and 3, either CR or LF ends the segment; the LF of a CR/LF
                ' pair is skipped by SkipCrLf on the next call.
                If InStr(1, "123", msSelimiter) > 0 Then
                    ' selimiter is CR/LF/CRLF, skip all these characters
                    If sTest = vbCr Or sTest = vbLf Then
                        sData = Mid(sRcvData, nCurPos, (i - 1) - nCurPos)
                        nCurPos = i
                        Exit Do
                    End If
                Else
                    If sTest = msSelimiter Then
                        sData = Mid(sRcvData, nCurPos, (i - 1) - nCurPos)
                        nCurPos = i
                        Exit Do
                    End If
                End If
            Loop

            ' skip all cr and lf
            If Len(sData) > 0 Then
                ' CR and LF inside the segment are removed, so in terminator-character mode a
                ' segment broken across lines is rejoined.
                For i = 1 To Len(sData)
                    sTest = Mid(sData, i, 1)
                    If (sTest <> vbCr) And (sTest <> vbLf) Then
                        GetNextLine = GetNextLine & Mid(sData, i, 1)
                    End If
                Next i
            Else
                GetNextLine = ""
            End If

        End Function

        ''' <summary>
        ''' Takes the buffer up to its first CR as the first line, checks that it splits on the
        ''' element separator and starts with ISA, and raises apErrorInvalidFormat otherwise; True
        ''' only when every check passes. ParseData calls it before the IEA trim, so the buffer
        ''' still holds the interchange that just ended, and its SkipCrLf call also moves nCurPos
        ''' past line breaks that follow the IEA.
        ''' </summary>
        Private Function SaveTransmission(ByVal sFile As String) As Boolean
            On Error GoTo L0
            Dim sData, s As String
            Dim a() As String
            Dim nPos As Integer

            ' init
            SaveTransmission = False

            ' skip all white spaces
            SkipCrLf()

            ' get the first line -the ISA segment
            nPos = InStr(1, sRcvData, vbCr, CompareMethod.Text)
            If nPos = 0 Then
                RaiseEvent ErrorDetected(AsyncParserErrors.apErrorInvalidFormat, "Illogic, NO ISA found-No CR")
                Exit Function
            Else
                s = Left(sRcvData, nPos)
            End If

            ' verify that the segment starts with ISA
            a = Split(s, msDelimiter)
            If UBound(a) = 0 Then
                RaiseEvent ErrorDetected(AsyncParserErrors.apErrorInvalidFormat, "Illogic, NO ISA found-No Separator character")
                Exit Function
            Else
                If StrComp(UCase(a(0)), "ISA") <> 0 Then
                    RaiseEvent ErrorDetected(AsyncParserErrors.apErrorInvalidFormat, "Illogic, First segment is not ISA")
                    Exit Function
                End If
            End If

            SaveTransmission = True
            Exit Function
            ' error handler
L0:
            SaveTransmission = False
        End Function

        ''' <summary>
        ''' Advances nCurPos over CR and LF only; Mid past the end of the buffer yields an empty
        ''' string, which ends the loop.
        ''' </summary>
        Private Sub SkipCrLf()
            Do
                Select Case Mid(sRcvData, nCurPos, 1)
                    Case vbCr, vbLf
                        nCurPos = nCurPos + 1
                    Case Else
                        Exit Do
                End Select
            Loop
        End Sub

        ''' <summary>
        ''' True for an empty string; otherwise only spaces, tabs, CR and LF pass.
        ''' </summary>
        Private Function AllWhiteChars(ByVal sData As String) As Boolean
            Dim sTest As String
            Dim i As Integer

            For i = 1 To sData.Length()
                sTest = Mid(sData, i, 1)
                If (sTest <> " ") And (sTest <> vbCr) And (sTest <> vbLf) And (sTest <> vbTab) Then
                    AllWhiteChars = False
                    Exit Function
                End If
            Next i
            AllWhiteChars = True
        End Function

        ''' <summary>
        ''' Builds the next numbered name from sSaveFile, deletes any existing file with that name
        ''' and advances nFileNumber; returns empty when no save file is set.
        ''' </summary>
        Private Function NextFile() As String
            Dim sNext As String
            NextFile = ""
            If Len(sSaveFile) > 0 Then
                sNext = sSaveFile & "." & Right("000" & Str(nFileNumber), 3)
                If Len(Dir(sNext)) > 0 Then
                    Kill(sNext)
                End If
                nFileNumber = nFileNumber + 1
                NextFile = sNext
            End If
        End Function
    End Class
End Namespace
