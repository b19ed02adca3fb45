Imports System.IO
Imports Calvirix.HipaaViewer
Imports Microsoft.Win32

Public Class StartTests
    <Fact>
    Sub MissingDefinitionFileIsReportedAndStopsTheStart()
        Dim sBin As String = StartBin()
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
    ''' Runs modMain's licence check for a made-up product whose trial key holds the given value.
    ''' </summary>
    Private Function Licensed(ByVal nStored As Integer, ByVal aAnswers() As Action(Of Form)) As Boolean
        ' "Smpl" keeps its trial count under Software\SystemShxsyuz
        Const sKey As String = "Software\SystemShxsyuz"
        Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
        If nStored >= 0 Then Registry.CurrentUser.CreateSubKey(sKey).SetValue("systemx", nStored)
        Dim oResult As Object = Nothing
        Try
            Answer(Sub() oResult = CallMain("Licensed", "Smpl"), aAnswers)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(sKey, False)
        End Try
        Return CBool(oResult)
    End Function

    <Fact>
    Sub TrialShowsItsRunsLeftAndContinuesOrEndsWhenExpired()
        Dim sLabel As String = ""
        Dim oRead As Action(Of Form) = Sub(f)
                                           sLabel = f.Controls("lblTrial").Text & "|" & f.Controls("cmdTrial").Text
                                           Click(f.Controls("cmdTrial").Text)(f)
                                       End Sub
        Assert.True(Licensed(-1, {oRead}))
        Assert.Equal("29 times left.|Continue Trial", sLabel)
        ' one run left is no run left
        Assert.False(Licensed(30 * 11 + 2, {oRead}))
        Assert.Equal("1 times left.|Continue Trial", sLabel)
        Assert.False(Licensed(30 * 7, {oRead}))
        Assert.StartsWith("Your evaluation period has expired.", sLabel)
        Assert.EndsWith("|Exit Program", sLabel)
    End Sub

    <Fact>
    Sub EscapedExceptionShowsItsMessage()
        Answer(Sub() CallMain("AppException", New Exception("boom")), Ok)
        Assert.StartsWith("Error:boom", Messages.Single)
    End Sub
End Class
