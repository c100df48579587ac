''' <summary>
''' Holds an integer ID, texts, user ID and DateTime update time.
''' </summary>
Public Structure struc_GrmCmpArea

  Dim iGrmCmpAreaID As Integer
  Dim sRef As String
  Dim sDescr As String
  Dim iUsrID As Integer
  Dim dUpdTime As DateTime
  Dim sAct As String

End Structure
