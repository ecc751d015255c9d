Option Strict Off
Option Explicit On

Imports GarroLor.FileFormat

' The one step OnStb14Clicked calls that no file holds, and the wall outline the wall steps share.
' TblConv_RankANASUJI_NEW (joint rank information, after the member steps, only when columns are
' not one-piece members) throws: no FromSTB14 file holds a routine that adds joint ranks, no job
' table the steps fill has a rank but BLDSTD's bar-joint rank (a setting the system table gives),
' and Convert (the add-in's call) passes ColumnIpponBuzai_Flag 1, so the step is not reached there.
Partial Public Module FromSTB14

    ''' <summary>
    ''' A wall outline of the wall conversion (FromSTB14.WallOutlines, .WallBracesOpenings, .WallPlacements, .Parapets, .BeamSections, .FloorRangeMarks): its corner node ids and each
    ''' corner's offset, in the order of the file's node list.
    ''' </summary>
    Friend Class bq
        Public id() As Integer
        Public offset_x() As Double
        Public offset_y() As Double
        Public offset_z() As Double
    End Class

    Private Sub TblConv_RankANASUJI_NEW()
        Throw New NotImplementedException("TblConv_RankANASUJI_NEW: no file holds the joint ranks it adds")
    End Sub

End Module
