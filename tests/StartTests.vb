Imports System.IO
Imports Calvirix.HipaaViewer
Imports Calvirix.Util.LicFile

''' <summary>
''' Tests start-up routines reached through CallMain: a missing definition file and an escaped
''' exception each show one message, and the trial licence check decides whether start-up goes on.
''' Each trial test uses a fresh product name and removes its trial record in Finally, so runs never
''' share a count.
''' </summary>
Public Class StartTests
    <Fact>
    Sub MissingDefinitionFileIsReportedAndStopsTheStart()
        Dim sBin As String = StartBin()
        ' The definition file is moved aside rather than deleted, so the Finally can put it back
        ' for the other tests.
        File.Move(sBin, sBin & ".away")
        Try
            Dim oResult As Object = Nothing
            Answer(Sub() oResult = CallMain("SetupDefFile"), Ok)
            Assert.False(CBool(oResult))
            Assert.StartsWith("Could not find system EDI definition file:" & sBin, Messages.Single)
        Finally
            File.Move(sBin & ".away", sBin)
        End Try
    End Sub

    ''' <summary>
    ''' Runs modMain's licence check for the product and answers the trial dialog with its own
    ''' button; sLabel gets the dialog's text and the button's.
    ''' </summary>
    Private Function Licensed(ByVal sProduct As String, ByRef sLabel As String) As Boolean
        Dim oResult As Object = Nothing
        Dim sRead As String = ""
        Answer(Sub() oResult = CallMain("Licensed", sProduct),
               Sub(f)
                   ' The texts are read before the click answers the dialog.
                   sRead = f.Controls("lblTrial").Text & "|" & f.Controls("cmdTrial").Text
                   Click(f.Controls("cmdTrial").Text)(f)
               End Sub)
        sLabel = sRead
        Return CBool(oResult)
    End Function

    <Fact>
    Sub TrialWithRunsLeftContinuesTheStart()
        Dim sProduct As String = "Sample Product " & Guid.NewGuid.ToString("N")
        Dim sLabel As String = ""
        Try
            Assert.True(Licensed(sProduct, sLabel))
            ' A new product starts with 30 runs; this first check uses one, leaving 29.
            Assert.Equal("29 times left.|Continue Trial", sLabel)
        Finally
            RemoveTrial(LicCall(GetType(CLicense), "RegistryEntry", sProduct))
        End Try
    End Sub

    <Fact>
    Sub TrialAtItsLastRunOrExpiredEndsTheStart()
        Dim sProduct As String = "Sample Product " & Guid.NewGuid.ToString("N")
        Dim sProgram As String = LicCall(GetType(CLicense), "RegistryEntry", sProduct)
        Dim sLabel As String = ""
        Try
            ' Twenty-eight uses plus the check below use 29 of the 30 runs, so the dialog reads 1
            ' times left.
            For n As Integer = 1 To 28
                CTrial.Left(sProgram)
            Next
            ' one run left is no run left
            Assert.False(Licensed(sProduct, sLabel))
            Assert.Equal("1 times left.|Continue Trial", sLabel)
            ' The next check finds no run left, and the dialog offers only Exit Program.
            Assert.False(Licensed(sProduct, sLabel))
            Assert.StartsWith("Your evaluation period has expired.", sLabel)
            Assert.EndsWith("|Exit Program", sLabel)
        Finally
            RemoveTrial(sProgram)
        End Try
    End Sub

    <Fact>
    Sub EscapedExceptionShowsItsMessage()
        Answer(Sub() CallMain("AppException", New Exception("boom")), Ok)
        Assert.StartsWith("Error:boom", Messages.Single)
    End Sub
End Class
