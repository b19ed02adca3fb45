Namespace HipaaViewer
''' <summary>
''' Keeps the remaining trial days in four HKCU values. Only the second value carries the count; the
''' other three are rewritten with random filler on every call.
''' </summary>
Public Class clsTrial
    Private Const sconRegKey As String = "Software\Syshxsyuz"
    Private Const sconKey1 As String = "systemw"
    Private Const sconKey2 As String = "systemx"
    Private Const sconKey3 As String = "systemy"
    Private Const sconKey4 As String = "systemz"

    '* This method returns the number of days of use left.
    '* If the registry key does not exist, then it sets it to 30 days.
    '* Each time this method is executed, it decreases the count by 1 and
    '* returns the count.
    '* Note: This method is based on false security and is quite easy to 
    '* get around. A more secure mechanism would be necessary for a more
    '* global application.
    Public Shared Function Left() As Integer
        Dim bOverwrite As Boolean
        Dim nDayCounter As Integer
        Dim nRan As Integer
        Dim rKey As Microsoft.Win32.RegistryKey

        ' Seeding from the timer makes the stored numbers differ on each run.
        Randomize()

        nDayCounter = 0
        Try
            rKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(sconRegKey, True)

            ' On the first run the count starts at 30, and the decrement below turns it into 29.
            If rKey Is Nothing Then
                rKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(sconRegKey)
                nRan = Int(131072 * Rnd())
                rKey.SetValue(sconKey1, nRan)
                rKey.SetValue(sconKey2, nRan)
                rKey.SetValue(sconKey3, nRan)
                rKey.SetValue(sconKey4, nRan)
                nDayCounter = 30
            Else
                ' A missing value converts to 0, so the count decodes as 0 days.
                nDayCounter = DecodeDayLeft(CInt(rKey.GetValue(sconKey2)))
            End If

            ' A zero count stays at zero. Any decoded count is at most 29, so only the first-run
            ' 30 is clamped here.
            If nDayCounter > 0 Then
                nDayCounter -= 1
                If nDayCounter > 29 Then nDayCounter = 29
            End If

            'Generate Keys
            nRan = Int(131072 * Rnd())
            rKey.SetValue(sconKey1, nRan)

            nRan = EncodeDayLeft(nDayCounter)
            rKey.SetValue(sconKey2, nRan)

            nRan = Int(131072 * Rnd())
            rKey.SetValue(sconKey3, nRan)

            nRan = Int(131072 * Rnd())
            rKey.SetValue(sconKey4, nRan)
            rKey.Close()

        Catch ex As Exception
            ' The function then returns the count reached so far, which is 0 if the key could not
            ' be opened.
            MsgBox("Could not find registration information.", MsgBoxStyle.Information)
        End Try

        Return (nDayCounter)
    End Function

    '* To encode numbers and keep them looking different we have to first randomly
    '* add an increment of 30 to the number. (random between 0 and 4095 times 30 for
    '* increments between 0 and 122850.
    '* Then XOR the result with the modify value.
    Private Shared Function EncodeDayLeft(ByVal nDay As Integer) As Integer
        Dim nTemp As Integer
        Dim nVal As Integer

        ' For example, Rnd() = 0.5 and nDay = 12 give 2048 * 30 + 12 = 61452.
        nTemp = Int(4096 * Rnd()) * 30 + nDay

        nVal = nTemp Xor 0 'Note: Modify this if need be.
        Return (nVal)
    End Function

    '* The random number is XORed with the modify value again. The result is mod
    '* by 30 to get the double encoded day value.
    Private Shared Function DecodeDayLeft(ByVal nRandom As Integer) As Integer
        ' For example, 61452 Mod 30 = 12. The result is always in the range 0 to 29.
        Return ((nRandom Xor 0) Mod 30) 'Note: Modify this if need be.
    End Function
End Class
End Namespace
