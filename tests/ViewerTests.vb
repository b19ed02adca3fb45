Imports System.IO
Imports Calvirix.HipaaViewer

Public Class ViewerTests
    <Fact>
    Sub FileOpenShowsTheSchemaAndDocumentTrees()
        Dim fm As FMain = NewMain()
        Try
            ' Open Same starts disabled and should become enabled once a document is open.
            Assert.False(fm.mnuFileOpenSame.Enabled)
            Dim fd As FDoc = OpenDoc(fm, DemoFile())
            ' Messages collects any message box OpenDoc met, so empty means the open raised none.
            Assert.Empty(Messages)
            Assert.Equal(DemoFile() & " (837P)", fd.Text)
            Assert.Equal("837P", fd.tvS.Nodes(0).Text)
            Assert.Equal("Interchange Control", fd.tvD.Nodes(0).FirstNode.Text)
            Assert.True(Find(fd.tvD.Nodes(0), "Transaction Set").IsExpanded)
            Assert.True(fm.mnuFileOpenSame.Enabled)
        Finally
            ' Closing in Finally keeps a failed assertion from leaving this form shown.
            fm.Close()
        End Try
    End Sub
End Class
