Option Strict Off
Option Explicit On

''' <summary>
''' Default records for the job's settings tables, used where a job holds none. Arrays are
''' 1-based like the DB readers fill them; slot 0 is a placeholder.
''' </summary>
Public Class DefaultDataSet

    ''' <summary>
    ''' One concrete material table, in use, with the defaults of MATESTDxStructure for every
    ''' member kind.
    ''' </summary>
    Public Shared Function SetDefaultMateFc() As FileFormat.MateFcCtrlxStructure()
        Dim ctrl(1) As FileFormat.MateFcCtrlxStructure
        ctrl(0) = New FileFormat.MateFcCtrlxStructure
        ctrl(1) = New FileFormat.MateFcCtrlxStructure With {
            .TblID = 1,
            .TableName = DefName,
            .UseFlag = UseOn,
            .MateFC = New FileFormat.MATESTDxStructure
        }
        Return ctrl
    End Function

    ''' <summary>
    ''' One bar material table, in use, with one MATETKSTDxStructure of defaults for each bar
    ''' diameter of BasicTool.RebarDiameterList (slot 1 the first diameter).
    ''' </summary>
    Public Shared Function SetDefaultMateTk() As FileFormat.MateTkCtrlxStructure()
        Dim diameters As List(Of String) = BasicTool.RebarDiameterList(False)
        Dim ctrl(1) As FileFormat.MateTkCtrlxStructure
        ctrl(0) = New FileFormat.MateTkCtrlxStructure
        ctrl(1) = New FileFormat.MateTkCtrlxStructure With {
            .TblID = 1,
            .TableName = DefName,
            .UseFlag = UseOn
        }
        ReDim ctrl(1).MateTKStd(diameters.Count)
        For i As Integer = 0 To diameters.Count
            ctrl(1).MateTKStd(i) = New FileFormat.MATETKSTDxStructure
        Next
        Return ctrl
    End Function

