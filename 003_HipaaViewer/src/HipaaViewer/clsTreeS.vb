Namespace HipaaViewer
''' <summary>
''' Merges definition files into one schema text per set name and builds a TreeView from it. Schema
''' texts are cached in a Hashtable shared by all instances.
''' </summary>
Friend Class clsTreeS
    '* *************************************************************************
    '* This module reads the definition file and loads all of the schema definitions
    '* for each version.  By separating the definitions like this, we can have libraries
    '* of definition files, that can be added in to new documents when the implementation
    '* guide must be modified.
    '* *************************************************************************
    Private Shared maSchemas As Hashtable
    Private mnError As Integer
    Private msError As String
    Private msPrefix As String 'Prefix for transaction set definition files
    Private mbCommentOn As Boolean 'True if we are in the off section of the file
    Private moReader As System.IO.StringReader 'Stream reader
    Private msTmpFile As String
    Private msSchemaFile As String
    Private moProgress As clsProgress
    Private mnProgressCount As Integer

    Public Sub New()
        ' Once a set has been read, its text is kept for the life of the process, so later edits
        ' to its definition files are not picked up.
        If maSchemas Is Nothing Then maSchemas = New Hashtable
        mbCommentOn = False
        msPrefix = ""
        mnError = 0
        msError = ""
        ' Both files sit in the current working directory and are overwritten each time a schema
        ' is read.
        msTmpFile = IO.Directory.GetCurrentDirectory & "\" & "tmpxxx.def"
        msSchemaFile = IO.Directory.GetCurrentDirectory & "\" & "xyzzyx.def"
    End Sub

    '* *************************************************************************
    '* This method creates a tree of schema segments, based upon the hierachical
    '* behavior of an EDI transaction.
    '* HL Loops, LS/LE Loops and ST/SE Loops are added as a subtree of segment
    '* which initiate them.
    '* *************************************************************************
    Public Function Build(ByVal tvc As TreeView, ByVal sFile As String) As clsNodeS
        Dim ndRoot As clsNodeS

        'Create a progress meter
        Try
            moProgress = New clsProgress
            moProgress.Status = "Building schema tree..."
            moProgress.Show()
            ' The check is required because Hashtable.Add in ReadSchema throws on a key that is
            ' already present.
            If maSchemas.ContainsKey(sFile) = False Then
                'The schema file has not been read yet, so read it in
                ReadSchema(sFile)
            End If

            ' When the key is absent, CStr(Nothing) yields Nothing. The function then returns
            ' Nothing without building a tree.
            Dim sSchema As String = CStr(maSchemas.Item(sFile))
            If sSchema Is Nothing Then
                MsgBox("Could not read schema file:" & sFile, MsgBoxStyle.Critical)
                Exit Function
            End If
            moReader = New System.IO.StringReader(sSchema)

            tvc.BeginUpdate()
            ' Giving the root the pseudo LS format lets clsNodeS parse it like any loop start. Its
            ' text is replaced by the file name on the next lines.
            ndRoot = New clsNodeS("A??*LS*0001*9999**Root") 'Have a pseudo system segment with no schema information according to schema format
            tvc.Nodes.Add(ndRoot)
            ndRoot.Text = sFile
            'Put in a root node with the file name
            mnProgressCount = 0
            ' This consumes the whole reader, recursing once for each loop start.
            NewTree(ndRoot)
            tvc.EndUpdate()
            moReader.Close()
            moReader = Nothing
        Catch ex As Exception
            tvc.EndUpdate()
            If Not moReader Is Nothing Then moReader.Close()
            MsgBox("Could not open EDI definition file.", MsgBoxStyle.Critical)
        End Try

        ' This is Nothing if an exception occurred before the root was created.
        Return (ndRoot)
    End Function

    '* Recursively generate the tree structure based upon EDI looping behavior.
    Private Sub NewTree(ByVal ndRoot As clsNodeS)
        ' Each line is split on "*". An "A??" loop-start line adds a node and recurses into it,
        ' and a loop-end line returns to the caller. A numeric level of 0 adds a node to the
        ' current root. Any other level attaches under the most recent level-0 node, so a level-0
        ' line must precede it within the same subtree.
        Dim sBuf As String
        Dim aLine() As String
        Dim ndThis As clsNodeS
        Dim ndCurr As clsNodeS

        Do
            'Read a line from the schema
            sBuf = moReader.ReadLine
            ' The end of the text unwinds every recursion level.
            If sBuf Is Nothing Then Exit Sub
            If sBuf.Length > 0 And Not Left(sBuf, 1) = ";" Then
                'Line has data.
                'An Enhanced parser would have more logic and structure of the definition
                'file here
                aLine = Split(sBuf, "*")
                ' Every data line needs at least two fields, or indexing aLine(1) throws into the
                ' handler in Build.
                If aLine(0) = "A??" Then
                    'Indicates a new segment, create a node and add it
                    ndThis = New clsNodeS(sBuf)
                    Select Case aLine(1)
                        Case "LS", "ELS", "ESS", "HLS"
                            'LS indicates the start of a sub tree
                            ndRoot.Nodes.Add(ndThis)
                            NewTree(ndThis)
                        Case "LE", "HLE", "ELE", "ESE"
                            ' The loop-end segment itself is not added to the tree.
                            Exit Sub
                        Case Else
                            ' The node is discarded and parsing continues with the next line.
                            MsgBox("Unknown system segment:" & sBuf, MsgBoxStyle.Critical)
                    End Select
                ElseIf IsNumeric(aLine(1)) Then
                    'Add node to current root, depending on looping
                    'level of node
                    If CShort(aLine(1)) = 0 Then
                        ndCurr = New clsNodeS(sBuf)
                        ndRoot.Nodes.Add(ndCurr)
                    Else
                        'Create a new node as a child of the current root
                        'but do not change the root unless a new loop
                        'is encountered with a new root.
                        ndThis = New clsNodeS(sBuf)
                        ndCurr.Nodes.Add(ndThis)

                    End If
                Else
                    MsgBox("Unknown segment:" & sBuf, MsgBoxStyle.Critical)
                End If
            End If
        Loop While True

    End Sub

    '* *************************************************************************
    '* This method reads the segment definitions for each version and stores them in
    '* a hashtable for quick access later.
    '* Key = file name
    '* Value = String Data (Read from correctly formatted text file)
    '* *************************************************************************
    Private Sub ReadSchema(ByVal sFile As String)
        Dim sBuf As String
        Dim reader As System.IO.StreamReader

        ' For example, sFile "837" reads "doc837.def".
        CreateSchemaFile("doc" + sFile + ".def")

        'Read the merged schema file
        reader = New System.IO.StreamReader(msSchemaFile)

        sBuf = reader.ReadToEnd()

        'maSchema is a hashtable of segment lists
        'List is formatted as a * delimited list of segment descriptions
        'for a quick parse.
        'Segments in hashtable and this list are ordered.

        maSchemas.Add(sFile, sBuf)
        reader.Close()
    End Sub

    '* *************************************************************************
    '* Create a text file to hold the version specific information.
    '* The * delimited format will allow for parsing at a later time.
    '* *************************************************************************
    Private Sub CreateSchemaFile(ByVal sFile As String)
        Dim sBuf As String
        Dim reader As System.IO.StreamReader
        Dim writer As System.IO.StreamWriter
        Dim aLine() As String

        Try
            ' An earlier set's merged file must not be read for this one if this merge fails.
            If IO.File.Exists(msSchemaFile) Then IO.File.Delete(msSchemaFile)
            'First open the set definition file and get the list of files to merge
            'into the temporary file.
            Dim hFile As Short
            ' A handle of 0 means the file could not be opened.
            hFile = goSchema.OpenDefFile(sFile)

            If hFile = 0 Then
                MsgBox("Could not open definition file:" & sFile, MsgBoxStyle.Critical)
                Exit Sub
            End If

            'Open a temporary output file. The tmp file is then processed to prevent
            'duplicate entries in the file.
            Dim sLine As String

            writer = New System.IO.StreamWriter(msTmpFile)
            Do While goSchema.DefFileAtEof(hFile) = False
                sLine = Trim(goSchema.ReadLineFromDefFile(hFile))
                If Len(sLine) > 0 And Not Left(sLine, 1) = ";" Then
                    aLine = Split(sLine, "*")
                    ' A directive line has the form "???*NAME*argument".
                    If aLine(0) = "???" Then
                        'Entry containing directives
                        Select Case aLine(1)
                            Case "FILE"
                                ' Directives are checked before the OFF flag, so a FILE directive
                                ' is merged even inside an OFF section.
                                MergeFile(writer, aLine(2))
                            Case "PREFIX"
                                ' The prefix is used only in the second pass, so the last PREFIX
                                ' in the file applies to every segment.
                                msPrefix = aLine(2)
                            Case "OFF"
                                ' The flag is an instance field that is reset only in the
                                ' constructor, so an unmatched OFF carries into later reads by the
                                ' same instance.
                                mbCommentOn = True
                            Case "ON"
                                mbCommentOn = False
                            Case "DESCRIPTION"
                                'Don't do anything with this line
                            Case Else
                                MsgBox("Unknown directive in DEF file.", MsgBoxStyle.Critical)
                        End Select
                    ElseIf mbCommentOn = False Then
                        'Write out all other segment definitions
                        writer.WriteLine(sLine)
                    End If
                End If
            Loop
            goSchema.CloseDefFile(hFile)
            writer.Close()
            writer = Nothing

            'Now write the final schema file. Segment lines are written as they are,
            'segment definitions are merged from the segment libraries.
            reader = New System.IO.StreamReader(msTmpFile)
            writer = New System.IO.StreamWriter(msSchemaFile)
            Do
                sLine = reader.ReadLine
                If sLine Is Nothing Then Exit Do
                sLine = Trim(sLine)

                If sLine.Length > 0 And Not Left(sLine, 1) = ";" Then
                    aLine = Split(sLine, "*")
                    ' Loop markers and numbered lines are copied unchanged. Any other line names a
                    ' segment to be expanded from the libraries, and it must still contain a "*".
                    If aLine(0) = "A??" Then
                        'Indicates a new segment
                        writer.WriteLine(sLine)
                    ElseIf IsNumeric(aLine(1)) Then
                        writer.WriteLine(sLine)
                    Else
                        MergeFileSegment(writer, sLine)
                    End If
                End If
            Loop While True

            reader.Close()
            writer.Close()
            reader = Nothing
            writer = Nothing
        Catch ex As Exception
            If Not reader Is Nothing Then reader.Close()
            If Not writer Is Nothing Then writer.Close()
            MsgBox("Error:" & ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    '* *************************************************************************
    '* Given an open writer stream and a definition file name, open
    '* the file and write its lines into the stream.
    '* *************************************************************************
    Private Sub MergeFile(ByVal owriter As System.IO.StreamWriter, ByVal sFile As String)
        Dim sBuf As String
        Dim hFile As Short
        hFile = goSchema.OpenDefFile(sFile)

        If hFile > 0 Then
            Do While goSchema.DefFileAtEof(hFile) = False
                sBuf = goSchema.ReadLineFromDefFile(hFile)
                If Len(sBuf) > 0 And Not Left(sBuf, 1) = ";" Then
                    owriter.WriteLine(sBuf)
                End If
            Loop
            goSchema.CloseDefFile(hFile)
        Else
            MsgBox("Could not open definition file:" & sFile, MsgBoxStyle.Critical)
        End If
    End Sub

    '* *************************************************************************
    '* Given a x12 segment name, this method searches for a file
    '* in the same library with the same name. Also, if a special prefix
    '* is defined, the method checks the special library as well.
    '* *************************************************************************
    Private Sub MergeFileSegment(ByVal oWriter As System.IO.StreamWriter, ByVal sSegment As String)
        ' Reads "<segment>.def" and "<prefix>-<segment>.def", for example "X-REF.def" for prefix
        ' "X". The two files are paired line by line. Their arrays start at index 1, and a file
        ' with no data lines leaves its array Nothing, which makes UBound throw.
        Dim aSegment() As String
        Dim aBuf() As String
        Dim aCodes() As String
        Dim aStandardSegs() As String
        Dim aSpecialSegs() As String
        Dim nIndex As Short
        Dim nChildIndex As Short
        Dim hFile As Short
        Dim n As Integer
        Dim sLine As String
        Dim nElCount As Short, nElement As Short
        Dim aOutBuf() As String
        Dim nBound As Short
        Dim sDefFile As String
        Dim sSpecialDefFile As String

        aSegment = Split(sSegment, "*")
        If IsNumeric(aSegment(1)) Then
            'Ignore a segment that is not a definition
        Else
            'Read the segment names in each segment library
            nChildIndex = 0

            'First read in the standard definition file
            sDefFile = aSegment(0) & ".def"
            hFile = goSchema.OpenDefFile(sDefFile)
            If hFile = 0 Then
                MsgBox("Could not open " & sDefFile, MsgBoxStyle.Critical)
                Exit Sub
            Else
                Do While goSchema.DefFileAtEof(hFile) = False
                    sLine = goSchema.ReadLineFromDefFile(hFile)
                    If Len(sLine) > 0 And Not Left(sLine, 1) = ";" Then
                        nChildIndex += 1
                        ReDim Preserve aStandardSegs(nChildIndex)
                        aStandardSegs(nChildIndex) = sLine
                    End If
                Loop
                goSchema.CloseDefFile(hFile)
            End If
            nChildIndex = 0
            sSpecialDefFile = msPrefix & "-" & aSegment(0) & ".def"
            hFile = goSchema.OpenDefFile(sSpecialDefFile)
            If hFile = 0 Then
                MsgBox("Could not open " & sSpecialDefFile, MsgBoxStyle.Critical)
                Exit Sub
            Else
                Do While goSchema.DefFileAtEof(hFile) = False
                    sLine = goSchema.ReadLineFromDefFile(hFile)
                    If Len(sLine) > 0 And Not Left(sLine, 1) = ";" Then
                        nChildIndex += 1
                        ReDim Preserve aSpecialSegs(nChildIndex)
                        aSpecialSegs(nChildIndex) = sLine
                    End If
                Loop
                goSchema.CloseDefFile(hFile)
            End If

            'Merge the files
            '* Take the standard file code information and place it into the special file code label
            nBound = UBound(aSpecialSegs)
            ' Every special line needs a standard line at the same position.
            If nBound > UBound(aStandardSegs) Then
                MsgBox("Invalid standard file or document definition file." & vbCrLf & vbCrLf & "Standard definition=" & sDefFile & vbCrLf & "Document definition=" & sSpecialDefFile & vbCrLf, MsgBoxStyle.Critical)
                Exit Sub
            End If

            For nChildIndex = 1 To CShort(UBound(aSpecialSegs))

                aBuf = Split(aSpecialSegs(nChildIndex), "*")
                aCodes = Split(aStandardSegs(nChildIndex), "*")
                ' For a level-0 line, the output is the referencing segment line with "00"
                ' inserted after the name. For example, "REF*A*B" becomes "REF*00*A*B".
                If CShort(aBuf(1)) = 0 Then
                    'For a standard prefix, the prefix identifier is a20*00
                    '* Now redefine this so that the first element is the identifier
                    nElCount = CShort(UBound(aSegment))
                    ReDim aOutBuf(nElCount + 1)
                    aOutBuf(0) = aSegment(0)
                    aOutBuf(1) = "00"
                    For nElement = 1 To nElCount
                        aOutBuf(nElement + 1) = aSegment(nElement)
                    Next nElement
                Else
                    'Use the special prefix for a special row and add extra
                    'code information here.
                    '* 3-LevelNumber
                    '* 4-Requirement
                    '* 5-Repeat Rule
                    '* 6-Data Element
                    ReDim aOutBuf(6)
                    ' The output keeps fields 0 to 2 of the special line, followed by fields 2 to
                    ' 5 of the standard line. For example, special "REF*1*Id" and standard
                    ' "REF*1*x*M*1*128" give "REF*1*Id*x*M*1*128". The standard line therefore
                    ' needs at least six fields, and the special line at least three.
                    aOutBuf(0) = aBuf(0)
                    aOutBuf(1) = aBuf(1)
                    aOutBuf(2) = aBuf(2)
                    aOutBuf(3) = aCodes(2)
                    aOutBuf(4) = aCodes(3)
                    aOutBuf(5) = aCodes(4)
                    aOutBuf(6) = aCodes(5)

                End If
                oWriter.WriteLine(Join(aOutBuf, "*"))
            Next nChildIndex
        End If

    End Sub

    '****************************************************************************************
    '* Name: ErrorCode (Read Only)
    '* Returns: INTEGER
    '* Summary:  This function returns the error code for the last error that occurred.
    '                 An object level error is a code between 1000 and 1999
    '****************************************************************************************
    Public ReadOnly Property ErrorCode() As Integer
        Get
            Return mnError
        End Get
    End Property

    '****************************************************************************************
    '* Name: ErrorDescription (Read Only)
    '* Returns: STRING
    '* Summary:  This function returns a string containing the description of the error
    '                 that occurred.
    '****************************************************************************************
    Public ReadOnly Property ErrorDescription() As String
        Get
            Return msError
        End Get
    End Property

End Class
End Namespace
