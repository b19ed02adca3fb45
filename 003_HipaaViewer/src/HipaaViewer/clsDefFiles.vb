' Reads a packed binary definitions file: its header holds a license text and the position and
' count of a directory, and each directory entry names an embedded definition file with its byte
' offset and size. OpenBinFile must succeed first, because it loads the directory into a table
' keyed by name and keeps the stream open. Callers then list entries with GetEdiDefFiles, or open
' one by name into one of 16 in-memory slots. They read that slot line by line until DefFileAtEof,
' then close it. All reads go through the shared buffer maBuffer, which the private converters
' index by byte position.
Option Strict On
Option Explicit On
Namespace HipaaViewer
Friend Class clsDefFiles

#Region "Declarations"
    Private Const mcnMaxOpenFiles As Short = 16
    ''' <summary>
    ''' State of one open definition file: its whole decoded text, its length, and the 1-based
    ''' position of the next character to read.
    ''' </summary>
    Private Structure OpenFiles
        Dim bOpen As Boolean
        Dim sName As String
        Dim sData As String
        Dim nSize As Integer
        Dim nOffset As Integer
    End Structure
    ''' <summary>
    ''' Elements run from 0 to 16, but slot 0 is never handed out, so 0 can mean "no slot" to
    ''' callers.
    ''' </summary>
    Private aOpenFiles(mcnMaxOpenFiles) As OpenFiles

    ''' <summary>
    ''' Directory entry: where the embedded file's bytes start in the stream, how many there are,
    ''' whether its flag marked it active, and its name and description.
    ''' </summary>
    Private Class clsDefFile
        Public nOffset As Integer
        Public nSize As Integer
        Public bActive As Boolean
        Public sName As String
        Public sDescription As String
    End Class

    Private nKey As Byte = 170
    Private mbOpened As Boolean = False
    Private msLicense As String = "Free Download."

    Private moFiles As New Hashtable
    Private moFs As System.IO.FileStream
    Private moReader As System.IO.BinaryReader
    Private Const mnBUFFER_SIZE As Integer = 512
    ''' <summary>
    ''' Holds 513 bytes, and no single read asks for more than 512. Every decode and convert helper
    ''' reads from this buffer, so each one must run before the next Read overwrites it.
    ''' </summary>
    Private maBuffer(mnBUFFER_SIZE) As Byte


#End Region

#Region "Class Management"
    Public Sub New()
        Dim nFile As Short
        'Init open files.
        For nFile = 0 To mcnMaxOpenFiles
            aOpenFiles(nFile).bOpen = False
        Next
    End Sub
#End Region

#Region "Public Properties"
    Public ReadOnly Property License() As String
        Get
            Return Me.msLicense
        End Get
    End Property

#End Region

