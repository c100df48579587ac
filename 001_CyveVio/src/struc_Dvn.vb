''' <summary>
''' Holds one record's ID, texts, String iUsrID and DateTime update time.
''' </summary>
Public Structure struc_Dvn

  Dim iDvnID As Integer
  Dim sRef As String
  Dim sDescr As String
  Dim iUsrID As String
  Dim dUpdTime As DateTime
  Dim sMK5ExpDir As String
  Dim sAct As String
  Dim iDfltGrmCmpAreaID As Integer

End Structure
