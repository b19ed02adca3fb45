Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.Win32

Public Class CLicCodec

    ''' <summary>
    ''' License file format:
    ''' ***********************************
    ''' **                               **
    ''' **    Do not modify this file    **
    ''' **                               **
    ''' ***********************************
    '''
    ''' Product:this is a product
    ''' License:id=xxxx;customer=yyyy
    '''
    ''' 80 chars string follows
    ''' </summary>
    Public Shared Sub WriteLicense(ByVal sFile As String, ByVal sProduct As String, ByVal sBuyer As String)
        Dim ascii As ASCIIEncoding
        Dim sw As StreamWriter = New StreamWriter(sFile)
        Dim bKey() As Byte
        Dim i As Integer
        Dim r As Random
        Dim sKey As String

        sKey = LicKey(sBuyer, sProduct)

        sw.WriteLine("***********************************")
        sw.WriteLine("**                               **")
        sw.WriteLine("**    Do not modify this file    **")
        sw.WriteLine("**                               **")
        sw.WriteLine("***********************************")
        sw.WriteLine()

        sw.WriteLine("Product:" & sProduct)
        sw.WriteLine("License:" & sBuyer)
        sw.WriteLine()

        ascii = New ASCIIEncoding()

        bKey = ascii.GetBytes(sKey)
        r = New Random()

        For i = 0 To 7
            sw.WriteLine(Encode(sKey.Substring(i * 10, 10), i Mod 4, r))
        Next
        sw.Close()
    End Sub


    Private Shared Function Encode(ByVal sLine As String, ByVal offset As Integer, ByVal oRnd As Random) As String
        Dim b(40) As Byte   'bytes of code
        Dim bCheck(4) As Byte   'bytes of checksum
        Dim i, j As Integer
        Dim ascii As ASCIIEncoding
        Dim bKey() As Byte
        Dim s As String
        Dim sb As StringBuilder

        ascii = New ASCIIEncoding()
        '10 key floating bytes
        bKey = ascii.GetBytes(sLine)
        'random bytes
        oRnd.NextBytes(b)
        '10 code bytes embedded
        For i = 0 To 9
            'four bytes steps
            b(i * 4 + offset) = bKey(i)
        Next
        '4 checksum bytes
        For i = 0 To 3
            bCheck(i) = 0
            For j = 0 To 9
                bCheck(i) = bCheck(i) Xor b(j * 4 + i)
            Next
        Next
        '44 bytes of hex string,undo logic in decode
        sb = New StringBuilder(100)

        For i = 0 To 39
            s = Hex(b(i))
            If s.Length = 1 Then s = "0" & s
            sb.Append(s)
        Next
        For i = 0 To 3
            s = Hex(bCheck(i))
            If s.Length = 1 Then s = "0" & s
            sb.Append(s)
        Next
        'about 88 bytes
        Return sb.ToString
    End Function

    Public Shared Sub ReadLicense(ByVal sFile As String, ByRef sProduct As String, ByRef sBuyer As String, ByRef sError As String)

        'reset return values
        sError = ""
        sProduct = ""
        sBuyer = ""

        If File.Exists(sFile) = False Then
            sError = "License file " & sFile & " does not exists."
            Exit Sub
        End If

        Using sr As New StreamReader(sFile)
            Dim done As Boolean = True
            Dim nCount As Integer = 0
            Dim sKey As String = ""

            Try
                Do While done
                    Dim n As Integer
                    'read to the key block
                    Dim sRecord As String = sr.ReadLine()
                    If sRecord Is Nothing Then
                        '-- EOF
                        Exit Do
                    End If

                    sRecord = sRecord.Trim()
                    If sRecord.Length > 0 Then
                        '--SKIP the FIRST COMMENT CHAR
                        If sRecord.Substring(0, 1) = "*" Then
                            '--skip
                        Else
                            If sKey.Length > 0 Then
                                '--get 8 key blocks, each 10 chars and 4 checksum bytes
                                '--the four bytes are used as encoding offset and encode redundent block
                                done = decode(sRecord, sKey.Substring(nCount * 10, 10), nCount)
                                nCount = nCount + 1
                            Else
                                n = sRecord.IndexOf(":")
                                If n > 0 Then
                                    'sProduct
                                    If sRecord.Substring(0, n).ToUpper = "PRODUCT" Then
                                        sProduct = sRecord.Substring(n + 1, sRecord.Length - n - 1)
                                    ElseIf sRecord.Substring(0, n).ToUpper = "LICENSE" Then
                                        sBuyer = sRecord.Substring(n + 1, sRecord.Length - n - 1)
                                    End If
                                    If sProduct.Length > 0 And sBuyer.Length > 0 Then
                                        sKey = LicKey(sBuyer, sProduct)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Loop


                sr.Close()
                If done = False Then
                    sError = "Invalid license file:" & sFile
                End If

            Catch ex As Exception
                sError = "Failed to read license file:" & ex.Message
            End Try
        End Using


    End Sub

    Private Shared Function decode(ByVal sLine As String, ByVal sKey As String, ByVal offset As Integer) As Boolean
        Dim bCode(39) As Byte
        Dim bCheck(3) As Byte
        Dim i As Integer, j As Integer, bXor As Byte
        Dim ascii As ASCIIEncoding
        Dim bKey() As Byte
        Dim valid As Boolean = True
        'assume valid

        'get 10 bytes of keys
        ascii = New ASCIIEncoding()
        bKey = ascii.GetBytes(sKey)

        '--parse encoding to byte array
        For i = 0 To 39
            bCode(i) = S2Byte(sLine.Substring(i * 2, 2))
        Next
        For i = 0 To 3
            bCheck(i) = S2Byte(sLine.Substring(80 + i * 2, 2))
        Next

        '--First, must succeed checksum
        For i = 0 To 3
            bXor = 0
            For j = 0 To 9
                bXor = bXor Xor bCode(j * 4 + i)
            Next
            If bXor <> bCheck(i) Then
                valid = False
                Exit For
            End If
        Next
        '--then match key
        If valid Then
            offset = offset Mod 4
            For i = 0 To 9
                If bKey(i) <> bCode(i * 4 + offset) Then
                    valid = False
                    Exit For
                End If
            Next
        End If
        Return valid

    End Function
    Private Shared Function LicKey(ByVal sBuyer As String, ByVal sProduct As String) As String
        Dim sKey As String = ""
        'gather 80 char,floating code would be 40 char
        Do While sKey.Length < 80
            sKey = sKey & sBuyer & sProduct
        Loop
        sKey = sKey.Substring(0, 80)
        Return sKey
    End Function


    Private Shared Function S2Byte(ByVal s As String) As Byte
        Dim ch() As Char
        Dim b As Byte = 0
        ch = s.ToCharArray
        b = C2Binary(ch(0)) * &H10 + C2Binary(ch(1))
        Return b
    End Function

    Private Shared Function C2Binary(ByVal c As Char) As Byte
        If Char.IsDigit(c) Then
            Return Byte.Parse(c.ToString())
        Else
            Select Case c
                Case "A"c, "a"c
                    Return &HA
                Case "B"c, "b"c
                    Return &HB
                Case "C"c, "c"c
                    Return &HC
                Case "D"c, "d"c
                    Return &HD
                Case "E"c, "e"c
                    Return &HE
                Case "F"c, "f"c
                    Return &HF
            End Select
        End If
    End Function

End Class


Public Class CLicense

    '    Licensing Objectives:
    '    a.	If no license file, check the evaluation count
    '        i.	If the count is 30, the program can run 30 times before license file is needed to be loaded
    '        ii.	If no license file loaded after 30 times, exit program
    '        iii.	For a 30-times eval product, the program can be reinstalled 15 times (if license file is not available)
    '    b.	If a license file is present, show the product and buyer in the footer of the program
    '    c.	If the buyer is TRIAL, program runs, but the footer will show EVALUATION COPY message
    '                (taken cared of by the main application)

    Private Shared sLicenseFile As String = My.Application.Info.DirectoryPath & "\License.lic"

    Public Shared Sub Info(ByVal sLicProduct As String, ByRef bTrial As Boolean, ByRef nLeft As Integer, ByRef sError As String)
        Dim sLicBuyer As String
        Dim sValue As String

        bTrial = True
        nLeft = 0
        sError = ""
        sLicBuyer = ""
        sValue = ""

        If File.Exists(sLicenseFile) Then
            ReadLicenseFile(sLicProduct, bTrial, sError)
            If sError.Length > 0 Or bTrial = True Then
                nLeft = CTrial.Left(RegistryEntry(sLicProduct))
            End If
        Else
            nLeft = CTrial.Left(RegistryEntry(sLicProduct))
            'show license number form
            Dim form As New FUnlock
            form.nLeft = nLeft
            form.ShowDialog()

            If form.DialogResult = Windows.Forms.DialogResult.OK Then
                ReadLicenseFile(sLicProduct, bTrial, sError)
            End If
        End If
    End Sub

    Private Shared Sub ReadLicenseFile(ByRef sLicProduct As String, ByRef bTrial As Boolean, ByRef sError As String)
        Dim sLicBuyer As String
        Dim sProduct As String = ""

        bTrial = True
        sError = ""
        sLicBuyer = ""

        '--read license
        CLicCodec.ReadLicense(sLicenseFile, sProduct, sLicBuyer, sError)
        If sError.Length = 0 Then
            '--check if product matched
            If sProduct.Length > 0 AndAlso sProduct.Trim.ToUpper = sLicProduct.Trim.ToUpper Then
                If sLicBuyer.Length > 0 AndAlso sLicBuyer.ToUpper <> "TRIAL VERSION" Then
                    bTrial = False  ''--licensed version
                End If
            Else
                sError = "Incorrect product license file:" & sProduct
            End If
        End If
    End Sub

    Public Shared Sub LicenseInfo(ByRef sProduct As String, ByRef sBuyer As String, ByRef sError As String)

        'default strings
        sProduct = "Product by Sample Vendor, Inc"
        sBuyer = "Evaluation Softare"

        If File.Exists(sLicenseFile) Then
            sError = ""
            CLicCodec.ReadLicense(sLicenseFile, sProduct, sBuyer, sError)
        Else
            sError = "No license file found."
        End If

    End Sub

    Private Shared Function RegistryEntry(ByVal sProduct As String) As String
        Dim n As Integer
        Dim s As String = "System"
        For n = 0 To sProduct.Length - 1 Step 4
            s = s & sProduct.Substring(n, 1)
        Next
        Return s
    End Function
End Class


Public Class CTrial

    Public Shared Function Left(ByVal sProgram As String) As Integer


        Dim nRandom As Integer
        Dim nDayLeft As Integer = 0

        Randomize()

        Try

            Dim key As RegistryKey
            key = Registry.CurrentUser.OpenSubKey(SubKeyPath(sProgram), True)

            If key Is Nothing Then
                key = Registry.CurrentUser.CreateSubKey(SubKeyPath(sProgram))

                '--write random numbers in areas,
                '.. areas actually are not used. Only one areas is the day held
                nRandom = Int(&H20000 * Rnd())
                key.SetValue(ValueName("system", 4), nRandom)
                key.SetValue(ValueName("system", 1), nRandom)
                key.SetValue(ValueName("system", 10), nRandom)
                key.SetValue(ValueName("system", 7), nRandom)
                '--start trial period
                nDayLeft = 30
            Else
                '--decode the day left value
                nDayLeft = DecodeDayLeft(CInt(key.GetValue(ValueName("system", 5))))
            End If

            '--deduct on day
            If nDayLeft > 0 Then
                nDayLeft = nDayLeft - 1
                If nDayLeft > 29 Then
                    nDayLeft = 29
                End If
            End If

            '--write one random number to three areas
            nRandom = Int(&H20000 * Rnd())
            key.SetValue(ValueName("system", 0), nRandom)
            '--encode the day left into one area
            nRandom = EncodeDayLeft(nDayLeft)
            key.SetValue(ValueName("system", 9), nRandom)
            '--write one random number to three areas
            nRandom = Int(&H20000 * Rnd())
            key.SetValue(ValueName("system", 14), nRandom)
            nRandom = Int(&H20000 * Rnd())
            key.SetValue(ValueName("system", 11), nRandom)

            '--close the registry key
            key.Close()

        Catch ex As Exception
            MessageBox.Show("Could not find registration information.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        '--left days
        Return nDayLeft

    End Function

    Private Shared Function EncodeDayLeft(ByVal nDay As Integer) As Integer
        '--trial period 30 days, remaining as "less" encoded in the returned random number
        Dim nRandom As Integer
        nRandom = Int(&H1000 * Rnd()) * 30 + nDay
        Return (nRandom Xor &H0)
    End Function
    Private Shared Function DecodeDayLeft(ByVal nRandom As Integer) As Integer
        Return ((nRandom Xor &H0) Mod 30)
    End Function


    Private Shared Function SubKeyPath(ByVal s As String) As String
        Dim m As String
        Dim d As String = s
        For i As Integer = 0 To 2
            Select Case i
                Case 0
                    d = d & "hx"
                Case 1
                    d = d & "sy"
                Case 2
                    d = d & "uz"
            End Select
        Next
        m = "Software\" & d


        Return m
    End Function
    Private Shared Function ValueName(ByVal s As String, ByVal n As Integer) As String

        Dim d As String = s

        Select Case n Mod 4
            Case 0
                d = d & "w"
            Case 1
                d = d & "x"
            Case 2
                d = d & "y"
            Case 3
                d = d & "z"
        End Select

        Return d

    End Function

End Class
