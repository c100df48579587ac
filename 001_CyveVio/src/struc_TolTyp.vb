''' <summary>
''' Like struc_TolBasic, but adds iTolTypId and sUse to those fields.
''' </summary>
Public Structure struc_TolTyp

  Dim iTolId As Integer
  Dim iTolTypId As Integer
  Dim sRef As String
  Dim sDescr As String
  Dim sAct As String
  Dim rNorm As Double
  Dim rLng As Double
  Dim sUse As String

End Structure