#Region "設定テーブル"
    Private Shared ReadOnly Property DefName As String
        Get
            Return Global.Queries.SqlQueryText.DefaultTableName
        End Get
    End Property
    Private Shared ReadOnly Property UseOn As String
        Get
            Return Global.Queries.SqlQueryText.UseFlagOn
        End Get
    End Property

    ' Each settings table below: one entry (slot 1), in use, holding the defaults that its
    ' structures set up when they are made.
    Public Shared Function SetDefaultEstMoji() As FileFormat.EstMojiCtrlxStructure()
        Return {New FileFormat.EstMojiCtrlxStructure, New FileFormat.EstMojiCtrlxStructure(1, DefName, UseOn)}
    End Function

    Public Shared Function SetDefaultEstTmark() As FileFormat.EstTmarkCtrlxStructure()
        Return {New FileFormat.EstTmarkCtrlxStructure, New FileFormat.EstTmarkCtrlxStructure(1, DefName, UseOn)}
    End Function

    Public Shared Function SetDefaultEstZumen() As FileFormat.EstZumenCtrlxStructure()
        Return {New FileFormat.EstZumenCtrlxStructure, New FileFormat.EstZumenCtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}}
    End Function

    Public Shared Function SetDefaultEstMojiList() As FileFormat.EstMojiListCtrlxStructure()
        Return {New FileFormat.EstMojiListCtrlxStructure, New FileFormat.EstMojiListCtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}}
    End Function

    Public Shared Function SetDefaultEstOutDxf() As FileFormat.EstOutDxfCtrlxStructure()
        Return {New FileFormat.EstOutDxfCtrlxStructure, New FileFormat.EstOutDxfCtrlxStructure(1, DefName, UseOn)}
    End Function

    Public Shared Function SetDefaultEstOutDra() As FileFormat.EstOutDraCtrlxStructure()
        Return {New FileFormat.EstOutDraCtrlxStructure, New FileFormat.EstOutDraCtrlxStructure(1, DefName, UseOn)}
    End Function

    Public Shared Function SetDefaultEstOutjwc() As FileFormat.EstOutJwcCtrlxStructure()
        Return {New FileFormat.EstOutJwcCtrlxStructure, New FileFormat.EstOutJwcCtrlxStructure(1, DefName, UseOn)}
    End Function

    Public Shared Function SetDefaultEstDrawBaseKozo() As FileFormat.EstDrawBaseKozoCtrlxStructure()
        Return {New FileFormat.EstDrawBaseKozoCtrlxStructure, New FileFormat.EstDrawBaseKozoCtrlxStructure(1, DefName, UseOn)}
    End Function

    Public Shared Function SetDefaultEstDrawBaseSeko() As FileFormat.EstDrawBaseSekoCtrlxStructure()
        Return {New FileFormat.EstDrawBaseSekoCtrlxStructure, New FileFormat.EstDrawBaseSekoCtrlxStructure(1, DefName, UseOn)}
    End Function

    Public Shared Function SetDefaultEstSekoTag() As FileFormat.EstSekoTagCtrlxStructure()
        Return {New FileFormat.EstSekoTagCtrlxStructure, New FileFormat.EstSekoTagCtrlxStructure(1, DefName, UseOn)}
    End Function

    ''' <summary>No drawing chosen: the placeholder only.</summary>
    Public Shared Function SetDefaultDrawListSelect() As FileFormat.EstDrawListSelectxStructure()
        Return {New FileFormat.EstDrawListSelectxStructure}
    End Function

    Public Shared Function TblWallHaikinCtrlxStructure() As FileFormat.TblWallHaikinCtrlxStructure()
        Return {New FileFormat.TblWallHaikinCtrlxStructure, New FileFormat.TblWallHaikinCtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}}
    End Function

    Public Shared Function TblSlabHaikinCtrlxStructure() As FileFormat.TblSlabHaikinCtrlxStructure()
        Return {New FileFormat.TblSlabHaikinCtrlxStructure, New FileFormat.TblSlabHaikinCtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}}
    End Function

    Public Shared Function DefRecSakuzuTableMgr() As FileFormat.SakuzuTableMgrxStructure()
        Return {New FileFormat.SakuzuTableMgrxStructure, New FileFormat.SakuzuTableMgrxStructure With {.ID = 1, .MgrTableName = DefName, .UseFlag = UseOn}}
    End Function

    Public Shared Function CreateSakuzuCtrlDefaults() As FileFormat.ScadSakuzuCtrlxStructure()
        Return {New FileFormat.ScadSakuzuCtrlxStructure, New FileFormat.ScadSakuzuCtrlxStructure With {.TblID = 1, .MgrTableName = DefName, .UseFlag = UseOn}}
    End Function

    ''' <summary>The paper the drawings default to.</summary>
    Public Shared Function jye() As FileFormat.EstPaperxStructure
        Return New FileFormat.EstPaperxStructure
    End Function

    ''' <summary>Makes Data the default lap and anchor table: number 1, in use.</summary>
    Public Shared Sub Init(ByRef Data As FileFormat.RebarL1L2CtrlxStructure)
        Data = New FileFormat.RebarL1L2CtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}
    End Sub
    ''' <summary>
    ''' The rolled channel and angle tables: one entry, in use, with no sizes (the sizes come from
    ''' the table file).
    ''' </summary>
    Public Shared Function SetDefaultRolC() As FileFormat.RolCCtrlxStructure()
        Return {New FileFormat.RolCCtrlxStructure, New FileFormat.RolCCtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}}
    End Function

    Public Shared Function SetDefaultRolL() As FileFormat.RolLCtrlxStructure()
        Return {New FileFormat.RolLCtrlxStructure, New FileFormat.RolLCtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}}
    End Function
    Public Shared Function GetTblConvComnDefaultDataSet() As FileFormat.TblConvComnCtrlxStructure()
        Return {New FileFormat.TblConvComnCtrlxStructure, New FileFormat.TblConvComnCtrlxStructure With {.TblID = 1, .TableName = DefName, .UseFlag = UseOn}}
    End Function

    ''' <summary>
    ''' The high-strength bars known without a table: none (the bar list itself is held by no file),
    ''' so only the placeholder slot.
    ''' </summary>
    Public Shared Function ib() As FileFormat.HIGHBARxStructure()
        Return {New FileFormat.HIGHBARxStructure}
    End Function
    ''' <summary>
    ''' The steel materials known without a table: none (the list itself is held by no file), so
    ''' only the placeholder slot.
    ''' </summary>
    Public Shared Function jxr() As FileFormat.KOZAIxStructure()
        Return {New FileFormat.KOZAIxStructure}
    End Function

    ''' <summary>
    ''' The column bases known without a table: none (the catalogue is held by no file), so only
    ''' the placeholder slot.
    ''' </summary>
    Public Shared Function GetColumnBaseDefaultDataSet() As FileFormat.ColumnBasexStructure()
        Return {New FileFormat.ColumnBasexStructure}
    End Function

#End Region

End Class
