''' <summary>
''' Regular is zero, and ISA, GS and ST take 1 to 3.
''' </summary>
Public Enum SDNodeLs
  Regular
  ISA
  GS
  ST
End Enum