#Region "Public Methods"
    Public Function OpenBinFile(ByVal sFile As String) As Boolean
        Dim bResults As Boolean = False
        ' A missing file fails quietly, with no message box.
        If (System.IO.File.Exists(sFile) = False) Then Return False

        Try
            moFs = New System.IO.FileStream(sFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            moReader = New System.IO.BinaryReader(moFs)
            ' The header is 256 bytes. Only its first 245 bytes are XOR-decoded with nKey, and the
            ' license and directory fields are taken from that decoded range.
            If moReader.Read(maBuffer, 0, 256) <> 256 Then
                MsgBox("Failed to read File Header.", vbCritical)
                Exit Function
            End If
            Call DecodeBuffer(maBuffer, 245, Me.nKey)

            ' License text starts at byte 10 and runs for up to 64 bytes, stopping early at the
            ' first "*".
            msLicense = DecodeString(10, 64, 1)

            ' Header bytes 2 to 5 give the directory's stream offset, and bytes 6 to 9 give its
            ' entry count.
            If Me.ReadFileDirEntry(ConvertInt32(2), ConvertInt32(6)) = True Then
                mbOpened = True
                bResults = True
            End If

        Catch ex As Exception
            MsgBox("Could not open HIPAA Definition file:" & sFile & vbCrLf & "Error:" & ex.Message, vbCritical)
        Finally
            ' On any failure the stream is closed and mbOpened stays False, so every other public
            ' method treats the file as unopened.
            If Not bResults AndAlso Not moFs Is Nothing Then moFs.Close()
        End Try
        Return bResults
    End Function
    Public Sub CloseBinFile()
        If mbOpened Then
            ' Closing the reader and stream leaves the name table moFiles filled, but the Def
            ' methods stop working because mbOpened is now False.
            moReader.Close()
            moFs.Close()
            mbOpened = False
        End If
    End Sub

#Region "EDI Defs"
    Public Sub GetEdiDefFiles(ByRef aFiles() As String)

        Dim oEntry As DictionaryEntry
        Dim oDef As clsDefFile
        Dim nCount As Integer = 0

        ' The result is 1-based. With no matching entries, the caller gets one blank element at
        ' index 1; element 0 is never filled.
        ReDim aFiles(1)
        aFiles(1) = ""
        If mbOpened = False Then Exit Sub

        For Each oEntry In Me.moFiles
            oDef = CType(oEntry.Value, clsDefFile)
            ' Only names beginning with "DOC", in any case, are listed. Entries come out in
            ' Hashtable order, not directory order.
            If UCase(Left(oDef.sName, 3)) = "DOC" Then
                nCount += 1
                ReDim Preserve aFiles(nCount)
                If oDef.bActive = True Then
                    ' Each element has the form "name*description*FF" for an entry flagged active,
                    ' or "DD" for one that is not.
                    aFiles(nCount) = oDef.sName & "*" & oDef.sDescription & "*" & "FF"
                Else
                    aFiles(nCount) = oDef.sName & "*" & oDef.sDescription & "*" & "DD"
                End If
            End If
        Next

    End Sub
#End Region
#Region "Open Def File"
    Public Function OpenDefFile(ByVal sFile As String) As Short
        Dim nFile As Short
        If mbOpened = False Then Return 0
        ' NextFreeFile already marks the slot as open. If the 16 slots are all taken, it returns 0
        ' and nothing is read.
        nFile = Me.NextFreeFile
        If nFile > 0 Then
            With Me.aOpenFiles(nFile)
                .bOpen = True
                ' The name must match a directory name exactly, because the Hashtable lookup is
                ' case-sensitive. An unknown name yields an empty string, so nSize is 0.
                .sData = ReadEntireDefFile(sFile)
                .nSize = Len(.sData)
                If .nSize > 0 Then
                    .sName = sFile
                    .nOffset = 1
                End If
            End With
        End If
        Return nFile
    End Function
    Public Function ReadLineFromDefFile(ByVal nFile As Integer) As String
        Dim sData As String
        Dim sBuild As New System.Text.StringBuilder("")
        If (nFile < 1 Or nFile > mcnMaxOpenFiles) Then Return ""
        With Me.aOpenFiles(nFile)
            If .bOpen = False Then Return ""
            ' Skipping every leading CR and LF means blank lines are never returned. A read at the
            ' end of the data returns an empty string.
            While .nOffset <= .nSize
                'Strip cr/lf.
                sData = Mid$(.sData, .nOffset, 1)
                If sData = Chr(13) Or sData = Chr(10) Then
                    .nOffset += 1


                Else
                    Exit While
                End If
            End While

            ' Collects characters up to the next CR or LF but leaves that break in place. The skip
            ' loop of the following call consumes it.
            While .nOffset <= .nSize
                sData = Mid$(.sData, .nOffset, 1)
                If sData = Chr(13) Or sData = Chr(10) Then Exit While
                sBuild.Append(sData)
                .nOffset += 1
            End While
        End With
        Return sBuild.ToString

    End Function
    Public Function DefFileAtEof(ByVal nFile As Integer) As Boolean

        If (nFile < 1 Or nFile > mcnMaxOpenFiles) Then Return True

        With Me.aOpenFiles(nFile)
            If .bOpen = False Then Return True
            If .nOffset > .nSize Then Return True
        End With
        Return False
    End Function
    Public Sub CloseDefFile(ByVal nFile As Integer)

        If (nFile < 1 Or nFile > mcnMaxOpenFiles) Then Exit Sub

        If Me.aOpenFiles(nFile).bOpen = True Then
            With aOpenFiles(nFile)
                .bOpen = False
                .sName = ""
                .sData = ""
                .nOffset = 0
                .nSize = 0
            End With
        End If
    End Sub
    Private Function NextFreeFile() As Short
        Dim nFile As Short
        ' Scans from slot 1 and takes the lowest closed slot.
        For nFile = 1 To mcnMaxOpenFiles
            If aOpenFiles(nFile).bOpen = False Then
                'Found a free file.
                aOpenFiles(nFile).bOpen = True
                Return nFile
            End If
        Next
        Return 0
    End Function

#End Region

#End Region

#Region "Private Methods"

    Private Function ReadFileDirEntry(ByVal nOffset As Integer, ByVal nCount As Integer) As Boolean
        Dim bResults As Boolean = False
        Dim nScan As Integer
        Dim aName() As String
        Dim oDef As clsDefFile
        Dim sName As String

        ' A zero offset or zero count counts as an invalid directory.
        If nOffset = 0 Or nCount = 0 Then Return False

        Try
            'Position at the inx offset. 
            moFs.Seek(nOffset, IO.SeekOrigin.Begin)
            For nScan = 1 To nCount
                If moReader.Read(maBuffer, 0, 128) <> 128 Then
                    MsgBox("Could not read file directory.", vbCritical)
                    Exit Function
                End If
                'Decode the buffer.
                Call DecodeBuffer(maBuffer, 128, Me.nKey)

                'Read in a doc file definition and add to the coll.
                oDef = New clsDefFile
                ' The first two bytes of an entry hold the active flag; the text "FF" means
                ' active.
                If Chr(maBuffer(0)) = "F"c And Chr(maBuffer(1)) = "F"c Then
                    oDef.bActive = True
                Else
                    oDef.bActive = False
                End If
                ' Bytes 2 to 81 hold "name*description". Text with no "*" makes aName(1) fail. A
                ' name already in the table makes Hashtable.Add throw. Either exception is caught,
                ' so the whole open fails.
                sName = Me.ConvertString(2, 80)
                aName = sName.Split("*"c)
                ' Bytes 114 to 117 give the embedded file's offset, and bytes 118 to 121 give its
                ' size.
                oDef.nOffset = ConvertInt32(114)
                oDef.nSize = ConvertInt32(118)
                oDef.sName = aName(0)
                oDef.sDescription = aName(1).Trim
                Me.moFiles.Add(oDef.sName, oDef)
            Next

            'Worked.
            bResults = True

        Catch ex As Exception
            MsgBox("Could not read Definition file." & vbCrLf & "Error:" & ex.Message, vbCritical)
        End Try

        Return bResults
    End Function
    Private Function ReadEntireDefFile(ByVal sFile As String) As String
        Dim oDef As clsDefFile
        Dim sBuild As New System.Text.StringBuilder("")

        oDef = CType(moFiles(sFile), clsDefFile)
        Try
            'Position at the inx offset. 
            moFs.Seek(oDef.nOffset, IO.SeekOrigin.Begin)
            Dim nDecodeOffset As Integer = 1
            Dim nLength As Integer = oDef.nSize
            While nLength > 0
                ' Reads in chunks of at most 512 bytes. For example, a size of 1200 reads 512,
                ' then 512, then 176.
                Dim nread As Integer = CType(IIf(nLength > mnBUFFER_SIZE, mnBUFFER_SIZE, nLength), Integer)
                If moReader.Read(maBuffer, 0, nread) <> nread Then
                    MsgBox("DecodeFile failed.", vbCritical)
                    Exit While
                End If
                sBuild.Append(Me.DecodeString2(0, nread, nDecodeOffset))
                ' The decode position carries over between chunks, so each byte's shift depends on
                ' where it sits in the whole embedded file, not in the chunk. For example, the
                ' second chunk starts at position 513.
                nDecodeOffset += nread
                nLength -= nread
            End While
        Catch ex As Exception
            MsgBox("Failed to read:" & ex.Message, vbCritical)
        End Try

        Return sBuild.ToString
    End Function

    Private Function DecodeString(ByVal nOffset As Integer, ByVal nlength As Integer, ByVal nDecodeOffset As Integer) As String
        Dim nchar As Byte
        Dim nScan As Integer
        Dim sBuild As New System.Text.StringBuilder("")
        ' nDecodeOffset plays no part here. The bytes were already XOR-decoded by DecodeBuffer, so
        ' they are copied as characters up to the first "*".
        For nScan = 0 To nlength - 1
            nchar = maBuffer(nOffset + nScan)
            If Chr(nchar) = "*"c Then Exit For
            sBuild.Append(Chr(nchar))
        Next
        Return sBuild.ToString
    End Function
    Private Function DecodeString2(ByVal nOffset As Integer, ByVal nlength As Integer, ByVal nDecodeOffset As Integer) As String
        Dim nchar As Byte
        Dim nScan As Integer
        Dim sBuild As New System.Text.StringBuilder("")
        For nScan = 0 To nlength - 1
            nchar = maBuffer(nOffset + nScan)
            ' The position is 1-based. For example, the byte at position 3 loses (3 Mod 18) * 7 =
            ' 21. The amount ranges from 0 to 119; a byte that wrapped past 255 when it was
            ' written wraps back.
            nchar = CByte((nchar - (((nDecodeOffset + nScan) Mod 18) * 7) + 256) Mod 256)
            sBuild.Append(Chr(nchar))
        Next
        Return sBuild.ToString
    End Function

    Private Function ConvertInt32(ByVal nOffset As Integer) As Integer
        Dim nScan As Integer
        Dim nValue As Integer

        nValue = 0
        ' Reads four bytes little-endian, from the highest byte down. For example, bytes 16, 2, 0,
        ' 0 give 0, then 0, then 2, then 16 + 2 × 256 = 528. A top byte of 128 or more overflows
        ' Integer and throws.
        For nScan = 3 To 0 Step -1
            nValue = maBuffer(nOffset + nScan) + (nValue * 256)
        Next
        Return nValue
    End Function
    Private Function ConvertString(ByVal nOffset As Integer, ByVal nLength As Integer) As String
        Dim sBuild As New System.Text.StringBuilder("")
        Dim nScan As Integer
        For nScan = 0 To nLength - 1
            ' Copies a fixed-width field byte for byte, including any padding. For this reason,
            ' the caller trims the description.
            sBuild.Append(Chr(maBuffer(nOffset + nScan)))
        Next
        Return sBuild.ToString
    End Function
    Private Sub DecodeBuffer(ByVal aBuffer() As Byte, ByVal nSize As Integer, ByVal nKey As Byte)
        Dim nScan As Integer
        For nScan = 0 To nSize - 1
            ' XOR with the same key restores the original byte, and the buffer is changed in
            ' place.
            aBuffer(nScan) = aBuffer(nScan) Xor nKey
        Next
    End Sub
#End Region

End Class
End Namespace
