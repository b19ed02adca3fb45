' Shows a dialog that lists schema templates and returns OK only when the chosen template is
' marked active. Load fills the ListView from goSchema entries of the form name*description*flag.
' It greys out any entry whose flag is not FF and stores the flag in the item's Tag. Select_Click
' later reads that Tag to decide whether the dialog may close with OK.
Namespace Calvirix.HipaaViewer
Public Class FOpenSchema
    Private Const SCHEMA_EXT As String = "TXT"

    Private Sub FOpenSchema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim buffer(-1) As String

        'populate template list
        If goSchema.GetTemplatesWithDescription(SCHEMA_EXT, buffer) > 0 Then
            Dim lvItem As ListViewItem

            lv.Sorting = SortOrder.Ascending
            lv.MultiSelect = False
            lv.LabelEdit = False

            For i As Integer = 0 To buffer.Length - 1

                Dim buf() As String
                Dim fileName As String = ""

                ' Fields are separated by stars, and the description and flag are optional, so
                ' later fields are read only when UBound shows they exist.
                buf = Split(buffer(i), "*")
                Dim s As String = buf(0)

                ' The extension check ignores case. Without a .TXT ending, the first three and
                ' last four characters are dropped; an 11-character entry, for example, yields
                ' characters 4 to 7.
                If s.Substring(s.Length - 4, 4).ToUpper = ".TXT" Then
                    fileName = s.Substring(0, s.Length - 4)
                Else
                    fileName = Mid(buf(0), 4, Len(buf(0)) - 7)
                End If

                Dim schemaDesc As String = ""
                If UBound(buf) > 0 Then
                    schemaDesc = Trim(buf(1))
                End If
                ' A missing flag, or any flag other than FF, marks the template inactive.
                Dim bInactive As Boolean = True
                If UBound(buf) > 1 Then
                    If buf(2) = "FF" Then
                        bInactive = False
                    End If
                End If
                lvItem = New ListViewItem(fileName, i - 1)
                ' This replaces the constructor's i - 1 image index, so every item shows image 0.
                lvItem.ImageIndex = 0
                lvItem.SubItems.Add(schemaDesc)
                If bInactive = True Then
                    lvItem.ForeColor = Color.Gray
                    lvItem.Tag = "DD"
                Else
                    lvItem.ForeColor = Color.Black
                    lvItem.Tag = "FF"
                End If
                lv.Items.Add(lvItem)
            Next i
        End If
        lv.View = View.LargeIcon

    End Sub

    Private Sub Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click, lv.DoubleClick
        ' DialogResult is reset first so that an invalid choice leaves the dialog open.
        ' Double-clicking the list runs the same check.
        Me.DialogResult = Windows.Forms.DialogResult.None
        If lv.SelectedItems.Count = 0 Then
            MsgBox("You must select a template to read the document.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Exit Sub
        ElseIf CStr(lv.SelectedItems(0).Tag) <> "FF" Then
            MsgBox("This template is not provided in this release." & vbCrLf & "Please contact info@viewer-support.example for more information.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
