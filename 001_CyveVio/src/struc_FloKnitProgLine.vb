''' <summary>
''' Holds two integers, iCou and iRep, and an sFunc array that starts as Nothing.
''' </summary>
Public Structure struc_FloKnitProgLine

  Dim iCou As Integer
  Dim iRep As Integer
  Dim sFunc() As String

End Structure
