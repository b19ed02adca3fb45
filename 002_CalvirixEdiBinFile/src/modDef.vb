''' <summary>
''' Shared constants and one exception type. The three extension constants hold names without a
''' leading dot. The remaining string constants give lowercase keys in matching document and schema
''' groups, each with open and closed entries and one entry per usage level, plus an error folder
''' name. AppEdiBinIllogicEx is an ArgumentException that carries only a message.
''' </summary>
Module modDef
  Public Const BIN_SCHEMA_EXT As String = "TXT"
  Public Const BIN_DB_MAP_EXT As String = "DBM"
  Public Const BIN_FORM_MAP_EXT As String = "FPM"

  'dde --------------------------------
  Public Const consOpen As String = "open"
  Public Const consClosed As String = "closed"
  Public Const consErrorFolder As String = "error"
  Public Const consDocOpen As String = "opendata"
  Public Const consDocClosed As String = "closeddata"
  Public Const consDocDeRequired As String = "dde"
  Public Const consDocDeOptional As String = "ddeoptional"
  Public Const consDocDeRelational As String = "dderelational"
  Public Const consDocDeNotUsed As String = "ddenotused"
  Public Const consDocDeUnknown As String = "ddeunknown"

  Public Const consSmaOpen As String = "openschema"
  Public Const consSmaClosed As String = "closedschema"
  Public Const consSmaDeRequired As String = "de"
  Public Const consSmaDeOptional As String = "deoptional"
  Public Const consSmaDeNotUsed As String = "denotused"
  Public Const consSmaDeRelational As String = "derelational"
  Public Const consSmaDeUnknown As String = "deunknown"

  Public Class AppEdiBinIllogicEx
    Inherits ArgumentException
    Public Sub New(ByVal sMsg As String)
      MyBase.New(sMsg)
    End Sub
  End Class
End Module
