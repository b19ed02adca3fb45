''' <summary>
''' One form-print instruction of a schema node: scope, type, key, data and print box.
''' </summary>
Public Class FormPrintInstruction
    Public msScope As String = ""
    Public mnPrintType As FormPrintType
    Public sKey As String = ""
    Public sPrintData As String = ""
    Public mnPrintX, mnPrintY, mnPrintW, mnPrintH As Integer
End Class
