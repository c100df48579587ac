''' <summary>
''' Holds a user's integer ID and four string fields as one value.
''' </summary>
Public Structure struc_User

  Dim iUserID As Integer
  Dim sUserRef As String
  Dim sUserDescr As String
  Dim sAct As String
  Dim sPwd As String

End Structure
