''' <summary>
''' Eight print kinds numbered 0 to 7, with FormPrintNone as zero.
''' </summary>
Public Enum FormPrintType
  FormPrintNone
  FormPrintFixString
  FormPrintSelect
  FormPrintCombo
  FormPrintTableStart
  FormPrintLocation
  FormPrintVariable
  FormPrintVarMath
End Enum
