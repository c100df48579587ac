''' <summary>
''' Pairs each Df-suffixed member with a same-named unsuffixed one; the MaStLenNdl pair is Integer
''' and the other pairs are Double.
''' </summary>
Public Structure struc_FbKsHdr

  Dim bPanUsed As Boolean
  Dim sPanRef As String
  Dim sPanDesc As String
  Dim iFbId As Integer
  Dim sFbRef As String
  Dim rCFinDf As Double
  Dim rWFinDf As Double
  Dim rMaStLenDf As Double
  Dim rMaStLenNdlDf As Integer
  Dim rCFin As Double
  Dim rWFin As Double
  Dim rMaStLen As Double
  Dim rMaStLenNdl As Integer

End Structure
