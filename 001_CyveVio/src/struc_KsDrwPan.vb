''' <summary>
''' Holds three reference strings and two Single values per MM.
''' </summary>
Public Structure struc_KsDrwPan

  Dim sPanRef As String
  Dim sPanIncRd As String
  Dim sPanPos As String
  Dim rCouPerMM As Single
  Dim rNdlPerMM As Single

End Structure
