Imports System.IO
Imports System.Reflection
Imports Calvirix.Util.LicFile
Imports Microsoft.Win32

Public Class LicenseTests
    <Fact>
    Sub LicenseFileRoundTripsAndAChangedOneIsRefused()
        Dim sFile As String = Path.GetTempFileName()
        ' Writes a licence and reads it back; sError starts as "x", so the empty value read back
        ' shows that a good file clears it.
        CLicCodec.WriteLicense(sFile, "Sample Product", "id=1;customer=Sample Buyer")
        Dim sProduct As String = "", sBuyer As String = "", sError As String = "x"
        CLicCodec.ReadLicense(sFile, sProduct, sBuyer, sError)
        Assert.Equal({"Sample Product", "id=1;customer=Sample Buyer", ""}, {sProduct, sBuyer, sError})

        Dim aLines() As String = File.ReadAllLines(sFile)
        ' One character of the twelfth line is swapped between "0" and "1", so the file changes by
        ' a single character.
        aLines(11) = aLines(11).Substring(0, 10) & If(aLines(11)(10) = "0"c, "1", "0") & aLines(11).Substring(11)
        File.WriteAllLines(sFile, aLines)
        CLicCodec.ReadLicense(sFile, sProduct, sBuyer, sError)
        Assert.Equal("Invalid license file:" & sFile, sError)
        ' A path with no file gives its own error text.
        CLicCodec.ReadLicense(sFile & ".none", sProduct, sBuyer, sError)
        Assert.Equal("License file " & sFile & ".none does not exists.", sError)
    End Sub

    <Fact>
    Sub LicenseInfoWithoutALicenseFileGivesTheEvaluationText()
        Dim sProduct As String = "", sBuyer As String = "", sError As String = ""
        ' With no licence file, the product, buyer and error outputs are filled with fixed
        ' evaluation texts.
        CLicense.LicenseInfo(sProduct, sBuyer, sError)
        Assert.Equal({"Product by Sample Vendor, Inc", "Evaluation Softare", "No license file found."}, {sProduct, sBuyer, sError})
    End Sub

    <Fact>
    Sub TrialCountsDownOneRunAtATimeAndStopsAtNone()
        ' A fresh name per run means the trial count starts unused.
        Dim sProgram As String = "SampleTrial" & Guid.NewGuid.ToString("N")
        Try
            ' Thirty-one calls give 29, 28 and so on down to 0 on the thirtieth; the thirty-first
            ' stays at 0.
            Dim aLeft() As Integer = Enumerable.Range(1, 31).Select(Function(n) CTrial.Left(sProgram)).ToArray
            Assert.Equal(Enumerable.Range(0, 30).Reverse.Concat({0}), aLeft)
        Finally
            ' The trial entry is removed even when an assertion fails.
            RemoveTrial(sProgram)
        End Try
    End Sub
End Class

''' <summary>
''' Reaches the licence library's private functions by reflection, so that no test spells out
''' where the trial is kept.
''' </summary>
Module Trial
    ''' <summary>
    ''' Calls a non-public static method of the given type that takes one string, and returns its
    ''' result as a string.
    ''' </summary>
    Function LicCall(ByVal oType As Type, ByVal sName As String, ByVal sArg As String) As String
        Return CStr(oType.GetMethod(sName, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, {sArg}))
    End Function

    Sub RemoveTrial(ByVal sProgram As String)
        ' The path comes from the licence library itself; False means no exception is raised if
        ' the key is already gone.
        Registry.CurrentUser.DeleteSubKeyTree(LicCall(GetType(CTrial), "SubKeyPath", sProgram), False)
    End Sub
End Module
