Imports System.IO
Imports System.Reflection
Imports Calvirix.HipaaViewer

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the viewer's parts as modMain.main does: EdiDef.bin read once, then FMain shown.
''' </summary>
Module Viewer
    Private mbLoaded As Boolean

    Function CallMain(ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Return GetType(FMain).Assembly.GetType("Calvirix.HipaaViewer.modMain").GetMethod(sName, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
    End Function

    ''' <summary>
    ''' Where modMain looks for EdiDef.bin; the test host's ApplicationBase may lack its closing
    ''' separator, so the bin is put at that path for the tests.
    ''' </summary>
    Function StartBin() As String
        Dim sBin As String = AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "EdiDef.bin"
        If Not File.Exists(sBin) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EdiDef.bin"), sBin)
        Return sBin
    End Function

    Function NewMain() As FMain
        If Not mbLoaded Then
            StartBin()
            mbLoaded = CBool(CallMain("SetupDefFile"))
            Assert.True(mbLoaded)
        End If
        Dim fm As New FMain
        fm.Show()
        Return fm
    End Function

    ''' <summary>
    ''' File > Open with the file and the first template picked; any message box met is kept in
    ''' Dialogs.Messages.
    ''' </summary>
    Function OpenDoc(ByVal fm As FMain, ByVal sFile As String) As FDoc
        Answer(Sub() fm.mnuFileOpen.PerformClick(), PickFile(sFile),
               Sub(f)
                   CType(f, FOpenSchema).lv.Items(0).Selected = True
                   CType(f, FOpenSchema).cmdSelect.PerformClick()
               End Sub)
        Return CType(fm.ActiveMdiChild, FDoc)
    End Function
End Module
