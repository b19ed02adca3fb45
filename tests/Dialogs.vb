Imports System.Reflection

''' <summary>
''' Answers the modal windows that an action opens, one answer each in the order they open, and
''' keeps the text of each message box met. A window left without an answer is closed.
''' </summary>
Module Dialogs
    Public Messages As New List(Of String)

    Sub Answer(ByVal oAction As Action, ByVal ParamArray aAnswers() As Action(Of Form))
        Dim nNext As Integer = 0
        Dim oSeen As New HashSet(Of Form)
        Dim oTimer As New Timer With {.Interval = 100}
        Messages.Clear()
        AddHandler oTimer.Tick,
            Sub()
                Dim oForm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not oSeen.Contains(f))
                If oForm Is Nothing Then Return
                oSeen.Add(oForm)
                Dim oText As FieldInfo = oForm.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If oText IsNot Nothing Then Messages.Add(CStr(oText.GetValue(oForm)))
                nNext += 1
                Dim oAnswer As Action(Of Form) = If(nNext <= aAnswers.Length, aAnswers(nNext - 1), Sub(f) f.Close())
                oForm.BeginInvoke(Sub() oAnswer(oForm))
            End Sub
        oTimer.Start()
        Try
            oAction()
            Application.DoEvents()
        Finally
            oTimer.Stop()
        End Try
    End Sub

    Function Controls(ByVal oParent As Control) As IEnumerable(Of Control)
        Return oParent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    Function Click(ByVal sButton As String) As Action(Of Form)
        Return Sub(f) Controls(f).OfType(Of Button).First(Function(b) b.Text = sButton).PerformClick()
    End Function

    ReadOnly Property Ok As Action(Of Form)
        Get
            Return Click("OK")
        End Get
    End Property

    ''' <summary>
    ''' Types the file name into the open-file dialog and opens it.
    ''' </summary>
    Function PickFile(ByVal sFile As String) As Action(Of Form)
        Return Sub(f)
                   Controls(f).OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFile
                   Click("Open")(f)
               End Sub
    End Function
End Module
