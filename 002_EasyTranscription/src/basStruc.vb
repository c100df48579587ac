''' <summary>
''' The settings structures that basStrucCode reads and writes: the global entries and one entry
''' per pedal.
''' </summary>
Module basStruc
    Public Structure struc_Settings_Global
        Dim sVersion As String
        Dim sPeddleType As String
        Dim sDictionary As String
    End Structure

    Public Structure struc_Settings_Peddle
        Dim bShift As Boolean
        Dim bCtrl As Boolean
        Dim sKey As String
        Dim bToggle As Boolean
        Dim rSingleSkip As Single
        Dim rTimeToMultipleSkip As Single
        Dim rMultipleSkipTime As Single
        Dim rMultipleSkipInterval As Single
    End Structure
End Module
