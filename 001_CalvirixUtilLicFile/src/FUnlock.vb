Imports System.IO
Imports System.Windows.Forms

Public Class FUnlock
    ''' <summary>
    ''' Remaining trial uses, set before the form is shown; zero or less switches the form to its
    ''' expired state.
    ''' </summary>
    Public nLeft As Integer
    Private Sub FUnlock_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If nLeft > 0 Then
            lblTrial.Text = nLeft.ToString & " times left."
        Else
            lblTrial.Text = "Your evaluation period has expired." & vbCrLf & vbCrLf & _
               "Please contact info@vendor.example for registration information."
            ' When the trial has expired, the same button is relabelled to exit, but it still only
            ' closes the form.
            cmdTrial.Text = "Exit Program"
        End If
        ' Reset so the dialog stays open until a license is installed or the user closes it.
        Me.DialogResult = Windows.Forms.DialogResult.None
    End Sub

    Private Sub cmdUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnlock.Click
        Dim openFile As OpenFileDialog = New OpenFileDialog()
        Dim ft As String

        With openFile
            .InitialDirectory = "C:\"
            .Filter = "License files (*.lic)|*.lic"
            .CheckFileExists = True
            .CheckPathExists = True
            .Multiselect = False
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    ' The chosen file replaces any existing License.lic in the application's
                    ' folder; it is moved, not copied, so the selected file leaves its original
                    ' location.
                    ft = My.Application.Info.DirectoryPath & "\License.lic"
                    If File.Exists(ft) Then
                        File.Delete(ft)
                    End If
                    File.Move(.FileName, ft)
                    ' On a modal form, setting DialogResult closes it with OK; any IO error shows
                    ' a message and leaves the form open.
                    DialogResult = Windows.Forms.DialogResult.OK

                Catch ex As Exception
                    MessageBox.Show("File IO error:" & ex.Message)
                End Try
            End If
        End With

    End Sub

    Private Sub cmdTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTrial.Click
        Me.Close()
    End Sub
End Class
