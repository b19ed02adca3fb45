Imports Calvirix.Edi.BinFile
Namespace Calvirix.HipaaViewer
''' <summary>
''' Built-in Codeset Lookup: lists the segments and loops of the loaded definition templates whose
''' key list holds the code typed.
''' </summary>
Public Class FCodeLookup
    Inherits Form
    ''' <summary>
    ''' Holds the code to look up; cmdFind_Click trims it and makes it upper case before any match.
    ''' </summary>
    Friend txtCode As New TextBox
    Friend WithEvents cmdFind As New Button
    Friend lv As New ListView

    ''' <summary>
    ''' The controls are laid out by hand; the list view is anchored on all four sides so it grows
    ''' with the window, and AcceptButton lets Enter run the same search as the Find button.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Text = "Codeset Lookup"
        Me.ClientSize = New Size(520, 300)
        txtCode.SetBounds(8, 8, 150, 20)
        cmdFind.SetBounds(166, 6, 75, 23)
        cmdFind.Text = "&Find"
        lv.SetBounds(8, 36, 504, 256)
        lv.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        lv.View = View.Details
        lv.FullRowSelect = True
        lv.Columns.Add("Template", 100)
        lv.Columns.Add("Id", 90)
        lv.Columns.Add("Description", 290)
        Me.Controls.AddRange(New Control() {txtCode, cmdFind, lv})
        Me.AcceptButton = cmdFind
    End Sub

    Private Sub cmdFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdFind.Click
        ' Both the code and each node key are made upper case, so a match ignores case.
        Dim sCode As String = txtCode.Text.Trim.ToUpper
        Dim sData As String = ""

        ' The list is cleared before the empty-code check, so an empty search also leaves an empty
        ' list.
        lv.Items.Clear()
        If sCode.Length = 0 Then
            gfInfo("Enter a code to look up.")
            Return
        End If
        ' Each template is read and parsed into a tree built on a throwaway TreeView; a template
        ' that fails to read is skipped with no message.
        For Each oEntry As DictionaryEntry In goSchema.GetTemplates("TXT")
            If goSchema.ReadTemplateFile(CStr(oEntry.Value), sData) Then
                AddMatches(CStr(oEntry.Value), clsTreeS.BuildSchemaTree(New TreeView, sData, CStr(oEntry.Value)), sCode)
            End If
        Next
        ' The message shows only when no template gave any match.
        If lv.Items.Count = 0 Then gfInfo("Code " & sCode & " is found in no template.")
    End Sub

    ''' <summary>
    ''' Walks the schema tree depth first and recurses after testing each node, so a matching node's
    ''' children are searched too.
    ''' </summary>
    Private Sub AddMatches(ByVal sTemplate As String, ByVal ndParent As clsNodeS, ByVal sCode As String)
        For Each nd As clsNodeS In ndParent.Nodes
            ' A key is a comma list matched whole, item by item: with key "11,12" the code "12"
            ' matches but "1" does not.
            If Array.IndexOf(nd.Key.ToUpper.Split(","c), sCode) >= 0 Then
                With lv.Items.Add(sTemplate)
                    ' A segment row shows its NodeId; any other node shows "Loop " and its loop
                    ' name.
                    .SubItems.Add(If(nd.SnodeType = SDNode.Segment, nd.NodeId, "Loop " & nd.LoopName))
                    .SubItems.Add(nd.Description)
                End With
            End If
            AddMatches(sTemplate, nd, sCode)
        Next
    End Sub
End Class
End Namespace
