Option Strict Off
Option Explicit On

Partial Public Class SetDataClass

#Region "形鋼表"
    ''' <summary>
    ''' The root and toe radius of the channel H x B x t1 x t2 in the rolled channel table in use
    ''' (UseFlag on) of the job, or of the system table file with SystemFlag. False when the size
    ''' is not listed.
    ''' </summary>
    Public Shared Function SearchSteelTableRolC(ByVal H As Double, ByVal B As Double, ByVal T1 As Double, ByVal T2 As Double,
                                                ByRef RootRadius As Double, ByRef ToeRadius As Double, ByVal SystemFlag As Boolean) As Boolean
        Dim ctrl() As FileFormat.RolCCtrlxStructure = Nothing
        Dim sdb As New DB(If(SystemFlag, BasicTool.TableFile, BasicTool.JobFile), "")
        If sdb.ReadRolCCtrl(ctrl, SystemFlag) <> 0 OrElse ctrl Is Nothing Then Return False
        For c As Integer = 1 To UBound(ctrl)
            If ctrl(c).UseFlag <> Global.Queries.SqlQueryText.UseFlagOn OrElse ctrl(c).TblRolC Is Nothing Then Continue For
            For Each r As FileFormat.RolCxStructure In ctrl(c).TblRolC.Skip(1)
                If Math.Abs(r.Depth - H) < CalcSub.Tolerance AndAlso Math.Abs(r.Width10 - B) < CalcSub.Tolerance AndAlso
                   Math.Abs(r.WebThickness - T1) < CalcSub.Tolerance AndAlso Math.Abs(r.FlangeThickness - T2) < CalcSub.Tolerance Then
                    RootRadius = r.RootRadius
                    ToeRadius = r.ToeRadius
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>The root and toe radius of the angle A x B x t, as SearchSteelTableRolC.</summary>
    Public Shared Function SearchSteelTableRolL(ByVal A As Double, ByVal B As Double, ByVal T As Double,
                                                ByRef RootRadius As Double, ByRef ToeRadius As Double, ByVal SystemFlag As Boolean) As Boolean
        Dim ctrl() As FileFormat.RolLCtrlxStructure = Nothing
        Dim sdb As New DB(If(SystemFlag, BasicTool.TableFile, BasicTool.JobFile), "")
        If sdb.ReadRolLCtrl(ctrl, SystemFlag) <> 0 OrElse ctrl Is Nothing Then Return False
        For c As Integer = 1 To UBound(ctrl)
            If ctrl(c).UseFlag <> Global.Queries.SqlQueryText.UseFlagOn OrElse ctrl(c).TblRolL Is Nothing Then Continue For
            For Each r As FileFormat.RolLxStructure In ctrl(c).TblRolL.Skip(1)
                If Math.Abs(r.LegLength - A) < CalcSub.Tolerance AndAlso Math.Abs(r.LegWidth - B) < CalcSub.Tolerance AndAlso Math.Abs(r.Thickness - T) < CalcSub.Tolerance Then
                    RootRadius = r.RootRadius
                    ToeRadius = r.ToeRadius
                    Return True
                End If
            Next
        Next
        Return False
    End Function
#End Region

End Class
