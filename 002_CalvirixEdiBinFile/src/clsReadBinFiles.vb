Imports System.IO
Imports System.Text
Imports System.IO.Compression

Public Class clsReadBinFiles
    ''' <summary>
    ''' XOR key for the first &amp;HF5 header bytes and for every 128-byte directory entry; template
    ''' content is decoded by DecodeString2 instead, without this key.
    ''' </summary>
    Private nKey As Byte = &HAA
    Private mbOpened As Boolean
    Private msLicense As String
    Private mbTrial As Boolean
    ''' <summary>
    ''' Directory of the file opened by OpenBinFile, keyed by upper-cased entry name; ResetLocals
    ''' empties it, so lookups fail after CloseBinFile.
    ''' </summary>
    Private moFiles As New Hashtable
    ''' <summary>
    ''' Stays open between OpenBinFile and CloseBinFile so ReadEntireDefFile can seek into it on
    ''' each OpenDefFile or ReadTxtFile call.
    ''' </summary>
    Private moFs As FileStream                ' read file stream
    Private moReader As BinaryReader
    Private Const mnBUFFER_SIZE As Integer = 512
    ''' <summary>
    ''' Scratch buffer of 513 bytes (indices 0 to 512) shared by every read and decode helper; each
    ''' helper parses whatever the latest Read left in it, so a parse must follow its own Read
    ''' before anything else refills the buffer.
    ''' </summary>
    Private maBuffer(mnBUFFER_SIZE) As Byte

    'new members for new template design.
    Private moBinFiles As Hashtable
    ''' <summary>
    ''' Maps each upper-cased template name to its clsTemplateFile across all added bins; when a
    ''' later bin repeats a name, the earlier entry is kept.
    ''' </summary>
    Private moTemplateFiles As Hashtable
    ''' <summary>
    ''' Trimmed, upper-cased path of the first bin added successfully; RemoveBinFile refuses to
    ''' remove it. Empty until then.
    ''' </summary>
    Private msSystemBin As String
    ''' <summary>
    ''' One directory entry of an added bin; sBinFile is the decompressed temporary copy, not the
    ''' path the caller gave, and sData caches decoded content after the first ReadTemplateFile.
    ''' </summary>
    Private Class clsTemplateFile
        Public sKeyName As String
        Public sName As String
        Public sBinFile As String
        Public sDescription As String
        Public nOffset As Integer
        Public nSize As Integer
        Public bActive As Boolean
        Public sData As String
    End Class

    ' define edi template object
    Private Class clsDefFile
        Public nOffset As Integer
        Public nSize As Integer
        Public bActive As Boolean
        Public sName As String  'file name
        Public sDescription As String
        Public sKeyName As String
    End Class

    ' define file streams
    Private Const mcnMaxOpenFiles As Int16 = 16

    ''' <summary>
    ''' In-memory open def file; nOffset is a 1-based position for Mid, and the slot is at end of
    ''' file once nOffset exceeds nSize.
    ''' </summary>
    Private Structure OpenFiles
        Public bOpen As Boolean     'if the file is already open
        Public sName As String      ' file name 
        Public sData As String     ' file data
        Public nSize As Integer     '  size of file in bytes
        Public nOffset As Integer   ' current character pointer
    End Structure
    ''' <summary>
    ''' Slots 1 to 16 serve as handles; NextFreeFile never returns slot 0, so handle 0 means
    ''' failure.
    ''' </summary>
    Private aOpenFiles(mcnMaxOpenFiles) As OpenFiles

    ''' <summary>
    ''' Filled from the file header by AddBinFile, for the first bin only, or by OpenBinFile;
    ''' ResetLocals puts back the default text.
    ''' </summary>
    Public Property License() As String
        Get
            Return msLicense
        End Get
        Set(ByVal Value As String)
            msLicense = Value
        End Set
    End Property

    ''' <summary>
    ''' True unless the header's trial field read as exactly 1.
    ''' </summary>
    Public Property Trial() As Boolean
        Get
            Return mbTrial
        End Get
        Set(ByVal Value As Boolean)
            mbTrial = Value
        End Set
    End Property

#Region " Initialization "
    Public Sub New()
        ' Sets the default license text and trial state, which AddBinFile or OpenBinFile later
        ' replace from a header.
        ResetLocals()
        moBinFiles = New Hashtable
        moTemplateFiles = New Hashtable
        msSystemBin = ""
    End Sub

