' Writes timestamped trace lines to a text file through one StreamWriter, with every method gated
' by the mbOn flag. open creates the writer, log and logNodes write lines and flush, and Close
' releases the writer. Errors from WriteLine are swallowed so tracing does not interrupt the
' caller.
Imports System
Imports System.IO
Imports System.Windows.Forms


Class clsTrace
    Private mbOn As Boolean = False
    ''' <summary>
    ''' Shared by log, logNodes and Close, and set to Nothing after Close.
    ''' </summary>
    Private moFile As StreamWriter
    Private msTraceFile As String

    Sub New()

    End Sub

    Sub open(ByVal sFile As String)
        If mbOn Then
            msTraceFile = sFile
            Try
                ' Passing False means any existing trace file is overwritten, not appended to.
                moFile = New StreamWriter(msTraceFile, False)
                mbOn = True
            Catch ex As Exception
                ' An open failure shows a message box instead of throwing.
                MsgBox("Could not open trace file:" & msTraceFile & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    Sub Close()
        If mbOn Then
            If moFile Is Nothing Then
            Else
                Try
                    moFile.Close()
                Catch ex As Exception
                Finally
                    ' Cleared in Finally so the reference is dropped even when Close throws.
                    moFile = Nothing
                End Try
            End If
        End If
    End Sub

    Sub log(ByVal sMsg As String)
        If mbOn Then
            Try
                Try
                    ' The timestamp is joined to the message with no separator.
                    moFile.WriteLine(Now.ToString & sMsg)
                Catch ex As Exception
                End Try
            Finally
                ' Flush runs after each line, even when WriteLine failed.
                moFile.Flush()
            End Try
        End If
    End Sub

    Sub logNodes(ByVal sMsg As String, ByVal ndDoc As clsNodeD, ByVal ndSma As clsNodeS)
        If mbOn Then
            Try
                Try
                    moFile.WriteLine(Now.ToString & sMsg)
                    ' A missing node is logged as NULL instead of being dereferenced.
                    If ndDoc Is Nothing Then
                        moFile.WriteLine(vbTab & "Doc node is NULL")
                    Else
                        moFile.WriteLine(vbTab & "D text=" & ndDoc.Text)
                    End If

                    If ndSma Is Nothing Then
                        moFile.WriteLine(vbTab & "Sma node is NULL")
                    Else
                        moFile.WriteLine(vbTab & "S text=" & ndSma.Text)
                    End If
                Catch ex As Exception
                End Try
            Finally
                moFile.Flush()
            End Try
        End If
    End Sub

End Class
