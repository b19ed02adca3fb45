' Writes timestamped debug lines to trace.txt in the current working directory. The constructor
' opens the writer, log and logNodes append to it, and Close releases it. Every method first
' checks mbOn, and write or close exceptions are swallowed so tracing cannot interrupt the caller.
Option Strict Off
Option Explicit On
Imports System.IO
Namespace HipaaViewer
Class clsTrace
	Private mbOn As Boolean
    Private moFile As StreamWriter
    Private msTraceFile As String
    Public Sub New()
        ' With mbOn set False right before the check, no file is opened, and log, logNodes and
        ' Close all return immediately.
        mbOn = False
        If mbOn Then
            msTraceFile = Directory.GetCurrentDirectory & "\trace.txt"
            Try
                moFile = New StreamWriter(msTraceFile)
            Catch ex As Exception
                MsgBox("Could not open trace file:" & msTraceFile & vbNewLine & ex.Message, MsgBoxStyle.Critical)
                moFile = Nothing
                Exit Sub
            End Try
        End If
    End Sub
	
	Public Sub Close()
		
		If Not mbOn Then
			Exit Sub
		End If
		
        Try
            moFile.Close()
            moFile = Nothing
        Catch ex As Exception
        End Try
		
	End Sub
	
	Public Sub log(ByVal sMsg As String)
		If Not mbOn Then
			Exit Sub
		End If
        Try
            ' DateAndTime.Timer is seconds since midnight, so 9:30:00.5 logs as 34200.5 followed
            ' by the message.
            moFile.WriteLine(DateAndTime.Timer & " " & sMsg)
        Catch ex As Exception
        End Try
	End Sub
	
	Public Sub logNodes(ByVal sMsg As String, ByVal ndDoc As System.Windows.Forms.TreeNode, ByVal ndSma As System.Windows.Forms.TreeNode)
		If Not mbOn Then
			Exit Sub
		End If
        Try
            moFile.WriteLine(DateAndTime.Timer & " " & sMsg)
            ' Each node adds two tab-indented lines, Text then Tag, or a single NULL line when it
            ' is Nothing.
            If ndDoc Is Nothing Then
                moFile.WriteLine(vbTab & "Doc node is NULL")
            Else
                moFile.WriteLine(vbTab & "D text=" & ndDoc.Text)
                moFile.WriteLine(vbTab & "D  tag=" & ndDoc.Tag)
            End If
            If ndSma Is Nothing Then
                moFile.WriteLine(vbTab & "Sma node is NULL")
            Else
                moFile.WriteLine(vbTab & "S text=" & ndSma.Text)
                moFile.WriteLine(vbTab & "S  tag=" & ndSma.Tag)
            End If
        Catch ex As Exception
        End Try
	End Sub
End Class
End Namespace