#End Region

#Region " Transparent functions: Add/Remove/Read/Get templates/binfiles "

    ''' <summary>
    ''' Decompresses sFile to a temporary file, registers it under the path upper-cased but not
    ''' trimmed, and loads its directory into moTemplateFiles. Only the first bin to load becomes
    ''' the system bin and sets License and Trial. Adding the same path twice makes Hashtable.Add
    ''' throw ArgumentException, which the first handler reports, and the result is False.
    ''' </summary>
    Public Function AddBinFile(ByVal sFile As String) As Boolean
        Dim bRet As Boolean = False
        Dim nTrial As Integer
        Dim sLicense As String = ""
        Try
            ' The bin is known by the path given, and read from its decompressed copy.
            Dim sBin As String = DecompressFile(sFile)
            moBinFiles.Add(sFile.ToUpper, sBin)

            ' add files tree of template files into Template array list.
            If ReadDirFromBinFile(sBin, sLicense, nTrial) Then
                If msSystemBin.Length = 0 Then
                    msSystemBin = sFile.Trim.ToUpper
                    msLicense = sLicense
                    If nTrial = 1 Then
                        mbTrial = False
                    Else
                        mbTrial = True
                    End If
                End If
                bRet = True
            Else
                ' Undoes the registration, deleting the temporary copy and any templates
                ' ReadFileDir added before it failed.
                RemoveBinFile(sFile)
            End If
        Catch ex1 As ArgumentException
            MsgBox("Failed to add definition file:" & sFile)
        Catch ex2 As Exception
            MsgBox("Failed to add template file:" & sFile & ControlChars.NewLine & "Error:" & ex2.Message, MsgBoxStyle.Critical)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Unregisters a bin, drops every template whose sBinFile is its decompressed copy, then
    ''' deletes that copy. The system bin and unknown paths give a message and False; the system
    ''' check trims but the lookup does not, so the path must match as given to AddBinFile.
    ''' </summary>
    Public Function RemoveBinFile(ByVal sFile As String) As Boolean
        Dim bRet As Boolean = False
        If sFile.Trim.ToUpper = msSystemBin Then
            MsgBox("You can not remove the default template file:" & sFile, MsgBoxStyle.Information)
            Exit Function
        End If

        ' remove a bin file and all template in it.
        If moBinFiles.Contains(sFile.ToUpper) Then
            Dim sBin As String = CStr(moBinFiles(sFile.ToUpper))
            moBinFiles.Remove(sFile.ToUpper)

            Dim sKey As String = sBin.ToUpper
            Dim oTmp As DictionaryEntry
            Dim oTemplateFile As clsTemplateFile
            ' Keys are gathered first and removed in a second loop because removing from a
            ' Hashtable while For Each enumerates it throws InvalidOperationException.
            Dim oKeysToRemove As New Hashtable
            Dim n As Integer = 0
            For Each oTmp In moTemplateFiles
                oTemplateFile = CType(oTmp.Value, clsTemplateFile)
                If oTemplateFile.sBinFile.ToUpper = sKey Then
                    n += 1
                    oKeysToRemove.Add("K" & n.ToString, oTemplateFile.sKeyName)
                End If
            Next
            For Each oTmp In oKeysToRemove

                Try
                    moTemplateFiles.Remove(CType(oTmp.Value, String))
                Catch ex As Exception
                    MsgBox("Could not remove " & CType(oTmp.Value, String), MsgBoxStyle.Critical)
                End Try

            Next
            File.Delete(sBin)
            bRet = True
        Else
            MsgBox("Template definition file not found:" & sFile, MsgBoxStyle.Information)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Finds a template by case-insensitive name and returns its decoded text in sData, reading the
    ''' bin only on first use and caching the result in the entry. Empty content is read again on
    ''' every call. Unknown names and read errors return False with sData empty.
    ''' </summary>
    Public Function ReadTemplateFile(ByVal sFile As String, ByRef sData As String) As Boolean
        Dim sKey As String = sFile.ToUpper
        Dim oTemplate As clsTemplateFile
        Dim bRet As Boolean = False
        sData = ""
        Try
            If moTemplateFiles.Contains(sKey) Then
                oTemplate = CType(moTemplateFiles.Item(sKey), clsTemplateFile)
                If oTemplate.sData.Length = 0 Then
                    oTemplate.sData = ReadTemplateFileFromBinFile(oTemplate.sBinFile, oTemplate.nOffset, oTemplate.nSize)
                End If
                sData = oTemplate.sData
                bRet = True
            Else
                MsgBox("Could not find template file:" & sFile, MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            MsgBox("Could not read template file:" & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Returns a new table of the decompressed temporary paths keyed K1, K2 and so on; numbering
    ''' follows Hashtable enumeration order, not the order the bins were added.
    ''' </summary>
    Public Function GetBinFiles() As Hashtable
        Dim nCount As Integer
        Dim hTable As New Hashtable
        Dim oTmp As DictionaryEntry
        Dim sVal As String
        nCount = 0
        For Each oTmp In moBinFiles
            sVal = CType(oTmp.Value, String)
            nCount += 1
            hTable.Add("K" & nCount.ToString, sVal)
        Next
        Return hTable
    End Function

    ''' <summary>
    ''' Returns display names of templates whose key ends in a dot plus sExt, keyed T1, T2 and so
    ''' on. Keys are upper case, so sExt must be too: key "X12.TXT" matches sExt "TXT" because its
    ''' last four characters equal ".TXT". Exactly four characters are compared, so only
    ''' three-character extensions match.
    ''' </summary>
    Public Function GetTemplates(ByVal sExt As String) As Hashtable
        Dim nCount As Integer
        Dim hTable As New Hashtable
        Dim oTmp As DictionaryEntry
        Dim oTemplate As clsTemplateFile
        Dim sName As String
        nCount = 0
        For Each oTmp In moTemplateFiles
            oTemplate = CType(oTmp.Value, clsTemplateFile)
            sName = oTemplate.sKeyName
            If (sName.Length > 4) AndAlso (sName.Substring(sName.Length - 4, 4) = "." & sExt) Then
                nCount += 1
                hTable.Add("T" & nCount.ToString, oTemplate.sName)
            End If

        Next

        Return hTable
    End Function

    ''' <summary>
    ''' Fills asTemplateDescriptions with "name*description*FF" for active or "*DD" for inactive
    ''' templates, using GetTemplates' extension match, and returns the count. The array grows by
    ''' ReDim Preserve; with no match it stays as passed and 0 is returned.
    ''' </summary>
    Public Function GetTemplatesWithDescription(ByVal sExt As String, ByRef asTemplateDescriptions() As String) As Integer
        Dim nCount As Integer = 0
        Dim oTmp As DictionaryEntry
        Dim oTemplate As clsTemplateFile
        Dim sName As String
        For Each oTmp In moTemplateFiles
            oTemplate = CType(oTmp.Value, clsTemplateFile)
            sName = oTemplate.sKeyName
            If (sName.Length > 4) AndAlso (sName.Substring(sName.Length - 4, 4) = "." & sExt) Then
                ReDim Preserve asTemplateDescriptions(nCount)
                If oTemplate.bActive Then
                    asTemplateDescriptions(nCount) = oTemplate.sName & "*" & oTemplate.sDescription & "*FF"
                Else
                    asTemplateDescriptions(nCount) = oTemplate.sName & "*" & oTemplate.sDescription & "*DD"
                End If
                nCount += 1
            End If

        Next

        Return nCount
    End Function
#End Region

#Region " Internal functions for reading resource from template files"
    ''' <summary>
    ''' Called by the constructor and CloseBinFile; clearing moFiles makes ReadEntireDefFile return
    ''' "" for every name until OpenBinFile loads a directory again.
    ''' </summary>
    Private Sub ResetLocals()
        mbOpened = False
        msLicense = "Free Internet Download."
        mbTrial = True

        moFiles.Clear()
    End Sub

    ''' <summary>
    ''' Reads up to nlength bytes from maBuffer at nOffset, one character per byte, stopping before
    ''' the first "*", so a "*" ends the license text early.
    ''' </summary>
    Private Function DecodeString(ByVal nOffset As Integer, ByVal nlength As Integer, ByVal nDecodeOffset As Integer) As String
        Dim sData As New StringBuilder("")
        Dim i As Integer
        Dim bytChar As Byte

        For i = 0 To nlength - 1
            bytChar = maBuffer(nOffset + i)
            If Chr(bytChar) = "*"c Then Exit For
            sData.Append(Chr(bytChar))
        Next
        Return sData.ToString
    End Function

    ''' <summary>
    ''' Undoes the content encoding: byte i has ((nDecodeOffset + i) Mod 18) * 7 subtracted,
    ''' wrapping modulo 256, where nDecodeOffset is the chunk's 1-based position in the entry. At
    ''' position 1, &amp;H41 loses 7 and becomes &amp;H3A; a second 512-byte chunk starts at 513,
    ''' and 513 Mod 18 is 9, so its first byte loses 63.
    ''' </summary>
    Private Function DecodeString2(ByVal nOffset As Integer, ByVal nlength As Integer, ByVal nDecodeOffset As Integer) As String
        Dim sData As New StringBuilder("")
        Dim i As Integer
        Dim bytChar As Byte

        For i = 0 To nlength - 1
            bytChar = maBuffer(nOffset + i)
            ' Adding 256 keeps the value positive before Mod, since at most 17 * 7 = 119 is
            ' subtracted.
            bytChar = (bytChar - ((nDecodeOffset + i) Mod 18) * 7 + 256) Mod 256
            sData.Append(Chr(bytChar))
        Next
        Return sData.ToString
    End Function

    ''' <summary>
    ''' Reads four bytes at nOffset as a little-endian integer: looping from the highest byte down,
    ''' each step shifts the total by 8 bits, so bytes 01 02 00 00 give 1 + 2 * 256 = 513.
    ''' </summary>
    Private Function ConvertInt32(ByVal nOffset As Integer) As Integer
        Dim nVal As Integer = 0
        Dim i As Integer
        For i = 3 To 0 Step -1
            nVal = maBuffer(nOffset + i) + nVal * &H100
        Next
        Return nVal
    End Function

    ''' <summary>
    ''' Copies nLength bytes one character per byte, "*" separators included; the directory readers
    ''' split the result themselves.
    ''' </summary>
    Private Function ConvertString(ByVal nOffset As Integer, ByVal nLength As Integer) As String
        Dim sVal As New StringBuilder("")
        Dim i As Integer

        For i = 0 To nLength - 1
            sVal.Append(Chr(maBuffer(nOffset + i)))
        Next

        Return sVal.ToString
    End Function

    ''' <summary>
    ''' XORs the first nSize bytes in place; bytes past nSize keep their read values.
    ''' </summary>
    Private Sub DecodeBuffer(ByVal aBuffer() As Byte, ByVal nSize As Integer, ByVal nKey As Byte)
        Dim i As Integer
        For i = 0 To nSize - 1
            aBuffer(i) = aBuffer(i) Xor nKey
        Next
    End Sub

    ''' <summary>
    ''' Reads the 256-byte header of a decompressed bin, then its directory into moTemplateFiles.
    ''' Bytes 0 and 1 must both be 86; offsets 2 and 6 give directory offset and entry count, 10
    ''' starts the license text and 74 the trial flag. sLicense and nTrial are set before the
    ''' signature check, so callers use them only when the result is True.
    ''' </summary>
    Private Function ReadDirFromBinFile(ByVal sFile As String, ByRef sLicense As String, ByRef nTrial As Integer) As Boolean
        If Not File.Exists(sFile) Then Return False
        Dim bRet As Boolean = False
        Try
            Dim ofs As New FileStream(sFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, FileShare.Read)
            Dim oReader As New BinaryReader(ofs)

            If oReader.Read(maBuffer, 0, &H100) <> &H100 Then
                MsgBox("Failed to read File Header.", MsgBoxStyle.Critical)
            Else
                ' Only the first &HF5 bytes are decoded; every field read below lies inside them,
                ' the last ending at byte 77.
                DecodeBuffer(maBuffer, &HF5, nKey)
                sLicense = DecodeString(10, 64, 1)
                nTrial = ConvertInt32(74)

                If (maBuffer(0) <> 86) Or (maBuffer(1) <> 86) Then
                    MsgBox("Unknown template file:" & sFile, MsgBoxStyle.Critical)
                ElseIf Me.ReadFileDir(sFile, ofs, oReader, ConvertInt32(2), ConvertInt32(6)) Then
                    bRet = True
                End If
            End If
            If Not oReader Is Nothing Then oReader.Close()
            If Not ofs Is Nothing Then ofs.Close()
        Catch ex As Exception
            MsgBox("Could not open or read template file:" & sFile & ControlChars.NewLine & "Error:" & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Reads nCount 128-byte entries from nOffset, decodes each and adds it to moTemplateFiles.
    ''' Bytes 0 and 1 equal to "FF" mark an entry active, bytes 2 to 81 hold "name*description", and
    ''' bytes 114 and 118 hold content offset and size. Zero offset or count returns False. A
    ''' duplicate name is reported and skipped; a short read returns False and keeps entries already
    ''' added.
    ''' </summary>
    Private Function ReadFileDir(ByVal sBinFile As String, ByVal oFs As FileStream, ByVal oReader As BinaryReader, ByVal nOffset As Integer, ByVal nCount As Integer) As Boolean
        Dim bRet As Boolean = False
        If (nOffset = 0) Or (nCount = 0) Then Return False

        Try
            oFs.Seek(nOffset, IO.SeekOrigin.Begin)
            Dim i As Integer
            For i = 1 To nCount
                If oReader.Read(maBuffer, 0, 128) <> 128 Then
                    MsgBox("Could not read file directory.", MsgBoxStyle.Critical)
                    Exit Function
                End If
                DecodeBuffer(maBuffer, 128, nKey)
                Dim oTemplateFile As New clsTemplateFile
                If (Chr(maBuffer(0)) = "F"c) And (Chr(maBuffer(1)) = "F"c) Then oTemplateFile.bActive = True Else oTemplateFile.bActive = False
                ' Without a "*" the whole 80-character field becomes the name and the description
                ' stays empty.
                Dim asBlocks() As String = ConvertString(2, 80).Split("*"c)
                oTemplateFile.nOffset = ConvertInt32(114)
                oTemplateFile.nSize = ConvertInt32(118)

                oTemplateFile.sName = asBlocks(0).Trim
                oTemplateFile.sKeyName = asBlocks(0).Trim.ToUpper
                If asBlocks.Length > 1 Then
                    oTemplateFile.sDescription = asBlocks(1).Trim
                Else
                    oTemplateFile.sDescription = ""
                End If
                ' Recording the decompressed path is how RemoveBinFile finds a bin's templates.
                oTemplateFile.sBinFile = sBinFile
                oTemplateFile.sData = ""
                Try
                    moTemplateFiles.Add(oTemplateFile.sKeyName, oTemplateFile)
                Catch ex1 As ArgumentException
                    MsgBox("Template file exists already:" & oTemplateFile.sName, MsgBoxStyle.Critical)
                Catch ex2 As Exception
                    MsgBox("Failed to add template file:" & oTemplateFile.sName & ControlChars.NewLine & "Error:" & ex2.Message, MsgBoxStyle.Critical)
                End Try
            Next
            bRet = True
        Catch ex As Exception
            MsgBox("Could not read Definition file." & ControlChars.NewLine & "Error:" & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Opens the bin again, seeks to nOffset and decodes nSize bytes in chunks of up to 512,
    ''' passing the running position so DecodeString2 continues its pattern. nSize 1000 is read as
    ''' 512 then 488 bytes, the second at position 513. A short read or an error returns the text
    ''' decoded so far.
    ''' </summary>
    Private Function ReadTemplateFileFromBinFile(ByVal sBinFile As String, ByVal nOffset As Integer, ByVal nSize As Integer) As String
        Dim sData As New StringBuilder("")
        Try
            Dim ofs As New FileStream(sBinFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, FileShare.Read)
            Dim oReader As New BinaryReader(ofs)

            ofs.Seek(nOffset, IO.SeekOrigin.Begin)
            Dim nPos As Integer = 1
            Dim nChunkSize As Integer
            While nSize > 0
                nChunkSize = IIf(nSize > mnBUFFER_SIZE, mnBUFFER_SIZE, nSize)
                If oReader.Read(maBuffer, 0, nChunkSize) <> nChunkSize Then
                    MsgBox("DecodeFile failed.", MsgBoxStyle.Critical)
                    Exit While
                End If
                sData.Append(DecodeString2(0, nChunkSize, nPos))
                nPos += nChunkSize
                nSize -= nChunkSize
            End While
            If Not oReader Is Nothing Then oReader.Close()
            If Not ofs Is Nothing Then ofs.Close()
        Catch ex As Exception
            MsgBox("Failed to read:" & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return sData.ToString
    End Function

    ''' <summary>
    ''' Replaces sFile with its Deflate-compressed form, which DecompressFile reads back: the
    ''' original moves to a temporary name, is read whole into memory, written compressed under the
    ''' original name, and the temporary file is deleted. Failures are rethrown as
    ''' AppEdiBinIllogicEx with the original message.
    ''' </summary>
    Public Shared Sub CompressFile(ByVal sFile As String)
        Try
            Dim sTempFile As String = My.Computer.FileSystem.GetTempFileName
            ' GetTempFileName creates an empty file and File.Move throws when the destination
            ' exists, so the placeholder goes first.
            IO.File.Delete(sTempFile)
            IO.File.Move(sFile, sTempFile)
            Dim ofs As New FileStream(sFile, FileMode.CreateNew, FileAccess.Write)
            Dim ifs As New FileStream(sTempFile, FileMode.Open, FileAccess.Read)
            Dim oDFS As New DeflateStream(ofs, CompressionMode.Compress)
            Dim nSize As Long = ifs.Length
            Dim aBuffer(nSize) As Byte

            ifs.Read(aBuffer, 0, nSize)
            oDFS.Write(aBuffer, 0, nSize)
            oDFS.Close()
            ifs.Close()
            ofs.Close()
            IO.File.Delete(sTempFile)
        Catch ex As Exception
            Throw New AppEdiBinIllogicEx("Compression failed:" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Inflates sFile into a new temporary file in 1024-byte reads and returns its path; the caller
    ''' owns that file, which RemoveBinFile deletes. Failures are rethrown as AppEdiBinIllogicEx.
    ''' </summary>
    Private Shared Function DecompressFile(ByVal sFile As String) As String
        Dim sTempFile As String
        Try

            sTempFile = My.Computer.FileSystem.GetTempFileName
            ' FileMode.CreateNew fails on an existing file, and GetTempFileName has just created
            ' one.
            If IO.File.Exists(sTempFile) Then IO.File.Delete(sTempFile)
            Dim ofs As New FileStream(sTempFile, FileMode.CreateNew, FileAccess.Write)
            Dim ifs As New FileStream(sFile, FileMode.Open, FileAccess.Read)
            Dim oDFS As New DeflateStream(ifs, CompressionMode.Decompress)
            Dim nSize As Long = 0
            While True

                Dim aBuffer(1024) As Byte
                Dim nRead As Integer = oDFS.Read(aBuffer, 0, 1024)
                If nRead < 1 Then Exit While
                nSize += nRead

                ofs.Write(aBuffer, 0, nRead)
            End While
            oDFS.Close()
            ifs.Close()
            ofs.Close()
        Catch ex As Exception
            Throw New AppEdiBinIllogicEx("DeCompression failed:" & ex.Message)
        End Try

        Return sTempFile
    End Function
#End Region

#Region " Transparent functions: Open/close/read n-bit files from template"
    ''' <summary>
    ''' Opens an uncompressed definition file and keeps its stream and reader in moFs and moReader
    ''' for OpenDefFile and ReadTxtFile. Reads the header layout of ReadDirFromBinFile, setting
    ''' License and Trial without checking the signature bytes, and loads the directory into
    ''' moFiles. Only a loaded directory marks the file open; otherwise Finally closes the stream.
    ''' </summary>
    Public Function OpenBinFile(ByVal sFile As String) As Boolean
        If Not File.Exists(sFile) Then Return False
        Dim bRet As Boolean = False
        Try
            moFs = New FileStream(sFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, FileShare.Read)
            moReader = New BinaryReader(moFs)

            If moReader.Read(maBuffer, 0, &H100) <> &H100 Then
                MsgBox("Failed to read File Header.", MsgBoxStyle.Critical)
                Exit Function
            End If

            DecodeBuffer(maBuffer, &HF5, nKey)
            msLicense = DecodeString(10, 64, 1)


            If ConvertInt32(74) = 1 Then
                mbTrial = False
            Else
                mbTrial = True
            End If

            If ReadFileDirEntry(ConvertInt32(2), ConvertInt32(6)) Then
                mbOpened = True
                bRet = True
            End If
        Catch ex As Exception
            MsgBox("Could not open HIPAA Definition file:" & sFile & ControlChars.NewLine & "Error:" & ex.Message, MsgBoxStyle.Critical)
        Finally
            ' Runs after the Exit Function on a short header read too, so a failed open does not
            ' keep the stream.
            If Not bRet AndAlso Not moFs Is Nothing Then moFs.Close()
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Acts only after a successful OpenBinFile; ResetLocals then empties moFiles and restores
    ''' defaults. Handles from OpenDefFile stay as they are.
    ''' </summary>
    Public Sub CloseBinFile()
        If mbOpened = True Then
            moReader.Close()
            moFs.Close()
            ResetLocals()
        End If
    End Sub

    ''' <summary>
    ''' Loads a whole entry of the open file into a free slot and returns its handle from 1 to 16,
    ''' or 0 when no file is open, every slot is taken, or the entry is missing or empty. Content is
    ''' fully decoded here, so line reads touch no stream.
    ''' </summary>
    Public Function OpenDefFile(ByVal sFile As String) As Int16
        If Not mbOpened Then Return 0

        Dim nFile As Short
        ' NextFreeFile already marks the slot taken, so an empty result must clear bOpen to give
        ' it back.
        nFile = NextFreeFile()
        If nFile > 0 Then
            With aOpenFiles(nFile)
                .sData = ReadEntireDefFile(sFile)
                .nSize = .sData.Length
                If .nSize > 0 Then
                    .bOpen = True
                    .sName = sFile
                    .nOffset = 1
                Else
                    .bOpen = False
                End If
            End With
            If Not aOpenFiles(nFile).bOpen Then nFile = 0
        End If
        Return nFile
    End Function

    ''' <summary>
    ''' Reads the same 128-byte entries as ReadFileDir into moFiles from moFs. Names are not
    ''' trimmed, so the name field's trailing characters stay in the key. A duplicate name makes
    ''' Hashtable.Add throw and the handler fails the whole directory.
    ''' </summary>
    Private Function ReadFileDirEntry(ByVal nOffset As Integer, ByVal nCount As Integer) As Boolean
        Dim bRet As Boolean = False
        If (nOffset = 0) Or (nCount = 0) Then Return False

        Try
            moFs.Seek(nOffset, IO.SeekOrigin.Begin)
            Dim i As Integer
            For i = 1 To nCount
                If moReader.Read(maBuffer, 0, 128) <> 128 Then
                    MsgBox("Could not read file directory.", MsgBoxStyle.Critical)
                    Exit Function
                End If
                DecodeBuffer(maBuffer, 128, nKey)
                Dim oFile As New clsDefFile
                If (Chr(maBuffer(0)) = "F"c) And (Chr(maBuffer(1)) = "F"c) Then oFile.bActive = True Else oFile.bActive = False
                Dim asBlocks() As String = ConvertString(2, 80).Split("*"c)
                oFile.nOffset = ConvertInt32(114)
                oFile.nSize = ConvertInt32(118)
                oFile.sName = asBlocks(0)
                oFile.sKeyName = UCase(asBlocks(0))
                If asBlocks.Length > 1 Then oFile.sDescription = asBlocks(1).Trim Else oFile.sDescription = ""
                moFiles.Add(oFile.sKeyName, oFile)
            Next
            bRet = True
        Catch ex As Exception
            MsgBox("Could not read Definition file." & ControlChars.NewLine & "Error:" & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Frees a slot for reuse by NextFreeFile; out-of-range or closed handles are ignored.
    ''' </summary>
    Public Sub CloseDefFile(ByVal nFile As Integer)
        If (nFile < 1) Or (nFile > mcnMaxOpenFiles) Then Exit Sub

        With aOpenFiles(nFile)
            If .bOpen Then
                .bOpen = False
                .sName = ""
                .sData = ""
                .nOffset = 0
                .nSize = 0
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the lowest free slot from 1 to 16 after marking it taken, or 0 when all are in use.
    ''' </summary>
    Private Function NextFreeFile() As Int16
        Dim n As Int16
        For n = 1 To mcnMaxOpenFiles
            With aOpenFiles(n)
                If Not .bOpen Then
                    .bOpen = True
                    Return n
                End If
            End With
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Looks up sFile case-insensitively, seeks the shared moFs to the entry and decodes it in
    ''' 512-byte chunks like ReadTemplateFileFromBinFile. A missing key gives Nothing from the
    ''' Hashtable, so unknown names, or any name after CloseBinFile, return "". A short read returns
    ''' the text decoded so far.
    ''' </summary>
    Private Function ReadEntireDefFile(ByVal sFile As String) As String
        Dim osFile As clsDefFile = CType(moFiles.Item(sFile.ToUpper), clsDefFile)
        If osFile Is Nothing Then Return ""

        Dim sData As New StringBuilder("")

        Try
            moFs.Seek(osFile.nOffset, IO.SeekOrigin.Begin)
            Dim nPos As Integer = 1
            Dim nSize As Integer = osFile.nSize
            Dim nChunkSize As Integer
            While nSize > 0
                nChunkSize = IIf(nSize > mnBUFFER_SIZE, mnBUFFER_SIZE, nSize)
                If moReader.Read(maBuffer, 0, nChunkSize) <> nChunkSize Then
                    MsgBox("DecodeFile failed.", MsgBoxStyle.Critical)
                    Exit While
                End If
                sData.Append(DecodeString2(0, nChunkSize, nPos))
                nPos += nChunkSize
                nSize -= nChunkSize
            End While
        Catch ex As Exception
            MsgBox("Failed to read:" & ex.Message, MsgBoxStyle.Critical)
        End Try
        Return sData.ToString
    End Function

    ''' <summary>
    ''' Returns the next line without its break. Leading CR and LF are skipped first, so blank lines
    ''' never come back as "". With "AB", CRLF, CRLF, "C" (7 characters) the first call returns "AB"
    ''' stopping at position 3; the second skips 3 to 6, returns "C" and leaves nOffset at 8. Bad or
    ''' closed handles return "".
    ''' </summary>
    Public Function ReadLineFromDefFile(ByVal nFile As Integer) As String
        If (nFile < 1) Or (nFile > mcnMaxOpenFiles) Then Return ""

        Dim sReturn As New StringBuilder("")
        Dim sLetter As String

        With aOpenFiles(nFile)
            If Not .bOpen Then Return ""
            While .nOffset <= .nSize
                sLetter = Mid(.sData, .nOffset, 1)
                If (sLetter <> vbCr) And (sLetter <> vbLf) Then Exit While
                .nOffset = .nOffset + 1
            End While

            While .nOffset <= .nSize
                sLetter = Mid(.sData, .nOffset, 1)
                If (sLetter = vbCr) Or (sLetter = vbLf) Then Exit While
                sReturn.Append(sLetter)
                .nOffset = .nOffset + 1
            End While
        End With

        Return sReturn.ToString
    End Function

    ''' <summary>
    ''' True for bad or closed handles and once nOffset passes nSize. If the data ends in line
    ''' breaks, this stays False after the last line and the next read returns "" while reaching the
    ''' end.
    ''' </summary>
    Public Function DefFileAtEof(ByVal nFile As Integer) As Boolean
        If (nFile < 1) Or (nFile > mcnMaxOpenFiles) Then Return True

        With aOpenFiles(nFile)
            If Not .bOpen Then Return True
            If .nOffset > .nSize Then Return True
        End With

        Return False
    End Function


    ''' <summary>
    ''' Fills asDefFiles with "name*description*FF" or "*DD" for names starting with "DOC" or ending
    ''' in ".TXT", any case, and returns their count. With no open file it returns 0 and leaves the
    ''' array unchanged.
    ''' </summary>
    Public Function GetEdiDefFiles(ByRef asDefFiles() As String) As Integer
        Dim oTmp As DictionaryEntry
        Dim oEdiFile As clsDefFile
        Dim i As Integer = 0

        If Not mbOpened Then Exit Function

        For Each oTmp In moFiles

            oEdiFile = CType(oTmp.Value, clsDefFile)
            If Left(oEdiFile.sName, 3).ToUpper = "DOC" Then
                ReDim Preserve asDefFiles(i)
                If oEdiFile.bActive Then
                    asDefFiles(i) = oEdiFile.sName & "*" & oEdiFile.sDescription & "*FF"
                Else
                    asDefFiles(i) = oEdiFile.sName & "*" & oEdiFile.sDescription & "*DD"
                End If
                i += 1
            ElseIf Right(oEdiFile.sName, 4).ToUpper = ".TXT" Then
                ReDim Preserve asDefFiles(i)
                If oEdiFile.bActive Then
                    asDefFiles(i) = oEdiFile.sName & "*" & oEdiFile.sDescription & "*FF"
                Else
                    asDefFiles(i) = oEdiFile.sName & "*" & oEdiFile.sDescription & "*DD"
                End If
                i += 1
            End If
        Next

        Return i

    End Function

    ''' <summary>
    ''' Only names ending in ".TXT", any case, are read; other names, unknown names and a closed
    ''' file return "".
    ''' </summary>
    Public Function ReadTxtFile(ByVal sFile As String) As String
        If Right(sFile, 4).ToUpper = ".TXT" Then
            Return ReadEntireDefFile(sFile)
        Else
            Return ""
        End If
    End Function
#End Region

End Class
