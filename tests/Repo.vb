Imports System.IO

''' <summary>
''' Finds the shipped definitions and demo document from the test assembly's folder, and builds
''' the schema and document trees the way FDoc does.
''' </summary>
Module Repo
    Function RepoFile(ByVal sRelative As String) As String
        Dim sDir As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(sDir, "002_CalvirixEdiBinFile"))
            sDir = Path.GetDirectoryName(sDir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(sDir, sRelative)
    End Function

    Function DefFolder() As String
        Return RepoFile("002_CalvirixEdiBinFile/defs")
    End Function

    Function DemoFile() As String
        Return RepoFile("003_HipaaViewer/src/Demo HIPAA Messages/Claim837P.txt")
    End Function

    Function TempFile(ByVal sText As String) As String
        Dim sFile As String = Path.GetTempFileName()
        File.WriteAllText(sFile, sText)
        Return sFile
    End Function

    ''' <summary>
    ''' A shell script that, when run, writes its working folder and first argument, as one
    ''' path, to the script's name with ".ran" added; ScriptRun waits for that and reads it.
    ''' </summary>
    Function RecordingScript() As String
        Dim sScript As String = TempFile("#!/bin/sh" & vbLf & "echo ""$PWD/$1"" > ""$0.tmp"" && mv ""$0.tmp"" ""$0.ran""" & vbLf)
        Process.Start("chmod", "+x " & sScript).WaitForExit()
        Return sScript
    End Function

    Function ScriptRun(ByVal sScript As String) As String
        WaitUntil(Function() File.Exists(sScript & ".ran"), 50)
        Return File.ReadAllText(sScript & ".ran").Trim
    End Function

    ''' <summary>
    ''' Waits, a tenth of a second at a time and at most nTenths of them, for something another
    ''' process does.
    ''' </summary>
    Sub WaitUntil(ByVal bDone As Func(Of Boolean), ByVal nTenths As Integer)
        Dim nWait As Integer = 0
        Do Until bDone() OrElse nWait > nTenths
            Threading.Thread.Sleep(100)
            nWait += 1
        Loop
    End Sub

    Function SchemaTree(ByVal tvS As TreeView) As clsNodeS
        Return clsTreeS.BuildSchemaTree(tvS, File.ReadAllText(Path.Combine(DefFolder(), "837P.TXT")), "837P")
    End Function

    ''' <summary>
    ''' Against the shipped 837P schema, or the schema tree given.
    ''' </summary>
    Function DocTree(ByVal tvD As TreeView, ByVal sFile As String, ByRef sError As String, Optional ByVal ndSchema As clsNodeS = Nothing) As clsNodeD
        Return New clsTreeD().Build(tvD, sFile, If(ndSchema, SchemaTree(New TreeView)), AscW("*"c), AscW("~"c), AscW(":"c), sError)
    End Function

    ''' <summary>
    ''' Depth first, the first node whose text starts with sText.
    ''' </summary>
    Function Find(ByVal nd As TreeNode, ByVal sText As String) As TreeNode
        If nd.Text.StartsWith(sText) Then Return nd
        For Each ndChild As TreeNode In nd.Nodes
            Dim ndFound As TreeNode = Find(ndChild, sText)
            If ndFound IsNot Nothing Then Return ndFound
        Next
        Return Nothing
    End Function
End Module
