''' <summary>
''' Node kinds numbered 0 to 4, with Unknown as the zero default.
''' </summary>
Public Enum SDNode
  Unknown
  Root
  System
  Segment
  DE
End Enum
