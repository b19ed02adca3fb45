''' <summary>
''' Unknown is zero, and LS, HLS, ELS and ESS take 1 to 4.
''' </summary>
Public Enum SDNodeSystem
  Unknown
  LS
  HLS
  ELS
  ESS
End Enum
