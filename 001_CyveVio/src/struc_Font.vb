''' <summary>
''' Holds font name, Single size, orientation, paper size, duplex flag and four integer margins.
''' </summary>
Public Structure struc_Font

  Dim sFont As String
  Dim iSize As Single
  Dim sOrientation As String
  Dim sPaperSize As String
  Dim bDuplex As Boolean
  Dim iMarginT As Integer
  Dim iMarginB As Integer
  Dim iMarginL As Integer
  Dim iMarginR As Integer

End Structure
