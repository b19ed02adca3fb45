Namespace HipaaViewer
''' <summary>
''' Globals of the earlier viewer version: its main window and its registry settings.
''' </summary>
Module modGlobals
    Public goMainWin As frmMain
    Public goRegistry As New clsRegistry
End Module
End Namespace
