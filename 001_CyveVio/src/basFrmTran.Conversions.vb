' Helpers that turn stored values into what forms use: label text for a tag, numbers parsed
' leniently from strings, checks on panel reference codes and a company caption chosen by a
' default code. The label lookup reads each text from the database once through
' CyveVio.lngReturnTxt and keeps it in My.Settings, so later calls are served from settings. Every
' function returns a plain value and never throws for the handled empty cases.
Imports System.Data.OleDb
Partial Module basFrmTran

    Public Function lngReturnTxtStrTag(ByVal sLng As String, ByVal sTag As String, ByRef cn As OleDbConnection) As String
        lngReturnTxtStrTag = ""
        ' Settings act as a lazy cache. They are filled only while Lng_Add or Lng_Body is empty,
        ' so texts loaded for one sLng stay in use for later calls with another sLng until those
        ' settings are cleared.
        If My.Settings.Lng_Add = "" Or My.Settings.Lng_Body = "" Then
            My.Settings.Lng_Add = CyveVio.lngReturnTxt(sLng, 72, cn)
            My.Settings.Lng_Maintain = CyveVio.lngReturnTxt(sLng, 73, cn)
            My.Settings.Lng_Delete = CyveVio.lngReturnTxt(sLng, 81, cn)
            My.Settings.Lng_View = CyveVio.lngReturnTxt(sLng, 79, cn)
            My.Settings.Lng_Print = CyveVio.lngReturnTxt(sLng, 80, cn)
            My.Settings.Lng_Print_Preview = CyveVio.lngReturnTxt(sLng, 318, cn)
            My.Settings.Lng_Body = CyveVio.lngReturnTxt(sLng, 204, cn)
            My.Settings.Lng_Front = CyveVio.lngReturnTxt(sLng, 205, cn)
            My.Settings.Lng_Back = CyveVio.lngReturnTxt(sLng, 206, cn)
            My.Settings.Lng_Sleeve = CyveVio.lngReturnTxt(sLng, 207, cn)
            My.Settings.Lng_Error = CyveVio.lngReturnTxt(sLng, 8, cn)
            My.Settings.Lng_Save_With_History = CyveVio.lngReturnTxt(sLng, 316, cn)
            My.Settings.Lng_Save_As = CyveVio.lngReturnTxt(sLng, 317, cn)
            My.Settings.Lng_Save = CyveVio.lngReturnTxt(sLng, 252, cn)
            My.Settings.Lng_Copy = CyveVio.lngReturnTxt(sLng, 254, cn)
            My.Settings.Lng_Close = CyveVio.lngReturnTxt(sLng, 183, cn)
            My.Settings.Lng_First = CyveVio.lngReturnTxt(sLng, 319, cn)
            My.Settings.Lng_Previous = CyveVio.lngReturnTxt(sLng, 320, cn)
            My.Settings.Lng_Next = CyveVio.lngReturnTxt(sLng, 321, cn)
            My.Settings.Lng_Last = CyveVio.lngReturnTxt(sLng, 322, cn)
            My.Settings.Lng_Print_All = CyveVio.lngReturnTxt(sLng, 323, cn)
        End If
        ' A tag that matches none of the cases leaves the result as the empty string set at the
        ' start.
        Select Case sTag
            Case "Add"
                lngReturnTxtStrTag = My.Settings.Lng_Add
            Case "Maintain"
                lngReturnTxtStrTag = My.Settings.Lng_Maintain
            Case "Delete"
                lngReturnTxtStrTag = My.Settings.Lng_Delete
            Case "View"
                lngReturnTxtStrTag = My.Settings.Lng_View
            Case "Print"
                lngReturnTxtStrTag = My.Settings.Lng_Print
            Case "PrintPreview"
                lngReturnTxtStrTag = My.Settings.Lng_Print_Preview


            Case "Body"
                lngReturnTxtStrTag = My.Settings.Lng_Body
            Case "Front"
                lngReturnTxtStrTag = My.Settings.Lng_Front
            Case "Back"
                lngReturnTxtStrTag = My.Settings.Lng_Back
            Case "Sleeve"
                lngReturnTxtStrTag = My.Settings.Lng_Sleeve

            Case "Error"
                lngReturnTxtStrTag = My.Settings.Lng_Error


            Case "SaveWithHistory"
                lngReturnTxtStrTag = My.Settings.Lng_Save_With_History

            Case "Save"
                lngReturnTxtStrTag = My.Settings.Lng_Save
            Case "SaveAs"
                lngReturnTxtStrTag = My.Settings.Lng_Save_As
            Case "Copy"
                lngReturnTxtStrTag = My.Settings.Lng_Copy
            Case "Close"
                lngReturnTxtStrTag = My.Settings.Lng_Close

            Case "First"
                lngReturnTxtStrTag = My.Settings.Lng_First
            Case "Previous"
                lngReturnTxtStrTag = My.Settings.Lng_Previous
            Case "Next"
                lngReturnTxtStrTag = My.Settings.Lng_Next
            Case "Last"
                lngReturnTxtStrTag = My.Settings.Lng_Last

            Case "PrintAll"
                lngReturnTxtStrTag = My.Settings.Lng_Print_All

        End Select
    End Function

    ''' <summary>
    ''' Empty input gives 0. Input rejected by bCheckInteger gives 0 unless it holds only digits,
    ''' dots and spaces and parses as a Double. So "-5" and "1.2.3" give 0.
    ''' </summary>
    Public Function iStrToInt(ByVal sStr As String) As Integer
        If IsDBNull(sStr) = True Then
            iStrToInt = 0
            Exit Function
        End If
        If sStr = "" Then
            iStrToInt = 0
            Exit Function
        End If
        If bCheckInteger(sStr) = False Then
            iStrToInt = -1
            ' The result is used as a flag here. It stays -1 only when no character falls outside
            ' the allowed set.
            For R As Integer = 0 To sStr.Length - 1
                If Not "0123456789. ".Contains(sStr.Substring(R, 1)) Then
                    iStrToInt = 0
                End If
            Next
            If iStrToInt = -1 Then
                Dim dVal As Double
                iStrToInt = 0
                ' Subtracting 0.01 before banker's rounding pulls values just above a half
                ' downward. "2.5" becomes 2.49 and rounds to 2, while "3.7" becomes 3.69 and
                ' rounds to 4.
                If Double.TryParse(sStr, dVal) Then iStrToInt = Math.Round(dVal - 0.01, 0, MidpointRounding.ToEven)
            End If
            Exit Function
        End If
        iStrToInt = CInt(sStr)
    End Function

    ''' <summary>
    ''' Empty input and input rejected by bCheckSingle both give 0. Otherwise the Double from CDbl
    ''' is narrowed to Single on return.
    ''' </summary>
    Public Function rStrToSingle(ByVal sStr As String) As Single
        If IsDBNull(sStr) = True Then
            rStrToSingle = 0
            Exit Function
        End If
        If sStr = "" Then
            rStrToSingle = 0
            Exit Function
        End If
        If bCheckSingle(sStr) = False Then
            rStrToSingle = 0
            Exit Function
        End If
        rStrToSingle = CDbl(sStr)
    End Function

    ''' <summary>
    ''' The reference is wrapped in semicolons and searched in a delimited list, so only whole codes
    ''' match. "F1" matches under FRONT, but "F" or "" do not. An unknown description returns False.
    ''' </summary>
    Public Function bPanIs(ByVal sPanDescr As String, ByVal sPanRef As String) As Boolean
        bPanIs = False
        Select Case sPanDescr
            Case "SLEEVE"
                bPanIs = ";S1;SL;SR;".Contains(";" & sPanRef & ";")
            Case "FRONT"
                bPanIs = ";F1;FL;FR;".Contains(";" & sPanRef & ";")
            Case "BACK"
                bPanIs = ";B1;BL;BR;".Contains(";" & sPanRef & ";")
        End Select
    End Function

    ''' <summary>
    ''' The caption depends only on the stored default company code. Any code outside the listed
    ''' ones, including an empty one, falls to Case Else.
    ''' </summary>
    Public Function sCompanyName(ByRef cn As OleDbConnection) As String
        Select Case sGetDefault("DFLT_AA_CO_CODE", cn)
            Case "JJ" : sCompanyName = "Riverside Textiles, Glenford Works, Northtown, Northshire"
            Case "JS" : sCompanyName = "Brookvale Yarns Co, Ashdale, Westshire"
            Case "HK" : sCompanyName = "Thornbury Garments Company, Kelmore Valley"
            Case "OO" : sCompanyName = "Vilaverde Texteis, Rua Central, Porto Novo"
            Case Else : sCompanyName = "Sample Systems Co, Harbourtown, Exampleshire"
        End Select
    End Function

End Module
