Imports Calvirix.Edi.BinFile

''' <summary>
''' Packs every *.TXT definition of a folder into a bin file and compresses it, the form in which
''' the viewer reads it as EdiDef.bin. Usage: MakeBin definition-folder bin-file
''' </summary>
Module MakeBin
    Function Main(ByVal args() As String) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: MakeBin definition-folder bin-file")
            Return 2
        End If
        Dim oWriter As New clsWriteBinFile
        oWriter.WorkingDirectory = IO.Path.GetFullPath(args(0))
        For Each sFile As String In IO.Directory.GetFiles(oWriter.WorkingDirectory, "*.TXT")
            oWriter.AddDoc(IO.Path.GetFileName(sFile))
        Next
        Dim sBinFile As String = IO.Path.GetFullPath(args(1))
        ' CreateBinFile asks before it overwrites a bin file.
        If IO.File.Exists(sBinFile) Then IO.File.Delete(sBinFile)
        If Not oWriter.CreateBinFile(sBinFile) Then Return 1
        clsReadBinFiles.CompressFile(sBinFile)
        Return 0
    End Function
End Module
