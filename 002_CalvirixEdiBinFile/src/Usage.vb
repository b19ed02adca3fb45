''' <summary>
''' Unknown is the zero default, and Required through NotUsed take 1 to 4.
''' </summary>
Public Enum Usage
  Unknown
  Required
  IsOptional
  Relational
  NotUsed
End Enum
