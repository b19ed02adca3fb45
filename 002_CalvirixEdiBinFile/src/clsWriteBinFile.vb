' Packs definition documents and the segment files they name into one binary file, with a 256-byte
' header at the start and a table of contents at the end. Callers set WorkingDirectory, add names
' with AddDoc, then call CreateBinFile. CreateFileSet walks each document to collect the .def
' segment files, MergeDocFile inlines FILE includes, and Add2BinFile appends each file's
' position-shifted characters while recording its offset and size in aFiles. The header and each
' 128-byte entry start as random bytes, receive their fields and are XOR-encoded with constKey
' before writing. Option Strict Off lets Object values and Double results convert implicitly.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Text
Imports System.Collections
Public Class clsWriteBinFile
    ''' <summary>
    ''' XOR key applied to every header and table-of-contents byte, while file contents use the
    ''' position shift in Add2BinFile instead.
    ''' </summary>
    Private Const constKey As Byte = 170
    Private msWorkingDir As String
    Private msLicense As String
    Private mbTrial As Boolean

    ''' <summary>
    ''' Document names added by AddDoc, with the name as both key and value, so each name is stored
    ''' once.
    ''' </summary>
    Private moDocs As New Hashtable()
    ''' <summary>
    ''' Segment set built by CreateFileSet: the key is the segment id, optionally prefixed, and the
    ''' value is its .def file name.
    ''' </summary>
    Private moFiles As New Hashtable()
    Private mnFileCount As Integer

  ''' <summary>
  ''' One table-of-contents entry per packed file, where offsets count from the start of the bin
  ''' file, past the 256-byte header.
  ''' </summary>
  Private Structure defFile
    Public sName As String
    Public nType As Integer
    Public nOffset As Integer
    Public nSize As Integer
  End Structure
  Private aFiles As defFile()

  Public Property WorkingDirectory() As String
    Get
      Return msWorkingDir
    End Get
    Set(ByVal Value As String)
      msWorkingDir = Value
    End Set
  End Property
  Public Property Trial() As Boolean
    Get
      Return mbTrial
    End Get
    Set(ByVal Value As Boolean)
      mbTrial = Value
    End Set
  End Property
  Public Property License() As String
    Get
      Return msLicense
    End Get
    Set(ByVal Value As String)
      msLicense = Value
    End Set
  End Property
  ''' <summary>
  ''' New instances start in trial mode with the default license text, and CreateBinFile restores
  ''' that text whenever the license is empty.
  ''' </summary>
  Public Sub New()
    mbTrial = True
    msLicense = "Free Internet Download"
  End Sub

  ''' <summary>
  ''' Names are relative to WorkingDirectory, and adding the same name twice is ignored.
  ''' </summary>
  Public Sub AddDoc(ByVal sFile As String)
    If moDocs.Contains(sFile) _
         Then
    Else
      moDocs.Add(sFile, sFile)
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds the segment set from the current documents, so WorkingDirectory must be set first.
  ''' The returned table is the live field and is cleared on the next build.
  ''' </summary>
  Public Function AllFiles() As Hashtable
    CreateFileSet()
    Return moFiles
  End Function

  ''' <summary>
  ''' License and Trial keep their values across Reset.
  ''' </summary>
  Public Sub Reset()
    moDocs.Clear()
    moFiles.Clear()
    msWorkingDir = ""
  End Sub


  ''' <summary>
  ''' Returns True only after the header is rewritten. It returns False when the directory is
  ''' missing, an overwrite is declined or any step inside the Try throws.
  ''' </summary>
  Public Function CreateBinFile(ByVal sBinFile As String) As Boolean
    Dim oFileWriter As System.IO.FileStream
    Dim oWriter As System.IO.BinaryWriter
 
    Dim aBuffer() As Byte
    Dim oDM As DictionaryEntry
    Dim nFile, i, nPadding, nBufferUsed As Integer

    msWorkingDir = msWorkingDir.Trim
    If Directory.Exists(msWorkingDir) = False Then
      MsgBox("Directory " & msWorkingDir & " does not exists.", _
             MsgBoxStyle.Critical)
      Return False
    End If
    sBinFile = sBinFile.Trim
    If File.Exists(sBinFile) = True Then
      If MsgBox("Bin file " & sBinFile & " exists.  Overwrite ?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
        Return False
      End If
      File.Delete(sBinFile)
    End If
    If msLicense Is Nothing OrElse msLicense.Length = 0 _
         Then
      msLicense = "Free Internet Download"
    End If
    moFiles.Clear()
    CreateFileSet()
    Try
      oFileWriter = New FileStream(sBinFile, FileMode.CreateNew, FileAccess.Write, _
       FileShare.None)
      oWriter = New BinaryWriter(oFileWriter)
      ' aBuffer is still all zeros here: its first 256 bytes reserve the header, which is
      ' rewritten later after seeking back, and the same zeros supply the padding.
      ReDim aBuffer(511)
      oWriter.Write(aBuffer, 0, 256)
      nBufferUsed = 256
      mnFileCount = 0
      ' Hashtable enumeration does not follow AddDoc order, so the packed order can differ, but
      ' each file's position is kept in its table entry.
      For Each oDM In moDocs
        Dim sFile As String
        sFile = oDM.Value
        ' .TXT documents are packed as they are, while other documents are first flattened into
        ' the scratch file xyz.zyz in the working directory and then stored under their own name.
        If Right(sFile, 4).ToUpper = ".TXT" _
           Then
          Add2BinFile(msWorkingDir & "\" & sFile, sFile, oWriter, nBufferUsed)
        Else
          MergeDocFile(oDM.Value, "xyz.zyz")
          Add2BinFile(msWorkingDir & "\xyz.zyz", oDM.Value, oWriter, nBufferUsed)
        End If
      Next
      ' Segment files come after all documents, each read from WorkingDirectory.
      For Each oDM In moFiles
        Add2BinFile(msWorkingDir & "\" & oDM.Value, oDM.Value, oWriter, nBufferUsed)
      Next
      ' Pads with zeros so the table of contents starts on a 64-byte boundary. For example, 1000
      ' bytes used gets 24 padding bytes, and the table starts at 1024.
      If nBufferUsed Mod 64 > 0 _
      Then
        nPadding = 64 - nBufferUsed Mod 64
        oWriter.Write(aBuffer, 0, nPadding)
        nBufferUsed += nPadding
      End If

      'write toc information
      For nFile = 0 To mnFileCount - 1
        RandomBuffer(aBuffer, 128)
        ' Add2BinFile sets nType to 1 for every entry, so the first marker is always the one
        ' written, and bytes 0 and 1 carry the same value.
        If aFiles(nFile).nType = 1 Then
          aBuffer(0) = 70
        Else
          aBuffer(0) = 68
        End If
        aBuffer(1) = aBuffer(0)
        ' Bytes 2 to 81 are space-filled before the name is copied, so shorter names end in spaces
        ' rather than random bytes.
        For i = 0 To 64 + 16 - 1
          aBuffer(2 + i) = 32
        Next
        For i = 0 To aFiles(nFile).sName.Length - 1
          aBuffer(2 + i) = Asc(aFiles(nFile).sName.Chars(i))
        Next
        ' The offset goes in bytes 114 to 117 and the size in bytes 118 to 121, while the
        ' remaining bytes stay random.
        WriteInt32(aFiles(nFile).nOffset, aBuffer, 114)
        WriteInt32(aFiles(nFile).nSize, aBuffer, 118)
        EncodeBuffer(aBuffer, 128, constKey)
        oWriter.Write(aBuffer, 0, 128)
      Next
      msLicense = msLicense + "*"
      RandomBuffer(aBuffer, 256)
      ' Header layout: marker in bytes 0 and 1, table-of-contents offset at 2, file count at 6,
      ' license text from 10 for at most 64 characters, and the trial flag at 74.
      aBuffer(0) = 86
      aBuffer(1) = aBuffer(0)
      WriteInt32(nBufferUsed, aBuffer, 2)
      WriteInt32(mnFileCount, aBuffer, 6)
      For i = 0 To 63
        If i >= msLicense.Length _
           Then
          Exit For
        End If
        aBuffer(10 + i) = Asc(msLicense.Chars(i))
      Next
      ' 0 marks a trial build and 1 a licensed one.
      If mbTrial = True Then
        WriteInt32(0, aBuffer, 74) '  is eval
      Else
        WriteInt32(1, aBuffer, 74)
      End If
      EncodeBuffer(aBuffer, 256, constKey)
      ' Seeking back replaces the zero placeholder, so the header can hold the final table
      ' position and file count.
      oWriter.Seek(0, SeekOrigin.Begin)
      oWriter.Write(aBuffer, 0, 256)
      oWriter.Close()
      oFileWriter.Close()
      Return True
    Catch ex As System.Exception
      If Not oFileWriter Is Nothing Then oFileWriter.Close()
      MsgBox("Write bin file error:" & ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Flattens sInFile and its FILE includes into sOutFile inside the working directory, replacing
  ''' any earlier copy. The rethrow makes CreateBinFile stop and return False.
  ''' </summary>
  Private Sub MergeDocFile(ByVal sInFile As String, ByVal sOutFile As String)
    Dim oWriteFile As FileStream
    Dim oWriteStm As StreamWriter
    Dim sWorkFile As String

    sWorkFile = msWorkingDir & "\" & sOutFile
    Try
      If File.Exists(sWorkFile) = True _
         Then
        System.IO.File.Delete(sWorkFile)
      End If
      oWriteFile = New FileStream(sWorkFile, FileMode.CreateNew, FileAccess.Write, _
       FileShare.None)
      oWriteStm = New StreamWriter(oWriteFile)
      MergeFile(msWorkingDir, sInFile, oWriteStm)
      oWriteStm.Close()
      oWriteFile.Close()
    Catch ex As System.Exception
      If Not oWriteFile Is Nothing Then oWriteFile.Close()
      MsgBox("Could not merge file:" & sInFile & " Error:" & ex.Message, MsgBoxStyle.Critical)
      ' The document is not packed from a partly merged file.
      Throw
    End Try
  End Sub

  ''' <summary>
  ''' Recursively copies sSource line by line, trimmed, and skips blank lines and lines starting
  ''' with a semicolon. A ???*FILE*name line is replaced by that file's flattened content from the
  ''' same directory. Other directives, including DESCRIPTION, pass through, so FileDescription
  ''' still finds them in the merged file.
  ''' </summary>
  Private Sub MergeFile(ByVal sDir As String, ByVal sSource As String, ByVal oWriter As System.IO.StreamWriter)
    Dim inStrm As System.IO.FileStream
    Dim inRdr As System.IO.StreamReader
    Dim sIn As String
    Dim aData() As String

    inStrm = New System.IO.FileStream(sDir & "\" & sSource, FileMode.Open, FileAccess.Read, FileShare.Read)
    inRdr = New System.IO.StreamReader(inStrm)
    Do
      sIn = inRdr.ReadLine
      If sIn Is Nothing _
         Then
        Exit Do
      End If
      sIn = Trim(sIn)
      If Len(sIn) > 0 AndAlso sIn.Substring(0, 1) <> ";" _
         Then
        aData = Split(sIn, "*")
        If aData(0) = "???" AndAlso UCase(aData(1)) = "FILE" _
        Then
          MergeFile(sDir, aData(2), oWriter)
        Else
          oWriter.WriteLine(sIn)
        End If
      End If
    Loop
    inRdr.Close()
    inStrm.Close()
  End Sub

  ''' <summary>
  ''' Appends sInFile's characters to the bin as single bytes, each shifted by its position, then
  ''' records an entry named sFile plus a star and the description. nBinOffset is advanced by the
  ''' character count, so the next file follows directly.
  ''' </summary>
  Private Sub Add2BinFile(ByVal sInFile As String, ByVal sFile As String, ByVal oBinWriter As BinaryWriter, ByRef nBinOffset As Integer)
    Dim inFile As System.IO.FileStream
    Dim inStrm As System.IO.StreamReader
    Dim aBuffer() As Char
    Dim nChar As Byte
    Dim nCount, nReadCount, i As Integer

    inFile = New FileStream(sInFile, FileMode.Open, FileAccess.Read, FileShare.Read)
    inStrm = New StreamReader(inFile)
    ' Counting from 1 makes the first character's shift 7, and nCount - 1 then gives the number of
    ' characters written.
    nCount = 1
    Do
      ReDim aBuffer(511)
      nReadCount = inStrm.Read(aBuffer, 0, 512)
      If nReadCount = 0 _
      Then
        Exit Do
      End If
      For i = 0 To nReadCount - 1
        nChar = Asc(aBuffer(i))
        ' The warning does not stop packing; the character is still shifted and written.
        If nChar > 127 _
        Then
          MsgBox("Non ASCII character in file:" & sInFile & "offset=" & nCount, MsgBoxStyle.Information)
        End If
        ' Shift repeats every 18 characters, e.g. the 3rd character gets 21 added. ASCII input
        ' stays in a byte: 127 + 17*7 = 246; a character above 127 may wrap past 255.
        nChar = (nChar + ((nCount Mod 18) * 7)) Mod 256
        oBinWriter.Write(nChar)
        nCount = nCount + 1
      Next
    Loop
    inStrm.Close()
    Dim sDesc As String
    ' Only names starting with DOC or ending in .TXT get a description from their source, while
    ' segment .def files get an empty one. sFile needs at least three characters for the Substring
    ' call.
    If sFile.Substring(0, 3).ToUpper = "DOC" _
      Then
      sDesc = FileDescription(sInFile)
    ElseIf Right(sFile, 4).ToUpper = ".TXT" _
      Then
      sDesc = FileDescription(sInFile)
    Else
      sDesc = ""
    End If

    ' Grows aFiles by one and keeps earlier entries. Because CreateBinFile resets mnFileCount to
    ' 0, each run rewrites entries from index 0.
    ReDim Preserve aFiles(mnFileCount)
    With aFiles(mnFileCount)
      .nType = 1
      .sName = sFile & "*" + sDesc
      .nOffset = nBinOffset
      .nSize = nCount - 1
    End With
    nBinOffset = nBinOffset + aFiles(mnFileCount).nSize
    mnFileCount = mnFileCount + 1
  End Sub

  ''' <summary>
  ''' Rebuilds moFiles from every added document.
  ''' </summary>
  Private Sub CreateFileSet()
    Dim oRS As DictionaryEntry

    moFiles.Clear()
    For Each oRS In moDocs
      AddSegmentFiles(msWorkingDir + "\" + oRS.Value, "")
    Next
  End Sub

  ''' <summary>
  ''' Collects segment file names from a document and, through FILE directives, from the documents
  ''' it includes. sPrefix is passed by value, so a PREFIX set in an included file does not carry
  ''' back to the file that included it.
  ''' </summary>
  Private Sub AddSegmentFiles(ByVal sFile As String, ByVal sPrefix As String)
    Dim oFile As System.IO.StreamReader
    Dim sIn As String
    Dim aLine() As String

    ' Files ending in .TXT, .FPM or .DBM are not scanned for segments.
    If Right(sFile, 4).ToUpper = ".TXT" _
       Then
      Exit Sub
    End If
    If Right(sFile, 4).ToUpper = ".FPM" _
       Then
      Exit Sub
    End If
    If Right(sFile, 4).ToUpper = ".DBM" _
       Then
      Exit Sub
    End If
    oFile = New System.IO.StreamReader(sFile)
    Do
      sIn = oFile.ReadLine
      If sIn Is Nothing Then
        Exit Do
      End If
      sIn = sIn.Trim
      If sIn.Length > 0 AndAlso sIn.Substring(0, 1) <> ";" _
           Then
        aLine = sIn.Split("*"c)
        Select Case aLine(0)
          Case "???"
            Select Case aLine(1).ToUpper
              Case "PREFIX"
                ' The prefix applies to the following lines of this file and to any files it
                ' includes.
                sPrefix = aLine(2)
              Case "FILE"
                AddSegmentFiles(msWorkingDir & "\" & aLine(2), sPrefix)
              ' ON, OFF and DESCRIPTION have no effect here. An unknown directive only shows a
              ' message, and scanning continues.
              Case "ON"
              Case "OFF"
              Case "DESCRIPTION"
              Case Else
                MsgBox("Invalid directive:" & sIn, MsgBoxStyle.Critical)
            End Select
          ' A?? lines name no segment file.
          Case "A??"
          Case Else
            ' Other lines start with a segment id. With prefix X, a BEG line adds X-BEG.def as
            ' well as BEG.def, and each key is stored once.
            If sPrefix.Length > 0 _
            Then
              If moFiles.Contains(sPrefix & "-" & aLine(0)) Then
              Else
                moFiles.Add(sPrefix & "-" & aLine(0), sPrefix & "-" & aLine(0) & ".def")
              End If

            End If
            If moFiles.Contains(aLine(0)) = False _
            Then
              moFiles.Add(aLine(0), aLine(0) & ".def")
            End If
        End Select
      End If
    Loop
    oFile.Close()
  End Sub

  ''' <summary>
  ''' Fills the first nSize bytes with values 1 to 255 and reseeds from the timer on each call. Rnd
  ''' stays below 1, so Int(255 * Rnd()) gives 0 to 254.
  ''' </summary>
  Private Sub RandomBuffer(ByVal aBuffer() As Byte, ByVal nSize As Integer)
    Dim i As Short
    Randomize()
    For i = 0 To nSize - 1
      aBuffer(i) = CByte(Int(255 * Rnd()) + 1)
    Next
  End Sub

  ''' <summary>
  ''' XOR with the same key twice restores the bytes, so this routine both encodes and decodes.
  ''' </summary>
  Private Sub EncodeBuffer(ByVal aBuffer() As Byte, ByVal nSize As Integer, ByVal nKey As Byte)
    Dim nOffset As Integer

    For nOffset = 0 To nSize - 1
      aBuffer(nOffset) = aBuffer(nOffset) Xor nKey
    Next
  End Sub

  ''' <summary>
  ''' Stores nValue little-endian in four bytes from nOffset; for example, 300 gives 44, 1, 0, 0.
  ''' Clearing the low byte first makes the division by 256 exact despite its Double result. Values
  ''' are expected to be non-negative.
  ''' </summary>
  Private Sub WriteInt32(ByVal nValue As Integer, ByVal aBuffer() As Byte, ByVal nOffset As Integer)
    Dim i As Integer

    For i = 0 To 3
      aBuffer(nOffset + i) = CByte(nValue Mod 256)
      nValue = nValue And &HFFFFFF00
      nValue = nValue / 256
    Next
  End Sub

  ''' <summary>
  ''' Returns the trimmed text of the first ???*DESCRIPTION*text line. It returns an empty string if
  ''' there is no such line, or if reading fails, in which case it shows a message first.
  ''' </summary>
  Private Function FileDescription(ByVal sFile As String) As String
    Dim sIn As String
    Dim oFile As System.IO.StreamReader
    Dim aLine() As String
    Dim sRet As String

    sRet = ""
    Try
      oFile = New System.IO.StreamReader(sFile)
      Do
        sIn = oFile.ReadLine
        If sIn Is Nothing Then
          Exit Do
        End If
        sIn = sIn.Trim
        If sIn.Length > 0 AndAlso sIn.Substring(0, 1) <> ";" Then
          aLine = Split(sIn, "*")
          If aLine(0) = "???" AndAlso aLine(1).ToUpper = "DESCRIPTION" Then
            sRet = aLine(2).Trim
            Exit Do
          End If
        End If
      Loop
      oFile.Close()
    Catch ex As System.Exception
      If Not oFile Is Nothing Then oFile.Close()
      MsgBox("Error:" & ex.Message)
    End Try
    FileDescription = sRet
  End Function 'FileDescription

End Class
