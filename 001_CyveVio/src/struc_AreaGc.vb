''' <summary>
''' Holds three string fields together as one value-type record.
''' </summary>
Public Structure struc_AreaGc

  Dim sArea As String
  Dim sType As String
  Dim sGcInfo As String

End Structure
