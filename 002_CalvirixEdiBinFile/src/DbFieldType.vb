''' <summary>
''' Lists seven field value kinds, DbString through DbFloat, plus DbNone.
''' </summary>
Public Enum DbFieldType
  DbString
  DbNumeric
  DbDate
  DbTime
  DbMoney
  DbFloat
  DbNone
End Enum
