Imports Microsoft.Win32
Namespace HipaaViewer
''' <summary>
''' Keeps the viewer's settings under the current user's registry key and writes them all back in
''' Save.
''' </summary>
Public Class clsRegistry
    ''' <summary>
    ''' Registry path under the current user's hive. The constants below are value names shared by
    ''' New and Save, so renaming one leaves any earlier saved value unread: a font then throws, and
    ''' other settings fall back.
    ''' </summary>
    Private Const sconRegKey As String = "Software\Calvirix Computing\HIPAA Viewer"
    Private Const sconFileExt As String = "DocFileExtension"
    Private Const sconDocFontFace As String = "DocFontFace"
    Private Const sconDocFontSize As String = "DocFontSize"
    Private Const sconDocFontStyle As String = "DocFontStyle"
    Private Const sconSmaFontFace As String = "SmaFontFace"
    Private Const sconSmaFontSize As String = "SmaFontSize"
    Private Const sconSmaFontStyle As String = "SmaFontStyle"
    Private Const sconDocNodeColor As String = "DocNodeColor"
    Private Const sconDocBackColor As String = "DocBackColor"
    Private Const sconSmaNodeColor As String = "SmaNodeColor"
    Private Const sconSmaBackColor As String = "SmaBackColor"
    ''' <summary>
    ''' Prefix only: the loops append the index, so the names run from CustomColor0 to
    ''' CustomColor15.
    ''' </summary>
    Private Const sconCustomColor As String = "CustomColor"
    Private Const sconExpandISA As String = "ExpandISA"
    Private Const sconExpandGS As String = "ExpandGS"
    Private Const sconExpandST As String = "ExpandST"
    Private Const sconWinX As String = "WinX"
    Private Const sconWinY As String = "WinY"
    Private Const sconWinWidth As String = "WinWidth"
    Private Const sconWinHeight As String = "WinHeight"
    Private Const sconWinDocWidth As String = "WinDocWidth"


    Private msFileExt As String
    ''' <summary>
    ''' In VB the bound 16 gives 17 elements, indices 0 to 16, though only 0 to 15 are read and
    ''' written. SaveColorDialog replaces the whole array with the dialog's.
    ''' </summary>
    Private maColors(16) As Int32
    Private fntDoc As Font
    Private fntSchema As Font
    Private moDocNodeColor As Color
    Private moDocBackColor As Color
    Private moSmaNodeColor As Color
    Private moSmaBackColor As Color
    Private mtPosition As Point
    Private mtSize As Size
    ''' <summary>
    ''' Width stored as WinDocWidth, loaded with fallback 400 and written back by Save.
    ''' </summary>
    Private mnDocWidth As Int32
    Private mbExpandISA As Boolean
    Private mbExpandGS As Boolean
    Private mbExpandST As Boolean
    ''' <summary>
    ''' Every field is filled either from the key or by SetDefault, so the properties and Save can
    ''' be used right after construction.
    ''' </summary>
    Public Sub New()
        Dim oReg As RegistryKey
        Dim nWhite As Int32
        Dim n As Int32

        ' Opened read-only here; Save reopens it writable.
        oReg = Registry.CurrentUser.OpenSubKey(sconRegKey)
        If Not oReg Is Nothing Then
            ' GetValue returns Object and relies on implicit conversion. These fallbacks match
            ' SetDefault, so a key lacking just WinWidth still yields 800, the same as having no
            ' key at all.
            msFileExt = oReg.GetValue(sconFileExt, "edi")
            mtPosition.X = oReg.GetValue(sconWinX, 100)
            mtPosition.Y = oReg.GetValue(sconWinY, 100)
            mtSize.Width = oReg.GetValue(sconWinWidth, 800)
            mtSize.Height = oReg.GetValue(sconWinHeight, 600)
            mnDocWidth = oReg.GetValue(sconWinDocWidth, 400)
            ' Font entries have no fallback, so an existing key is expected to hold every value
            ' Save writes. A missing size makes Single.Parse throw.
            fntDoc = New Font(DirectCast(oReg.GetValue(sconDocFontFace), String), Single.Parse(DirectCast(oReg.GetValue(sconDocFontSize), String)), CType(oReg.GetValue(sconDocFontStyle), FontStyle))
            fntSchema = New Font(DirectCast(oReg.GetValue(sconSmaFontFace), String), Single.Parse(DirectCast(oReg.GetValue(sconSmaFontSize), String)), CType(oReg.GetValue(sconSmaFontStyle), FontStyle))
            ' A colour missing under an existing key falls back to white, not to the SetDefault
            ' colours.
            nWhite = System.Drawing.Color.White.ToArgb
            ' ToArgb packs alpha and RGB into a signed Int32, so opaque white is stored as -1.
            ' FromArgb rebuilds the colour including its alpha.
            moDocNodeColor = Color.FromArgb(oReg.GetValue(sconDocNodeColor, nWhite))
            moDocBackColor = Color.FromArgb(oReg.GetValue(sconDocBackColor, nWhite))
            moSmaNodeColor = Color.FromArgb(oReg.GetValue(sconSmaNodeColor, nWhite))
            moSmaBackColor = Color.FromArgb(oReg.GetValue(sconSmaBackColor, nWhite))
            ' Only 16 custom colours are read, indices 0 to 15.
            For n = 0 To 15
                ' The name is built per index, so n = 3 reads CustomColor3.
                maColors(n) = oReg.GetValue(sconCustomColor & n, nWhite)
            Next
            ' Missing expand settings default to expanded.
            mbExpandISA = oReg.GetValue(sconExpandISA, True)
            mbExpandGS = oReg.GetValue(sconExpandGS, True)
            mbExpandST = oReg.GetValue(sconExpandST, True)
            oReg.Close()
        Else
            ' No key yet means nothing was ever saved, so the built-in defaults apply.
            SetDefault()
        End If
    End Sub
    ''' <summary>
    ''' Opens the key for writing, creating it if needed, and overwrites every value from the
    ''' current fields. All fonts must be non-null here, because their Name and Style are read
    ''' directly.
    ''' </summary>
    Public Sub Save()
        Dim oRegKey As RegistryKey
        Dim n As Int32

        ' The True argument requests write access; without it SetValue would fail on the opened
        ' key.
        oRegKey = Registry.CurrentUser.OpenSubKey(sconRegKey, True)
        ' The first save creates the key.
        If oRegKey Is Nothing Then
            ' CreateSubKey also creates any missing parent keys along the path and returns a
            ' writable key.
            oRegKey = Registry.CurrentUser.CreateSubKey(sconRegKey)
        End If
        oRegKey.SetValue(sconFileExt, msFileExt)
        oRegKey.SetValue(sconWinX, mtPosition.X)
        oRegKey.SetValue(sconWinY, mtPosition.Y)
        oRegKey.SetValue(sconWinWidth, mtSize.Width)
        oRegKey.SetValue(sconWinHeight, mtSize.Height)
        oRegKey.SetValue(sconWinDocWidth, mnDocWidth)
        ' Only the face name, size and style are kept, so any other font attributes are lost on
        ' the next start.
        oRegKey.SetValue(sconDocFontFace, fntDoc.Name)
        ' The size is stored as text in points and parsed back with Single.Parse on the next
        ' start.
        oRegKey.SetValue(sconDocFontSize, fntDoc.SizeInPoints.ToString)
        oRegKey.SetValue(sconDocFontStyle, CInt(fntDoc.Style))
        oRegKey.SetValue(sconSmaFontFace, fntSchema.Name)
        oRegKey.SetValue(sconSmaFontSize, fntSchema.SizeInPoints.ToString)
        oRegKey.SetValue(sconSmaFontStyle, CInt(fntSchema.Style))
        oRegKey.SetValue(sconDocNodeColor, moDocNodeColor.ToArgb)
        oRegKey.SetValue(sconDocBackColor, moDocBackColor.ToArgb)
        oRegKey.SetValue(sconSmaNodeColor, moSmaNodeColor.ToArgb)
        oRegKey.SetValue(sconSmaBackColor, moSmaBackColor.ToArgb)
        ' Writes indices 0 to 15, so the array set by SaveColorDialog must hold at least 16
        ' entries.
        For n = 0 To 15
            oRegKey.SetValue(sconCustomColor & n, maColors(n))
        Next
        ' A Boolean passed to SetValue is stored as the text True or False. New converts that
        ' string back implicitly.
        oRegKey.SetValue(sconExpandISA, mbExpandISA)
        oRegKey.SetValue(sconExpandGS, mbExpandGS)
        oRegKey.SetValue(sconExpandST, mbExpandST)
        oRegKey.Close()
    End Sub
    ''' <summary>
    ''' Puts the stored custom colours into the dialog, so colours kept from earlier sessions
    ''' reappear. SaveColorDialog takes them back.
    ''' </summary>
    Public Sub RestoreColorDialog(ByVal dlgColor As System.Windows.Forms.ColorDialog)
        ' Call this before showing the dialog and SaveColorDialog after it closes. Nothing reaches
        ' the registry until Save runs.
        dlgColor.CustomColors = maColors
    End Sub
    Public Sub SaveColorDialog(ByVal dlgColor As System.Windows.Forms.ColorDialog)
        ' From here on, the length of maColors is whatever the dialog returned.
        maColors = dlgColor.CustomColors
    End Sub
    ''' <summary>
    ''' This and the following properties only read and write the in-memory fields. Changes persist
    ''' only when Save is called.
    ''' </summary>
    Public Property DocFileExt() As String
        Get
            DocFileExt = msFileExt
        End Get
        Set(ByVal Value As String)
            msFileExt = Value
        End Set
    End Property

    ''' <summary>
    ''' The Font object is held as given. Save later reads its Name, SizeInPoints and Style.
    ''' </summary>
    Public Property DocFont() As Font
        Get
            DocFont = fntDoc
        End Get
        Set(ByVal Value As Font)
            fntDoc = Value
        End Set
    End Property
    Public Property SchemaFont() As Font
        Get
            SchemaFont = fntSchema
        End Get
        Set(ByVal Value As Font)
            fntSchema = Value
        End Set
    End Property
    Public Property DocNodeColor() As Color
        Get
            DocNodeColor = moDocNodeColor
        End Get
        Set(ByVal Value As Color)
            moDocNodeColor = Value
        End Set
    End Property
    Public Property DocBackcolor() As Color
        Get
            DocBackcolor = moDocBackColor
        End Get
        Set(ByVal Value As Color)
            moDocBackColor = Value
        End Set
    End Property
    Public Property SchemaNodeColor() As Color
        Get
            SchemaNodeColor = moSmaNodeColor
        End Get
        Set(ByVal Value As Color)
            moSmaNodeColor = Value
        End Set
    End Property
    Public Property SchemaBackColor() As Color
        Get
            SchemaBackColor = moSmaBackColor
        End Get
        Set(ByVal Value As Color)
            moSmaBackColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as WinX and WinY; the fallback for each is 100.
    ''' </summary>
    Public Property Location() As Point
        Get
            Location = mtPosition
        End Get
        Set(ByVal Value As Point)
            mtPosition = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as WinWidth and WinHeight, with fallbacks of 800 and 600.
    ''' </summary>
    Public Property Size() As Size
        Get
            Size = mtSize
        End Get
        Set(ByVal Value As Size)
            mtSize = Value
        End Set
    End Property
    ''' <summary>
    ''' Each expand flag is saved under its own name. New and SetDefault both give True when no
    ''' value exists.
    ''' </summary>
    Public Property ExpandISA() As Boolean
        Get
            ExpandISA = mbExpandISA
        End Get
        Set(ByVal Value As Boolean)
            mbExpandISA = Value
        End Set
    End Property
    Public Property ExpandGS() As Boolean
        Get
            ExpandGS = mbExpandGS
        End Get
        Set(ByVal Value As Boolean)
            mbExpandGS = Value
        End Set
    End Property
    Public Property ExpandST() As Boolean
        Get
            ExpandST = mbExpandST
        End Get
        Set(ByVal Value As Boolean)
            mbExpandST = Value
        End Set
    End Property
    ''' <summary>
    ''' Used only when the registry key does not exist.
    ''' </summary>
    Private Sub SetDefault()
        Dim n As Int32

        msFileExt = "edi"
        mtPosition.X = 100
        mtPosition.Y = 100
        mtSize.Width = 800
        mtSize.Height = 600
        mnDocWidth = 400
        ' Size 8 is in points by default. Regular is style 0, which is what Save writes for it.
        fntDoc = New Font("MS Sans Serif", 8, FontStyle.Regular)
        fntSchema = New Font("MS Sans Serif", 8, FontStyle.Regular)
        moDocNodeColor = Color.GreenYellow
        moDocBackColor = Color.White
        moSmaNodeColor = Color.Yellow
        moSmaBackColor = Color.White
        ' Fills only indices 0 to 15, matching the range that Save writes.
        For n = 0 To 15
            maColors(n) = System.Drawing.Color.White.ToArgb
        Next
        mbExpandISA = True
        mbExpandGS = True
        mbExpandST = True

    End Sub

End Class
End Namespace
