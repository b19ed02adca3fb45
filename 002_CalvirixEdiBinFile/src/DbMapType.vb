''' <summary>
''' Three map kinds: none, table or field, with DbMapNone as zero.
''' </summary>
Public Enum DbMapType
  DbMapNone
  DbMapTable
  DbMapField
End Enum
