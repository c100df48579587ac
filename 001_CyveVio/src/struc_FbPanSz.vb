''' <summary>
''' Links an integer ID with three strings: sPan, sFbSz and sYnLen.
''' </summary>
Public Structure struc_FbPanSz

  Dim iFbId As Integer
  Dim sPan As String
  Dim sFbSz As String
  Dim sYnLen As String

End Structure
