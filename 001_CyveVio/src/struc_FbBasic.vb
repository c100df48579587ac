''' <summary>
''' Holds an integer ID with reference, description and sAct strings.
''' </summary>
Public Structure struc_FbBasic

  Dim iFbID As Integer
  Dim sRef As String
  Dim sDescr As String
  Dim sAct As String

End Structure
