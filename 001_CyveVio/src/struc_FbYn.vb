''' <summary>
''' Holds two IDs, two counts, a Double percentage and two text fields.
''' </summary>
Public Structure struc_FbYn

  Dim iFbID As Integer
  Dim iYnID As Integer
  Dim iYnNum As Integer
  Dim iEnds As Integer
  Dim rPct As Double
  Dim sYnRef As String
  Dim sYnDescr As String

End Structure
