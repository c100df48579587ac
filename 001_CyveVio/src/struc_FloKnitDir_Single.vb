''' <summary>
''' VBFixedString fixes these strings at 1 and 20 characters in file records.
''' </summary>
Public Structure struc_FloKnitDir_Single

  <VBFixedString(1)> Dim sNameLen As String
  <VBFixedString(20)> Dim sNameDescr As String

End Structure
