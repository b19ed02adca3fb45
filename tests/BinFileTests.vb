Imports System.IO

Public Class BinFileTests
    ''' <summary>
    ''' Every read-back in these tests is compared with this text, read straight from the definition
    ''' folder.
    ''' </summary>
    Private ReadOnly msDefinition As String = File.ReadAllText(Path.Combine(DefFolder(), "837P.TXT"))

    ''' <summary>
    ''' Packs 837P.TXT alone into a new bin file whose name is unique in the temp folder, and fails
    ''' the test if packing fails.
    ''' </summary>
    Private Function WriteBin() As String
        Dim sBin As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".bin")
        Dim oWriter As New clsWriteBinFile
        oWriter.WorkingDirectory = DefFolder()
        oWriter.AddDoc("837P.TXT")
        Assert.True(oWriter.CreateBinFile(sBin))
        Return sBin
    End Function

    <Fact>
    Sub PackedDefinitionsAreListedAndReadBack()
        Dim sBin As String = WriteBin()
        ' The bin is compressed before AddBinFile reads it; the test that reads line by line opens
        ' an uncompressed bin with OpenBinFile instead.
        clsReadBinFiles.CompressFile(sBin)
        Dim oReader As New clsReadBinFiles
        Assert.True(oReader.AddBinFile(sBin))

        Dim a() As String = Nothing
        ' The count is returned and each entry joins name and description with asterisks.
        Assert.Equal(1, oReader.GetTemplatesWithDescription("TXT", a))
        Assert.Equal("837P.TXT*837 Health Care Claim: Professional*FF", a(0))
        ' Templates are keyed T1, T2 and so on; this bin's single template is T1.
        Assert.Equal("837P.TXT", oReader.GetTemplates("TXT")("T1"))
        Assert.Equal(1, oReader.GetBinFiles().Count)
        Assert.True(oReader.Trial)
        Assert.Equal("Free Internet Download", oReader.License)
        Dim sData As String = ""
        ' The name is given in lower case and is still found, so the lookup ignores case.
        Assert.True(oReader.ReadTemplateFile("837p.txt", sData))
        Assert.Equal(msDefinition, sData)
        oReader.CloseBinFile()
    End Sub

    <Fact>
    Sub SecondBinAddsItsTemplatesAndCanBeRemovedButTheFirstCannot()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(sDir)
        ' a character above 127 is packed with a warning and read back as it was
        Dim sOtherText As String = msDefinition.Replace("837 Health Care Claim: Professional", "Other claim, façade")
        File.WriteAllText(Path.Combine(sDir, "OTHER.TXT"), sOtherText)
        Dim oWriter As New clsWriteBinFile
        oWriter.WorkingDirectory = sDir
        oWriter.AddDoc("OTHER.TXT")
        Dim sOther As String = Path.Combine(sDir, "other.bin")
        Dim bPacked As Boolean
        ' CreateBinFile shows a message box for the non-ASCII character; Answer presses OK on it,
        ' and Messages.Single checks that exactly one box opened.
        Answer(Sub() bPacked = oWriter.CreateBinFile(sOther), Ok)
        Assert.True(bPacked)
        Assert.StartsWith("Non ASCII character in file:", Messages.Single)
        clsReadBinFiles.CompressFile(sOther)

        Dim oReader As New clsReadBinFiles
        ' This bin is added first, and the first one added becomes the default template file that
        ' cannot be removed.
        Dim sFirst As String = WriteBin()
        clsReadBinFiles.CompressFile(sFirst)
        Assert.True(oReader.AddBinFile(sFirst))
        Assert.True(oReader.AddBinFile(sOther))
        ' Templates from both bins are listed together.
        Assert.Equal(2, oReader.GetTemplates("TXT").Count)
        Dim sData As String = ""
        Assert.True(oReader.ReadTemplateFile("OTHER.TXT", sData))
        Assert.Equal(sOtherText, sData)

        ' each bin is removed by the path it was added by
        Assert.True(oReader.RemoveBinFile(sOther))
        ' Removing the other bin leaves the first bin's template still keyed T1.
        Assert.Equal("837P.TXT", oReader.GetTemplates("TXT")("T1"))
        Dim bRemoved As Boolean = True
        ' Removing the default bin is refused: a message box opens and the call returns False.
        Answer(Sub() bRemoved = oReader.RemoveBinFile(sFirst), Ok)
        Assert.False(bRemoved)
        Assert.Equal("You can not remove the default template file:" & sFirst, Messages.Single)
    End Sub

    <Fact>
    Sub OlderApiReadsAnUncompressedBinLineByLine()
        Dim oReader As New clsReadBinFiles
        ' The older API opens the bin as written, without CompressFile.
        Assert.True(oReader.OpenBinFile(WriteBin()))
        Dim a() As String = Nothing
        Assert.Equal(1, oReader.GetEdiDefFiles(a))
        Assert.Equal("837P.TXT*837 Health Care Claim: Professional*FF", a(0))

        ' OpenDefFile returns a handle above zero, or zero for a name the bin lacks or once the
        ' bin is closed.
        Dim nFile As Integer = oReader.OpenDefFile("837P.TXT")
        Assert.True(nFile > 0)
        Dim oLines As New List(Of String)
        Do Until oReader.DefFileAtEof(nFile)
            oLines.Add(oReader.ReadLineFromDefFile(nFile))
        Loop
        ' the line break that ends the text gives one last empty line
        Assert.Equal(File.ReadAllLines(Path.Combine(DefFolder(), "837P.TXT")).Concat({""}), oLines)
        oReader.CloseDefFile(nFile)
        ' A closed handle reports end of file, so a read loop over it ends at once.
        Assert.True(oReader.DefFileAtEof(nFile))
        Assert.Equal(msDefinition, oReader.ReadTxtFile("837P.TXT"))
        ' A name the bin does not hold reads back as an empty string.
        Assert.Equal("", oReader.ReadTxtFile("837P.DBM"))
        ' a name the bin does not hold gives no handle
        Assert.Equal(0, oReader.OpenDefFile("NONE.TXT"))
        oReader.CloseBinFile()
        ' After CloseBinFile even a name the bin held gives no handle.
        Assert.Equal(0, oReader.OpenDefFile("837P.TXT"))
    End Sub

    <Fact>
    Sub AllFilesListsTheSegmentFilesADocumentNamesWithItsPrefix()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        Directory.CreateDirectory(sDir)
        ' a bare segment id is a line of its own
        File.WriteAllText(Path.Combine(sDir, "DOC1.DEF"), "???*DESCRIPTION*one" & vbLf & "; note" & vbLf & "NM1*00" & vbLf & "???*FILE*PART.DEF" & vbLf & "N3" & vbLf)
        ' PART.DEF sets the prefix P1, so its N3 is named P1-N3 and kept apart from DOC1's N3.
        File.WriteAllText(Path.Combine(sDir, "PART.DEF"), "???*PREFIX*P1" & vbLf & "N3*00" & vbLf & "A??*LS" & vbLf)
        Dim oWriter As New clsWriteBinFile
        oWriter.WorkingDirectory = sDir
        oWriter.AddDoc("DOC1.DEF")
        ' The document is added twice, yet the count of three shows each segment file listed once.
        oWriter.AddDoc("DOC1.DEF")
        Dim oFiles As Hashtable = oWriter.AllFiles()
        ' The three names are NM1, N3 and P1-N3; the A?? line in PART.DEF adds no file.
        Assert.Equal(3, oFiles.Count)
        Assert.Equal("NM1.def", oFiles("NM1"))
        Assert.Equal("N3.def", oFiles("N3"))
        Assert.Equal("P1-N3.def", oFiles("P1-N3"))
        For Each sName As String In oFiles.Values
            ' Each listed segment file gets a one-line definition so packing finds all of them.
            File.WriteAllText(Path.Combine(sDir, sName), "01*R*AN*1*9*Name" & vbLf)
        Next
        Dim bPacked As Boolean
        Answer(Sub() bPacked = oWriter.CreateBinFile(Path.Combine(sDir, "doc.bin")), Ok)
        ' With every file present, packing opens no message box.
        Assert.Empty(Messages)
        Assert.True(bPacked)
        ' Reset clears both the working directory and the list of documents.
        oWriter.Reset()
        Assert.Equal("", oWriter.WorkingDirectory)
        Assert.Equal(0, oWriter.AllFiles().Count)
    End Sub
End Class
