''' <summary>
''' Holds eleven string members whose names carry prefixes from a_00 to a_50 in steps of five.
''' </summary>
Public Structure struc_FbKsHdrPrt

  Dim a_00_PanRef As String
  Dim a_05_FbRef As String
  Dim a_10_PanDesc As String
  Dim a_15_CPre As String
  Dim a_20_CVal As String
  Dim a_25_WPre As String
  Dim a_30_WVal As String
  Dim a_35_CWRatio As String
  Dim a_40_StLenDesc As String
  Dim a_45_StLenVal As String
  Dim a_50_StLenUnit As String

End Structure
