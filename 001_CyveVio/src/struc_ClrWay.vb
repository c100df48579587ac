' Pairs a reference string with an array of System.Drawing.Color values that starts as Nothing
' until sized.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Friend Structure struc_ClrWay

  Dim sRef As String
  Dim cLr() As System.Drawing.Color

End Structure
