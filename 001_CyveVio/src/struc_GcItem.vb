''' <summary>
''' Besides iUsrID, only iGcItemID and iLng are numeric.
''' </summary>
Public Structure struc_GcItem

  Dim iGcItemID As Integer
  Dim sRef As String
  Dim sDescr As String
  Dim sAct As String
  Dim iUsrID As Integer 'User that created record
  Dim sMK6Info As String 'Design type info for save to MK6
  Dim iLng As Integer

End Structure
