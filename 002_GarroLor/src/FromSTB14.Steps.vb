Option Strict Off
Option Explicit On

Imports GarroLor.FileFormat

' The steps OnStb14Clicked calls that no built file holds. Each names where its work stands: a
' routine of a FromSTB14 file still in GarroLor.vbproj's LeftOut group (join it there and drop it
' here), or no file at all. Each throws: the dialog ends the import with its message. On Mono none is
' reached: the import stops before them, at the hidden work-file pattern (see the README).
Partial Public Module FromSTB14

    ''' <summary>
    ''' A wall outline of the wall conversion (FromSTB14.39-.43, .54): its corner node ids and each
    ''' corner's offset, in the order of the file's node list.
    ''' </summary>
    Friend Class bq
        Public id() As Integer
        Public offset_x() As Double
        Public offset_y() As Double
        Public offset_z() As Double
    End Class

    Private Function NotJoined(ByVal name As String, ByVal where As String) As Exception
        Return New NotImplementedException(name & ": " & where)
    End Function

    Private Sub ModifyFoundKui()
        Throw NotJoined("ModifyFoundKui", "no file holds it")
    End Sub
    Private Sub TblConv_ColumnPrtMark()
        Throw NotJoined("TblConv_ColumnPrtMark", "no file holds it")
    End Sub
    Private Sub TblConv_Katazai_Column_Syuku()
        Throw NotJoined("TblConv_Katazai_Column_Syuku", "no file holds it")
    End Sub
    Private Sub TblConv_MATETKZS_Column_NEW()
        Throw NotJoined("TblConv_MATETKZS_Column_NEW", "no file holds it")
    End Sub
    Private Sub TblConv_KisoKuiConc()
        Throw NotJoined("TblConv_KisoKuiConc", "no file holds it")
    End Sub
    Private Sub TblConv_FFFstaWW7()
        Throw NotJoined("TblConv_FFFstaWW7", "no file holds it")
    End Sub
    Private Sub TblConv_Matezs_Shear_Wall()
        Throw NotJoined("TblConv_Matezs_Shear_Wall", "no file holds it")
    End Sub
    Private Sub TblConv_Matezs_Wall()
        Throw NotJoined("TblConv_Matezs_Wall", "no file holds it")
    End Sub
    Private Sub TblConv_Katazai_Wall()
        Throw NotJoined("TblConv_Katazai_Wall", "no file holds it")
    End Sub
    Private Sub TblConv_RankANASUJI_NEW()
        Throw NotJoined("TblConv_RankANASUJI_NEW", "no file holds it")
    End Sub

End Module
