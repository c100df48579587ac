''' <summary>
''' Holds a name length, a name description and an integer file number together.
''' </summary>
Public Structure struc_FloKnitDir

  Dim iNameLen As Integer
  Dim sNameDescr As String
  Dim iFileNumber As Integer

End Structure
