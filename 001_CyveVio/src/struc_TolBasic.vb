''' <summary>
''' Holds an ID, three strings and two Double values, rNorm and rLng.
''' </summary>
Public Structure struc_TolBasic

  Dim iTolID As Integer
  Dim sRef As String
  Dim sDescr As String
  Dim sAct As String
  Dim rNorm As Double
  Dim rLng As Double

End Structure
