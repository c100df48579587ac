''' <summary>
''' Gathers strings, integers and three integer arrays, iSectMax, iGrdUA and iSectUA, which start as
''' Nothing and must be sized before use; iSeq is typed String, so it holds text, and four separate
''' strings carry formula texts.
''' </summary>
Friend Structure struc_GraPan

  Dim sPanRef As String
  Dim iSeq As String
  Dim sBelowUA As String
  Dim sAboveUA As String
  Dim sRibToPan As String  '' 20100120 - Changed from boolean as allowed value = "F" too - 20100915
  Dim iKsId As Integer
  Dim iGrdTurn0 As Integer
  Dim iSectTurn0 As Integer
  Dim iSectMax() As Integer
  Dim iGrdUA() As Integer
  Dim iSectUA() As Integer
  Dim iGrdFirstFashBelowUA0 As Integer
  Dim iSectFirstFashBelowUA0 As Integer
  Dim iCentN As Integer

  '' 091008 Formulas 
  Dim sGraFormulaLN As String
  Dim sGraFormulaUB As String
  Dim sGraFormulaUA As String
  Dim sGraFormulaAH As String

  Dim sSclRibDepth As String

End Structure
