''' <summary>
''' Holds an ID, a reference, a description, the integer iMkType and sAct.
''' </summary>
Public Structure struc_GrmType

  Dim iGrmTypeId As Integer
  Dim sRef As String
  Dim sDescr As String
  Dim iMkType As Integer
  Dim sAct As String

End Structure
