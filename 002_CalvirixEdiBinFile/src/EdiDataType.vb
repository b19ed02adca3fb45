''' <summary>
''' Values run 0 to 7 in order, and EdiCompositeDE jumps to 10.
''' </summary>
Public Enum EdiDataType
  EdiUnknown
  EdiNumeric
  EdiDecimal
  EdiIdentifier
  EdiString
  EdiDate
  EdiTime
  EdiBinary
  EdiCompositeDE = 10
End Enum
