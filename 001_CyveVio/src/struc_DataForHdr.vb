''' <summary>
''' Collects header fields into one value-type record: IDs paired with reference and description
''' strings for several lookups, dates kept as strings rather than DateTime, and Boolean members
''' named after sDescr, iGrmType and iFbId. iStrId is typed String, so it holds text.
''' </summary>
Public Structure struc_DataForHdr

  Dim sDescr As String
  Dim bDescr As Boolean
  Dim iUsr As Integer
  Dim sRef As String
  Dim iNos As Integer
  Dim sUpdDate As String
  Dim sCreDate As String
  Dim sCoName As String
  Dim sPrtDate As String
  Dim sPrtTitle As String
  Dim sUnit As String
  Dim sUnitDescr As String
  Dim iGrmType As Integer
  Dim bGrmType As Boolean
  Dim sGrmTypeRef As String
  Dim sGrmTypeDescr As String
  Dim iFbId As Integer
  Dim bFbId As Boolean
  Dim sFbRef As String
  Dim sFbDescr As String
  Dim iTolId As Integer
  Dim sTolRef As String
  Dim sTolDescr As String
  Dim iScId As Integer
  Dim sScRef As String
  Dim iKsId As Integer
  Dim sKsRef As String
  Dim sKsRefAlt As String
  Dim iStrId As String
  Dim sStrRef As String
  Dim sRsAll_For_Ks As String
  Dim sTmRef As String
  Dim sTmDvnNo As String

End Structure
