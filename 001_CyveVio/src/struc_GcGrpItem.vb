''' <summary>
''' All five fields are Strings, including the Id fields.
''' </summary>
Public Structure struc_GcGrpItem

  Dim sGcId As String 'Actual use dictated by calling form
  Dim sGcRef As String
  Dim sGcItemId As String
  Dim sGcItemRef As String
  Dim sType As String

End Structure
