Public Structure struc_FloKnitProg

  Dim iLinesUsed As Integer 'Include line 01 (line used as header on fabric tuning)
  Dim bA1 As Boolean
  ''' <summary>
  ''' sLine is Nothing until sized, and it must be sized before iLinesUsed entries are read.
  ''' </summary>
  Dim sLine() As struc_FloKnitProgLine

End Structure
