' Defines a value-type record for one Gc, range and size lookup row, together with a function that
' fills or resets a copy of it from a DataTable. The function builds a fresh structure and returns
' it without touching the instance it is called on, so callers must use the result. Only the first
' row is read, by column index except for MinValSet and MaxValSet, which are read by name.
Imports System.Data
Imports System.Data.SqlClient

Public Structure struc_SclGcSz

  ''' <summary>
  ''' Refers to the same DataTable that was passed in, not a copy, so later changes to the table
  ''' show here.
  ''' </summary>
  Dim rstRecordSet As DataTable
  Dim iGcId As Integer
  Dim sDflt As String
  Dim sMaxValSet As String
  Dim sNewRef As String
  Dim sReq As String
  Dim sSaveRef As String
  Dim sGcRef As String
  Dim sGcDesc As String
  Dim iGcItemId As Integer
  Dim sGcItemRef As String
  Dim sGcItemDesc As String
  Dim iRangeId As Integer
  Dim sRangeRef As String
  Dim sRangeDescr As String
  Dim iSzId As Integer
  Dim iStdSizeId As Integer
  Dim sSzRef As String
  Dim iStdSizeNum As Integer
  Dim iSzNum As Integer
  Dim sSzDesc As String
  Dim sGcVal As String
  Dim sGcValNew As String
  Dim sGcType As String
  Dim sGcTypeDescr As String
  Dim sGcLen As String
  Dim sGcMinVal As String
  Dim sGcMinValSet As String
  Dim sGcMaxVal As String
  Dim sGcMaxValSet As String
  Dim sGcFmt As String
  Dim sGcUpCase As String
  Dim sGcMaxLen As String
  Dim sBodyTypeId As Integer

  ''' <summary>
  ''' With Clear False, the table needs a row and at least 27 columns, since index 26 is read; a
  ''' DBNull in any cell that is read fails the implicit conversion. Indexes 0, 19, 20 and 24 are
  ''' never read.
  ''' </summary>
  Public Function rePopulate_SclGcSz(ByVal RecordSet As DataTable, ByVal Clear As Boolean) As struc_SclGcSz

    'Purpose: To populate structure

    'IN:    0 -> rstRecordset
    '1 -> bClear (False: Populate, True: Clear)

    'Assumptions:

    'rstRecordset passes recordset that has following fields:
    '    0 -> DflMaxValSetNewReqSaveRef
    '    1 -> GcId
    '    2 -> GcRef
    '    3 -> GcDesc
    '    4 -> GcItemId
    '    5 -> GcItemRef
    '    6 -> GcItemDesc
    '    7 -> BodyTypeId
    '    8 -> RangeId
    '    9 -> RangeRef
    '    10 -> RangeDescr
    '    11 -> SzId
    '    12 -> BodyTypeStdSzNum
    '    13 -> SzRef
    '    14 -> BodyTypeSzNum
    '    15 -> SzDesc
    '    16 -> GcVal
    '    17 -> GcType
    '    18 -> GcTypeDescr


    'Clear   If set to TRUE then will clear fields else populate

    Dim StrucReturn As New struc_SclGcSz

    ' Assigning Nothing to a structure resets every member to its default, so fields not set below
    ' stay Nothing or zero.
    StrucReturn = Nothing

    'If not clear then populate
    If Clear = False Then
      'Collect data from database into structure array

      StrucReturn.iGcId = RecordSet.Rows(0).Item(1)
      StrucReturn.sGcRef = RecordSet.Rows(0).Item(2)
      StrucReturn.sGcDesc = RecordSet.Rows(0).Item(3)
      StrucReturn.iGcItemId = RecordSet.Rows(0).Item(4)
      StrucReturn.sGcItemRef = RecordSet.Rows(0).Item(5)
      StrucReturn.sGcItemDesc = RecordSet.Rows(0).Item(6)
      StrucReturn.sBodyTypeId = RecordSet.Rows(0).Item(7)
      StrucReturn.iRangeId = RecordSet.Rows(0).Item(8)
      StrucReturn.sRangeRef = RecordSet.Rows(0).Item(9)
      StrucReturn.sRangeDescr = RecordSet.Rows(0).Item(10)

      'Get StdSzId
      StrucReturn.iSzId = RecordSet.Rows(0).Item(11)
      StrucReturn.iStdSizeNum = RecordSet.Rows(0).Item(12)
      StrucReturn.sSzRef = RecordSet.Rows(0).Item(13)

      'Get BodtTypeSzId    
      StrucReturn.iSzNum = RecordSet.Rows(0).Item(14)
      StrucReturn.sSzDesc = RecordSet.Rows(0).Item(15)

      ' Both members take column 16, so they start equal; for example, a cell holding "42" gives
      ' sGcVal = sGcValNew = "42".
      StrucReturn.sGcVal = RecordSet.Rows(0).Item(16)
      StrucReturn.sGcValNew = RecordSet.Rows(0).Item(16)
      StrucReturn.sGcType = RecordSet.Rows(0).Item(17)
      StrucReturn.sGcTypeDescr = RecordSet.Rows(0).Item(18)
      ' Min and max values come from indexes 21 and 22, while their Set companions are looked up
      ' by name, so columns named MinValSet and MaxValSet must exist.
      StrucReturn.sGcMinVal = RecordSet.Rows(0).Item(21)
      StrucReturn.sGcMinValSet = RecordSet.Rows(0).Item("MinValSet")
      StrucReturn.sGcMaxVal = RecordSet.Rows(0).Item(22)
      StrucReturn.sGcMaxValSet = RecordSet.Rows(0).Item("MaxValSet")
      StrucReturn.sGcFmt = RecordSet.Rows(0).Item(23)
      ' sDflt, sMaxValSet, sNewRef, sReq, sSaveRef, sGcLen and iStdSizeId are never filled here,
      ' so they keep their defaults.
      StrucReturn.sGcUpCase = RecordSet.Rows(0).Item(25)
      StrucReturn.sGcMaxLen = RecordSet.Rows(0).Item(26)

      StrucReturn.rstRecordSet = RecordSet
    Else
      'Clear record
      StrucReturn.rstRecordSet = Nothing
      ' These resets match the defaults already applied at the start, so the cleared result equals
      ' a default struc_SclGcSz; sBodyTypeId is not listed but is already zero.
      StrucReturn.iGcId = Nothing
      StrucReturn.sDflt = Nothing
      StrucReturn.sMaxValSet = Nothing
      StrucReturn.sNewRef = Nothing
      StrucReturn.sReq = Nothing
      StrucReturn.sSaveRef = Nothing
      StrucReturn.sGcRef = Nothing
      StrucReturn.sGcDesc = Nothing
      StrucReturn.iGcItemId = Nothing
      StrucReturn.sGcItemRef = Nothing
      StrucReturn.sGcItemDesc = Nothing
      StrucReturn.iRangeId = Nothing
      StrucReturn.sRangeRef = Nothing
      StrucReturn.sRangeDescr = Nothing
      StrucReturn.iSzId = Nothing
      StrucReturn.iStdSizeId = Nothing
      StrucReturn.sSzRef = Nothing
      StrucReturn.iStdSizeNum = Nothing
      StrucReturn.iSzNum = Nothing
      StrucReturn.sSzDesc = Nothing
      StrucReturn.sGcVal = Nothing
      StrucReturn.sGcValNew = Nothing
      StrucReturn.sGcType = Nothing
      StrucReturn.sGcTypeDescr = Nothing
      StrucReturn.sGcLen = Nothing
      StrucReturn.sGcMinVal = Nothing
      StrucReturn.sGcMinValSet = Nothing
      StrucReturn.sGcMaxVal = Nothing
      StrucReturn.sGcMaxValSet = Nothing
      StrucReturn.sGcFmt = Nothing
      StrucReturn.sGcUpCase = Nothing
      StrucReturn.sGcMaxLen = Nothing

    End If

    rePopulate_SclGcSz = StrucReturn

  End Function
End Structure
