''' <summary>
''' Adds further lookup strings and two parallel groups of SlvHead ratio and integer members, the
''' second suffixed VB, to the basic ID and text fields; sGaId is typed Integer.
''' </summary>
Public Structure struc_FbFull

  Dim iFbID As Integer
  Dim sDvn As String
  Dim sGrmCmp As String
  Dim sRef As String
  Dim sDescr As String
  Dim sAct As String
  Dim sGaId As Integer
  Dim iYnLenNed As Integer
  Dim cYnLenUnit As String
  Dim cCouPerRnd As String
  Dim rSlvHeadRatio As Double
  Dim iSlvHeadCou As Integer
  Dim iSlvHeadNed As Integer
  Dim rSlvHeadRatioVB As Double
  Dim iSlvHeadCouVB As Integer
  Dim iSlvHeadNedVB As Integer

End Structure
