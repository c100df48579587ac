Option Strict Off
Option Explicit On

''' <summary>
''' Security strings the host passes on. Both are lists of entries separated by "|", each entry
''' "Key:Value"; an entry without ":" is the value for every key not listed. The user's rights
''' (sUsrSec) are keyed by security area (the Ref of a SYS_SECAREA item) and hold the letters
''' A add, M maintain, D delete, V view, P print, e.g. "SC:AMDVP|KS:V". The divisions (sDvnSec) are
''' keyed by component ("YN", "FB", "KS", "SC") and hold the Dvn code its records carry, e.g. "MAIN"
''' or "YN:YARN|MAIN".
''' </summary>
Module basSec

    ''' <summary>
    ''' Returns the division code for sGrmCmp, or "" when sDvnSec names none.
    ''' </summary>
    Public Function sDvn(ByVal sGrmCmp As String, ByVal sDvnSec As String) As String
        sDvn = sSecEntry(sGrmCmp, sDvnSec)
    End Function

    ''' <summary>
    ''' Returns the user's right letters for the area sOptArea, or "" when sUsrSec grants none.
    ''' </summary>
    Public Function sSecItems(ByVal sOptArea As String, ByVal sUsrSec As String) As String
        sSecItems = sSecEntry(sOptArea, sUsrSec)
    End Function

    ''' <summary>
    ''' True when the right letter sOpt ("A", "M", "D", "V" or "P") is among sSecItems.
    ''' </summary>
    Public Function bSecOpt(ByVal sSecItems As String, ByVal sOpt As String) As Boolean
        bSecOpt = InStr(sSecItems & "", sOpt) > 0
    End Function

    Private Function sSecEntry(ByVal sKey As String, ByVal sList As String) As String
        Dim sEntry As String
        Dim iPos As Integer
        sSecEntry = ""
        For Each sEntry In Split(sList & "", "|")
            iPos = InStr(sEntry, ":")
            If iPos = 0 Then
                sSecEntry = sEntry.Trim
            ElseIf Left(sEntry, iPos - 1).Trim = sKey Then
                Return Mid(sEntry, iPos + 1).Trim
            End If
        Next
    End Function

End Module
