''' <summary>
''' Holds one record's settings as public fields without type prefixes: MinVal and MaxVal are
''' Double, each with a string Set companion, alongside format, length and flag-like string members.
''' </summary>
Public Structure struc_Gc
  Dim GcID As Integer
  Dim GrmCmp As String
  Dim Ref As String
  Dim Act As String
  Dim Descr As String
  Dim TypeInf As Integer
  Dim Dflt As String
  Dim MinVal As Double
  Dim MinValSet As String
  Dim MaxVal As Double
  Dim MaxValSet As String
  Dim Fmt As String
  Dim UpCase As String
  Dim MaxLen As Integer
  Dim MultSel As String
  Dim MultPan As String
  Dim MultSz As String
  Dim Req As String
  Dim Lng As Integer
  Dim SaveRef As String
  Dim NewRef As String
  Dim MK6Info As String
  Dim PanDescr As String
End Structure
