' Lets the user edit viewer settings (file extension, element and segment separators, ISA/GS/ST
' expand flags, and fonts and colors for the document and schema trees) and hands them to the rest
' of the program through public fields. The constructor fills those fields from goRegistry, Load
' copies them into the controls, and SetParameters, run by OK or Apply, copies the controls back.
' Apply also raises the Apply event so listeners can react. SaveConfiguration writes the fields,
' plus the window location and size held here, back to goRegistry.
Option Explicit On 

Namespace HipaaViewer
Public Class frmOptions

    Public bDebug As Boolean
    ''' <summary>
    ''' Apply and OK reset this flag and bFontColorUpdate to False; nothing in this form sets either
    ''' one to True.
    ''' </summary>
    Public bTreeUpdate As Boolean
    Public bFontColorUpdate As Boolean

    Public sAppName As String
    Public sAppVersion As String
    Public sFileExt As String          'File extension for Document file used for software, maybe different than created by Tallenia system
    ''' <summary>
    ''' Each character of these strings becomes one dropdown choice; in sSelimiterS the digits 1, 2
    ''' and 3 are codes for CR, LF and CR+LF.
    ''' </summary>
    Public sDelimiterS, sSelimiterS As String
    ''' <summary>
    ''' sSelimiter holds either a code "1" to "3" for a line break or the separator character
    ''' itself.
    ''' </summary>
    Public sDelimiter, sSelimiter As String

    Public fntDoc, fntSchema As System.Drawing.Font
    Public clrDocNode, clrDocBack As System.Drawing.Color
    Public clrSmaNode, clrSmaBack As System.Drawing.Color

    Public mbExpandISA, mbExpandGS, mbExpandST As Boolean

    ''' <summary>
    ''' Raised only by the Apply button, after SetParameters, so handlers read the new values from
    ''' the public fields.
    ''' </summary>
    Public Event Apply()

    ''' <summary>
    ''' Not tied to any control; only ViewerLocation, ViewerSize and goRegistry reach these, and
    ''' SaveConfiguration stores them.
    ''' </summary>
    Private moLocation As System.Drawing.Point
    Private moSize As System.Drawing.Size

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Running here rather than in Load means the public fields already hold the saved values
        ' before the form is ever shown.
        LoadConfiguration()
    End Sub

    'FORM:	frmOptions
    'PURPOSE:	To define general view parameters, colors and fonts
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        SetParameters()
        ' SetParameters must come first so handlers see the new values; the flags are reset only
        ' after listeners have run.
        RaiseEvent Apply()
        bTreeUpdate = False
        bFontColorUpdate = False
    End Sub
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' OK stores the values like Apply but raises no Apply event.
        SetParameters()
        bTreeUpdate = False
        bFontColorUpdate = False
    End Sub
    Private Sub chkExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkExpandISA.Click, chkExpandGS.Click, chkExpandST.Click
    End Sub
    ''' <summary>
    ''' One handler serves four buttons and the sender picks the target box; on Cancel nothing
    ''' changes. The picked color reaches the fields only when SetParameters runs.
    ''' </summary>
    Private Sub cmdDocColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDocColor.Click, cmdDocBack.Click, cmdSmaBack.Click, cmdSmaColor.Click
        'Calls the color dialog
        With goMainWin.moColor
            If .ShowDialog() = DialogResult.OK Then
                'Update the color of the respective picture box
                If ReferenceEquals(sender, cmdDocColor) Then
                    picDocColor.BackColor = .Color
                ElseIf ReferenceEquals(sender, cmdDocBack) Then
                    picDocBack.BackColor = .Color
                ElseIf ReferenceEquals(sender, cmdSmaColor) Then
                    picSmaColor.BackColor = .Color
                ElseIf ReferenceEquals(sender, cmdSmaBack) Then
                    picSmaBack.BackColor = .Color
                End If
            End If
        End With
    End Sub
    Private Sub cmdDocFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmaFont.Click, cmdDocFont.Click
        'Calls the font dialog
        With goMainWin.moFont
            ' The dialog starts from the last applied font in the field, not from a font picked
            ' earlier but not yet applied.
            If ReferenceEquals(sender, cmdDocFont) Then
                .Font = fntDoc
            Else
                .Font = fntSchema
            End If
            If .ShowDialog() = DialogResult.OK Then
                'Update the Font of the respective text box
                If ReferenceEquals(sender, cmdDocFont) Then
                    txtDocFont.Font = .Font
                ElseIf ReferenceEquals(sender, cmdSmaFont) Then
                    txtSmaFont.Font = .Font
                End If
            End If
        End With
    End Sub
    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtFileExt.Text = sFileExt
        ' The lists are filled before their Text is set so the stored value matches an item.
        PopulateDelimiter(cboDelimiter)
        PopulateSelimiter(cboSelimiter)

        cboDelimiter.Text = sDelimiter
        cboSelimiter.Text = sSelimiter

        chkExpandISA.Checked = mbExpandISA
        chkExpandGS.Checked = mbExpandGS
        chkExpandST.Checked = mbExpandST

        txtDocFont.Font = fntDoc
        txtSmaFont.Font = fntSchema

        picDocColor.BackColor = clrDocNode
        picDocBack.BackColor = clrDocBack
        picSmaColor.BackColor = clrSmaNode
        picSmaBack.BackColor = clrSmaBack
    End Sub
    Private Sub LoadConfiguration()
        Dim Vi As FileVersionInfo

        ' Separators are set to fixed defaults and are not read from goRegistry, so each start
        ' begins with "*" and "~".
        sDelimiterS = "*+~|{}"
        sSelimiterS = "321~'@"
        sDelimiter = "*"
        sSelimiter = "~"
        moLocation = goRegistry.Location
        moSize = goRegistry.Size

        With goRegistry
            sFileExt = .DocFileExt
            fntDoc = .DocFont
            fntSchema = .SchemaFont
            clrDocNode = .DocNodeColor
            clrDocBack = .DocBackcolor
            clrSmaNode = .SchemaNodeColor
            clrSmaBack = .SchemaBackColor
            mbExpandISA = .ExpandISA
            mbExpandGS = .ExpandGS
            mbExpandST = .ExpandST
        End With
        Vi = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        sAppName = Vi.ProductName
        sAppVersion = Vi.FileMajorPart.ToString & "." & Vi.FileMinorPart.ToString
    End Sub
    ''' <summary>
    ''' Writes the fields as they stand, so edits persist only if OK or Apply ran SetParameters
    ''' before this is called.
    ''' </summary>
    Public Sub SaveConfiguration()
        With goRegistry
            .DocFileExt = sFileExt

            .DocFont = fntDoc
            .SchemaFont = fntSchema

            .DocNodeColor = clrDocNode
            .DocBackcolor = clrDocBack
            .SchemaNodeColor = clrSmaNode
            .SchemaBackColor = clrSmaBack

            .Location = moLocation
            .Size = moSize
            .ExpandISA = mbExpandISA
            .ExpandGS = mbExpandGS
            .ExpandST = mbExpandST
        End With
    End Sub
    Private Sub PopulateDelimiter(ByRef cbo As ComboBox)
        Dim iCount As Integer
        ' Mid is 1-based, so "*+~|{}" adds six single-character items.
        For iCount = 1 To Len(sDelimiterS)
            cbo.Items.Add(Mid(sDelimiterS, iCount, 1))
        Next iCount
        cbo.Text = sDelimiter
    End Sub
    Private Sub PopulateSelimiter(ByRef cbo As ComboBox)
        Dim iCount As Integer
        Dim sItem As String
        For iCount = 1 To Len(sSelimiterS)
            sItem = Mid(sSelimiterS, iCount, 1)
            ' Digit codes are shown by name, e.g. "321~'@" lists CR+LF, LF, CR, ~, ', @.
            If sItem = "1" Then
                sItem = "CR"
            ElseIf sItem = "2" Then
                sItem = "LF"
            ElseIf sItem = "3" Then
                sItem = "CR+LF"
            End If
            cbo.Items.Add(sItem)
        Next iCount
        ' Shows the stored code by name, e.g. "3" appears as "CR+LF"; any other value is shown as
        ' is.
        Select Case sSelimiter
            Case "1" : cbo.Text = "CR"
            Case "2" : cbo.Text = "LF"
            Case "3" : cbo.Text = "CR+LF"
            Case Else : cbo.Text = sSelimiter
        End Select

    End Sub
    ''' <summary>
    ''' Lets the main window record its position here for the next SaveConfiguration.
    ''' </summary>
    Public Property ViewerLocation() As System.Drawing.Point
        Get
            Return moLocation
        End Get
        Set(ByVal Value As System.Drawing.Point)
            moLocation = Value
        End Set
    End Property
    Public Property ViewerSize() As System.Drawing.Size
        Get
            Return moSize
        End Get
        Set(ByVal Value As System.Drawing.Size)
            moSize = Value
        End Set
    End Property
    Private Sub SetParameters()
        'Getting from Forms variables the information to variables
        bDebug = False
        ' Text boxes and picture boxes act as the working copy; only here do their values reach
        ' the public fields.
        sFileExt = txtFileExt.Text
        clrDocNode = picDocColor.BackColor
        clrDocBack = picDocBack.BackColor
        clrSmaNode = picSmaColor.BackColor
        clrSmaBack = picSmaBack.BackColor
        fntDoc = txtDocFont.Font
        fntSchema = txtSmaFont.Font
        mbExpandISA = chkExpandISA.Checked
        mbExpandGS = chkExpandGS.Checked
        mbExpandST = chkExpandST.Checked
        sDelimiter = cboDelimiter.Text
        ' The list shows the line-break codes by name; they are kept as their codes.
        Select Case cboSelimiter.Text
            Case "CR" : sSelimiter = "1"
            Case "LF" : sSelimiter = "2"
            Case "CR+LF" : sSelimiter = "3"
            Case Else : sSelimiter = cboSelimiter.Text
        End Select
    End Sub
    Private Sub cmdFontDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFontDefault.Click
        ' Defaults go only to the sample boxes and take effect when OK or Apply runs
        ' SetParameters.
        txtDocFont.Font = New System.Drawing.Font("Microsoft San Serif", 8, System.Drawing.FontStyle.Regular)
        txtSmaFont.Font = New System.Drawing.Font("Microsoft San Serif", 8, System.Drawing.FontStyle.Regular)
    End Sub
    Private Sub cmdColorDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorDefault.Click
        picDocBack.BackColor = System.Drawing.Color.White
        picSmaBack.BackColor = System.Drawing.Color.White
        picDocColor.BackColor = System.Drawing.Color.GreenYellow
        picSmaColor.BackColor = System.Drawing.Color.Yellow
        ' Repaints the color tab so the new box colors show at once.
        tpColor.Refresh()
    End Sub
    Private Sub tc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tc.SelectedIndexChanged
        Select Case tc.SelectedIndex
            Case 0
            Case 1
            Case 2
        End Select
    End Sub
End Class
End Namespace
