' Starts the viewer. main loads the EDI definition file into the shared goSchema reader and runs
' the license check, and the main form opens only when both succeed. Any exception that escapes
' startup or the form's message loop is shown by AppException. The remaining helpers wrap
' MessageBox with fixed captions and icons, and gfError adds a line asking the user to contact
' support.
#Region " Imports "

Imports Calvirix.Edi.BinFile

#End Region

Namespace Calvirix.HipaaViewer
Module modMain

#Region " Variables "

    ''' <summary>
    ''' Shared schema reader that SetupDefFile fills before the main form opens, so code that uses
    ''' it later relies on that load having succeeded.
    ''' </summary>
    Public goSchema As New clsReadBinFiles

#End Region


#Region " Function Main "

    <STAThread()> _
    Public Sub main()
        Try
            ' AndAlso short-circuits, so the license check never runs when the definition file
            ' fails to load.
            If SetupDefFile() = True AndAlso Licensed("Hipaa Viewer") = True Then
                System.Windows.Forms.Application.Run(New FMain())
            End If
        Catch e As Exception
            AppException(e)
        End Try
    End Sub

#End Region

#Region " Private Functions "

    Private Function Licensed(ByVal sProduct As String) As Boolean
        Dim bOK As Boolean = True 'bOK is set to OK/FORGIVING.
        Dim nInstance As Integer = 0
        Dim sErr As String = ""
        Calvirix.Util.LicFile.CLicense.Info(sProduct, bOK, nInstance, sErr)
        ' An error reported by the license check is shown, and the check is treated as passed
        ' rather than blocking startup.
        If sErr.Length > 0 Then
            bOK = True
            gfError(sErr)
        ElseIf bOK = True AndAlso nInstance > 1 Then
            bOK = False
        End If
        Return bOK = False
    End Function

    Private Function SetupDefFile() As Boolean
        Dim bOK As Boolean = False
        ' The definition file is looked for only in the application's base directory.
        Dim sBinFile As String = AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "EdiDef.bin"
        If System.IO.File.Exists(sBinFile) Then
            If goSchema.AddBinFile(sBinFile) = True Then
                bOK = True
            Else
                gfError("Failed to read system EDI definition file:" & sBinFile)
            End If
        Else
            gfError("Could not find system EDI definition file:" & sBinFile)
        End If
        Return bOK
    End Function

#End Region

#Region " Public Functions "

    Public Sub gfInfo(ByVal sMsg As String)
        MessageBox.Show(sMsg, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
    End Sub

    Public Sub gfWarning(ByVal sMsg As String)
        MessageBox.Show(sMsg, "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
    End Sub

    Public Sub gfError(ByVal sMsg As String)
        MessageBox.Show(sMsg & vbCrLf & vbCrLf & "Please contact support@vendor.example.", "System Error", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
    End Sub

    Public Sub AppException(ByVal e As Exception)
        Dim sMsg As String = "Error:" & e.Message & vbCrLf & vbCrLf & "Please contact support@vendor.example for help." & vbCrLf & vbCrLf
        Dim oVer As Version = Reflection.Assembly.GetExecutingAssembly.GetName.Version
        Dim sVer As String = "HIPAA Document Viewer " & oVer.Major & "." & oVer.Minor & "." & Format(oVer.Revision, "0000")
        oVer = Nothing
        MessageBox.Show(sMsg, sVer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

#End Region

End Module
End Namespace
