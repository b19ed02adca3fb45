' Shows and edits the viewer's stored options: the file extension, whether the ISA, GS and ST
' levels start expanded, and the fonts and colors for the document and the second display. On
' Load, each value is copied from My.Settings into a control, and the controls hold the pending
' edits. SaveParameters writes them back and persists them, either from OK or from Apply, and
' Apply then raises an event. Private helpers turn characters into display text such as "CR", "LF"
' or "0xHH", and turn that text back into characters.
Namespace Calvirix.HipaaViewer
Public Class frmOptions

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Edits made after this stay in the controls and reach My.Settings only through
    ''' SaveParameters.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Settings
            txtFileExt.Text = .ediFileExt
            chkExpandISA.Checked = .bExpandISA
            chkExpandGS.Checked = .bExpandGS
            chkExpandST.Checked = .bExpandST
            txtDocFont.Font = .DocFont
            txtSmaFont.Font = .SmaFont
            picDocColor.BackColor = .DocNodeColor
            picDocBack.BackColor = .DocBackColor
            picSmaColor.BackColor = .SmaNodeColor
            picSmaBack.BackColor = .SmaBackColor
        End With
    End Sub

    ''' <summary>
    ''' Raised only after SaveParameters has run, so handlers read the new values from My.Settings.
    ''' </summary>
    Public Event Apply()
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        SaveParameters()
        RaiseEvent Apply()
    End Sub

    ''' <summary>
    ''' Saves the same way as Apply but raises no Apply event.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        SaveParameters()
    End Sub

    ''' <summary>
    ''' One handler serves four buttons, and sender decides which picture box gets the chosen color.
    ''' The dialog's sixteen custom color slots are loaded from stored settings so that user-made
    ''' colors carry over between dialogs.
    ''' </summary>
    Private Sub cmdDocColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDocColor.Click, cmdSmaColor.Click, cmdDocBack.Click, cmdSmaBack.Click
        Dim cd As New ColorDialog


        cd.AllowFullOpen = True
        cd.FullOpen = True
        cd.AnyColor = True


        With cd
            ' Dim s(15) gives sixteen elements, indexes 0 to 15, one per custom color slot.
            Dim s(15) As Integer
            s(0) = My.Settings.CustomerColor0.ToArgb
            s(1) = My.Settings.CustomerColor1.ToArgb
            s(2) = My.Settings.CustomerColor2.ToArgb
            s(3) = My.Settings.CustomerColor3.ToArgb
            s(4) = My.Settings.CustomerColor4.ToArgb
            s(5) = My.Settings.CustomerColor5.ToArgb
            s(6) = My.Settings.CustomerColor6.ToArgb
            s(7) = My.Settings.CustomerColor7.ToArgb
            s(8) = My.Settings.CustomerColor8.ToArgb
            s(9) = My.Settings.CustomerColor9.ToArgb
            s(10) = My.Settings.CustomerColor10.ToArgb
            s(11) = My.Settings.CustomerColor11.ToArgb
            s(12) = My.Settings.CustomerColor12.ToArgb
            s(13) = My.Settings.CustomerColor13.ToArgb
            s(14) = My.Settings.CustomerColor14.ToArgb
            s(15) = My.Settings.CustomerColor15.ToArgb
            .CustomColors = s
        End With
        ' On cancel, neither the picture box nor the stored custom colors change.
        If cd.ShowDialog() = DialogResult.OK Then

            If sender Is cmdDocColor Then
                picDocColor.BackColor = cd.Color
            ElseIf sender Is cmdDocBack Then
                picDocBack.BackColor = cd.Color
            ElseIf sender Is cmdSmaColor Then
                picSmaColor.BackColor = cd.Color
            ElseIf sender Is cmdSmaBack Then
                picSmaBack.BackColor = cd.Color
            End If
            ' Custom colors go into My.Settings here but are written to disk only when
            ' My.Settings.Save runs in SaveParameters.
            My.Settings.CustomerColor0 = Color.FromArgb(cd.CustomColors(0))
            My.Settings.CustomerColor1 = Color.FromArgb(cd.CustomColors(1))
            My.Settings.CustomerColor2 = Color.FromArgb(cd.CustomColors(2))
            My.Settings.CustomerColor3 = Color.FromArgb(cd.CustomColors(3))
            My.Settings.CustomerColor4 = Color.FromArgb(cd.CustomColors(4))
            My.Settings.CustomerColor5 = Color.FromArgb(cd.CustomColors(5))
            My.Settings.CustomerColor6 = Color.FromArgb(cd.CustomColors(6))
            My.Settings.CustomerColor7 = Color.FromArgb(cd.CustomColors(7))
            My.Settings.CustomerColor8 = Color.FromArgb(cd.CustomColors(8))
            My.Settings.CustomerColor9 = Color.FromArgb(cd.CustomColors(9))
            My.Settings.CustomerColor10 = Color.FromArgb(cd.CustomColors(10))
            My.Settings.CustomerColor11 = Color.FromArgb(cd.CustomColors(11))
            My.Settings.CustomerColor12 = Color.FromArgb(cd.CustomColors(12))
            My.Settings.CustomerColor13 = Color.FromArgb(cd.CustomColors(13))
            My.Settings.CustomerColor14 = Color.FromArgb(cd.CustomColors(14))
            My.Settings.CustomerColor15 = Color.FromArgb(cd.CustomColors(15))
        End If
    End Sub

    ''' <summary>
    ''' Shared by both font buttons; the dialog opens on the sample box's current font, and that
    ''' box's Font holds the pending choice.
    ''' </summary>
    Private Sub cmdDocFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDocFont.Click, cmdSmaFont.Click
        Dim fd As New FontDialog
        If sender Is cmdDocFont Then
            fd.Font = txtDocFont.Font
        Else
            fd.Font = txtSmaFont.Font
        End If
        If fd.ShowDialog() = DialogResult.OK Then
            If sender Is cmdDocFont Then
                txtDocFont.Font = fd.Font
            ElseIf sender Is cmdSmaFont Then
                txtSmaFont.Font = fd.Font
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the display text of each character to cbo and selects the entry whose character equals
    ''' cSelected. If the character appears more than once, the last match sets Text; if there is no
    ''' match, Text is left as it was.
    ''' </summary>
    Private Sub PopulateComboBox(ByRef cbo As ComboBox, ByVal a() As Char, _
       ByVal cSelected As Char)
        Dim i As Integer
        Dim s As String
        For i = 0 To a.Length - 1
            s = Char2String(a(i))
            Call cbo.Items.Add(s)
            If cSelected = a(i) Then
                cbo.Text = s
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Copies every control value into My.Settings, then Save persists them together with any
    ''' custom colors set earlier.
    ''' </summary>
    Private Sub SaveParameters()
        With My.Settings
            .ediFileExt = txtFileExt.Text
            .bExpandISA = chkExpandISA.Checked
            .bExpandGS = chkExpandGS.Checked
            .bExpandST = chkExpandST.Checked
            .DocFont = txtDocFont.Font
            .SmaFont = txtSmaFont.Font
            .DocNodeColor = picDocColor.BackColor
            .DocBackColor = picDocBack.BackColor
            .SmaNodeColor = picSmaColor.BackColor
            .SmaBackColor = picSmaBack.BackColor
        End With
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Only the sample boxes change; nothing is stored until OK or Apply.
    ''' </summary>
    Private Sub cmdFontDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFontDefault.Click
        With My.Settings
            txtDocFont.Font = .DefaultFont
            txtSmaFont.Font = .DefaultFont
        End With
    End Sub

    Private Sub cmdColorDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorDefault.Click
        With My.Settings
            picDocColor.BackColor = .DefDocNodeColor
            picDocBack.BackColor = .DefDocBackColor
            picSmaColor.BackColor = .DefSmaNodeColor
            picSmaBack.BackColor = .DefSmaBackColor
        End With
        ' Repaints the color tab so that the reset swatches show at once.
        tpColor.Refresh()
    End Sub



    ''' <summary>
    ''' CR and LF get names, and printable characters stand for themselves. Other control characters
    ''' become "0x" plus two hex digits: code 27 gives 27\16=1 and 27 Mod 16=11, so the result is
    ''' "0x1B".
    ''' </summary>
    Private Function Char2String(ByVal c As Char) As String
        Select Case c
            Case CR
                Return "CR"
            Case LF
                Return "LF"
            Case Else
                If Char.IsControl(c) Then
                    Return "0x" & Char2Hex(c)
                Else
                    Return c.ToString
                End If
        End Select
    End Function

    ''' <summary>
    ''' Reverses Char2String. Text starting with "0x" is read as "0xHH", using the two characters
    ''' after "0x". s must not be empty.
    ''' </summary>
    Private Function String2Char(ByVal s As String) As Char
        If s = "CR" Then
            Return CR
        ElseIf s = "LF" Then
            Return LF
        ElseIf s.StartsWith("0x") Then
            ' Substring(2, 2) throws if fewer than two characters follow "0x".
            Return Hex2Char(s.Substring(2, 2))
        Else
            Return s(0)
        End If
    End Function


    ''' <summary>
    ''' Combines two hex digits into a character code: "1B" gives a=1 and b=11, so Chr(1*16+11) =
    ''' Chr(27).
    ''' </summary>
    Private Function Hex2Char(ByVal s As String) As Char
        Dim a As Integer = Hex2Binary(s(0))
        Dim b As Integer = Hex2Binary(s(1))

        Return Chr(a * 16 + b)
    End Function

    ''' <summary>
    ''' Digits map to their value, and letters A to F in either case map to 10 to 15. Any other
    ''' letter, such as "G" (10+6=16 &gt; 15), and any other character give 0.
    ''' </summary>
    Private Function Hex2Binary(ByVal c As Char) As Integer
        Dim x As Integer
        Dim n As Integer

        If Char.IsDigit(c) Then
            x = Asc(c) - Asc("0"c)
        ElseIf Char.IsLetter(c) Then
            n = 10 + Asc(Char.ToUpper(c)) - Asc("A"c)
            If n > 15 Then
                x = 0
            Else
                x = n
            End If
        Else
            x = 0
        End If
        Return x
    End Function

    ''' <summary>
    ''' Splits the code into high and low nibbles. Codes 0 to 255 give two hex digits; for larger
    ''' codes n\16 is 16 or more, so the first character becomes "?".
    ''' </summary>
    Private Function Char2Hex(ByVal c As Char) As String
        Dim n As Integer = Asc(c)
        Dim s1 As String = Binary2Hex(n \ 16)
        Dim s2 As String = Binary2Hex(n Mod 16)

        Return s1 & s2
    End Function

    ''' <summary>
    ''' 0 to 9 come from the first character of ToString, and 10 to 15 map to "A" to "F" by offset
    ''' from Asc("A"). Anything outside 0 to 15 gives "?".
    ''' </summary>
    Private Function Binary2Hex(ByVal n As Integer) As Char
        If n < 0 Then
            Return "?"c
        ElseIf n < 10 Then
            Return n.ToString()(0)
        ElseIf n < 16 Then
            Return Chr(Asc("A"c) + (n - 10))
        Else
            Return "?"c
        End If
    End Function

End Class
End Namespace
