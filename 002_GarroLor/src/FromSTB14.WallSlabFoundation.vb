Option Strict Off
Option Explicit On

' The holders the wall, slab and foundation conversions (FromSTB14.33, .37, .39, .41, .47, .53, .54)
' name that no file holds under those names: each member is this version's own thing under the name
' those files give it (ConvData, ConvLog, JikuTool, the steps' globals), or a hidden text (blank).
Partial Public Module FromSTB14

    ''' <summary>The conversion state FromSTB14.33 reads, under its older names.</summary>
    Private NotInheritable Class GlobalModule
        ''' <summary>The placed members of the kind being converted (the footings): ConvData.gGirPos.</summary>
        Shared ReadOnly Property Fig_DefST As ConvData.GirPosInfo()
            Get
                Return ConvData.gGirPos
            End Get
        End Property
        ''' <summary>The member being read: ConvLog.MemberRec.</summary>
        Shared Property TateBuzai As ConvCommon.ConvLog.MemberLogStructure
            Get
                Return ConvCommon.ConvLog.MemberRec
            End Get
            Set(value As ConvCommon.ConvLog.MemberLogStructure)
                ConvCommon.ConvLog.MemberRec = value
            End Set
        End Property
        ''' <summary>Records the member being read with its message: ConvLog.AddMemberLog.</summary>
        Shared Sub TateBuzaiAdd()
            ConvCommon.ConvLog.AddMemberLog()
        End Sub
        ''' <summary>The one member record type: ConvLog.MemberLogStructure.</summary>
        Class BuzaiInfo
            Inherits ConvCommon.ConvLog.MemberLogStructure
        End Class
        ''' <summary>The grid node (KeiNode index) of an X, Y and story grid number: JikuTool.INDNODE.</summary>
        Shared Function KiSNum(ByVal x As Integer, ByVal y As Integer, ByVal z As Integer) As Integer
            Return JikuTool.INDNODE(x, y, z)
        End Function
        ''' <summary>A bar diameter's 1-based position in the job's bar list (g_aryRebar).</summary>
        Shared Function Kiselemn(ByVal diameter As Integer) As Integer
            Return g_aryRebar(diameter)
        End Function
        ''' <summary>The number format of offsets written to the placement tables (ab.b.aan).</summary>
        Shared ReadOnly Property PosFormat As String
            Get
                Return ab.b.aan
            End Get
        End Property
        ''' <summary>The footing-direction switch the routines test; no file sets it (False, as it starts).</summary>
        Friend Shared kaiteki_flg As Boolean
        ''' <summary>The foundation options of this import (ConvData.ConvSettings).</summary>
        Shared ReadOnly Property KisoKanriFlag As StbConvert.ConvOption
            Get
                Return StbConvert.ConvData.ConvSettings
            End Get
        End Property
    End Class

    ''' <summary>The words FromSTB14.54 matches story, axis and application names against (hidden texts, blank).</summary>
    Private NotInheritable Class Now_App
        NotInheritable Class 言語
            Inherits Global.Queries.HiddenTable
            Shared Function 壁開口未処理() As String
                Return B
            End Function
            Shared Function 床_CG() As String
                Return B
            End Function
            Shared Function 床_CG_EN() As String
                Return B
            End Function
            Shared Function 裏() As String
                Return B
            End Function
            Shared Function 裏_EN() As String
                Return B
            End Function
            NotInheritable Class 施工
                Inherits Global.Queries.HiddenTable
                Shared Function X() As String
                    Return B
                End Function
                Shared Function Y() As String
                    Return B
                End Function
                Shared Function 高さ() As String
                    Return B
                End Function
                Shared Function 表示する() As String
                    Return B
                End Function
                Shared Function 表示する_EN() As String
                    Return B
                End Function
            End Class
        End Class
    End Class

    ''' <summary>
    ''' The words of the steel girder sections (FromSTB14.47): the ST-Bridge 1.4 kind_beam of the
    ''' girders it converts, and the program's own kinds, marks and messages (hidden texts, blank).
    ''' </summary>
    Private NotInheritable Class ConvStr
        Inherits Global.Queries.HiddenTable
        ''' <summary>StbSecBeam_S kind_beam of a girder (ST-Bridge 1.4: GIRDER or BEAM).</summary>
        Shared Function StrKindBeamTarget() As String
            Return "GIRDER"
        End Function
        ''' <summary>The job's use flag of a table row in force.</summary>
        Shared Function StrUseFlagOn() As String
            Return Global.Queries.SqlQueryText.UseFlagOn
        End Function
        Shared Function StrCantiMsgDiff() As String
            Return B
        End Function
        Shared Function StrCantiMsgHead() As String
            Return B
        End Function
        Shared Function StrCantiMsgSame() As String
            Return B
        End Function
        Shared Function StrFugoHeadFrom() As String
            Return B
        End Function
        Shared Function StrFugoHeadPrefix() As String
            Return B
        End Function
        Shared Function StrFugoHeadTo() As String
            Return B
        End Function
        Shared Function StrGirderFloorName() As String
            Return B
        End Function
        Shared Function StrKindCanti() As String
            Return B
        End Function
        Shared Function StrKindCommon() As String
            Return B
        End Function
        Shared Function StrKindFGirder1() As String
            Return B
        End Function
        Shared Function StrKindFGirder2() As String
            Return B
        End Function
        Shared Function StrKindGirder1() As String
            Return B
        End Function
        Shared Function StrKindGirder2() As String
            Return B
        End Function
        Shared Function StrKindKiso() As String
            Return B
        End Function
        Shared Function StrKindKisoCanti() As String
            Return B
        End Function
        Shared Function StrMirrorSuffix() As String
            Return B
        End Function
        Shared Function StrRenameMsg1() As String
            Return B
        End Function
        Shared Function StrRenameMsg2() As String
            Return B
        End Function
        Shared Function StrTypeDiff() As String
            Return B
        End Function
        Shared Function StrTypeSame() As String
            Return B
        End Function
        Shared Function StrUpdownBeam() As String
            Return B
        End Function
        Shared Function StrUpdownFoundation() As String
            Return B
        End Function
    End Class

    ''' <summary>
    ''' The wall and parapet section step's state (FromSTB14.37) under its older names: the section
    ''' being converted and its log (ConvLog.SecLog, AddSecLog), the error list (ConvLog.ErrorList),
    ''' the options (ConvData.ConvSettings), and the placements it gives each wall (aW_Haichi, read
    ''' back by the wall step as dbx.WallBuzai) and each parapet (ab.b.aap).
    ''' </summary>
    Private NotInheritable Class SCsimai
        NotInheritable Class Sims
            ''' <summary>The section record type of the log: ConvLog.SecLogStructure.</summary>
            Class ClsErrMes
                Inherits ConvCommon.ConvLog.SecLogStructure
            End Class
            Shared Property Err_Mes As ConvCommon.ConvLog.SecLogStructure
                Get
                    Return ConvCommon.ConvLog.SecLog
                End Get
                Set(value As ConvCommon.ConvLog.SecLogStructure)
                    ConvCommon.ConvLog.SecLog = value
                End Set
            End Property
            Shared ReadOnly Property Err_List As List(Of String)
                Get
                    Return ConvCommon.ConvLog.ErrorList
                End Get
            End Property
            Shared ReadOnly Property ConvSetting As StbConvert.ConvOption
                Get
                    Return StbConvert.ConvData.ConvSettings
                End Get
            End Property
            ''' <summary>Each wall of the file (1-based, in StbWalls order): its section, mark and section row.</summary>
            Friend Shared aW_Haichi() As ConvData.GirPosInfo
            ''' <summary>Each parapet of the file (1-based): ab.b.aap, which the parapet step reads.</summary>
            Shared Property aP_Haichi As ConvData.GirPosInfo()
                Get
                    Return ab.b.aap
                End Get
                Set(value As ConvData.GirPosInfo())
                    ab.b.aap = value
                End Set
            End Property
        End Class
    End Class

    ''' <summary>Records the section being converted (SecLog) with its message: ConvLog.AddSecLog.</summary>
    Private Sub SimaiErrorMessage(ByVal kind As Integer)
        ConvCommon.ConvLog.AddSecLog(kind)
    End Sub

    ''' <summary>The wall step's state (FromSTB14.41) under its older names.</summary>
    Private NotInheritable Class dbx
        ''' <summary>The grid node (KeiNode index) of an X, Y and story grid number: JikuTool.INDNODE.</summary>
        Shared Function DxWTbl1(ByVal x As Integer, ByVal y As Integer, ByVal z As Integer) As Integer
            Return JikuTool.INDNODE(x, y, z)
        End Function
        ''' <summary>The wall openings converted so far: ab.b.aaq.</summary>
        Shared Property Door As ab.b.ci()
            Get
                Return ab.b.aaq
            End Get
            Set(value As ab.b.ci())
                ab.b.aaq = value
            End Set
        End Property
        Class DoorData
            Inherits ab.b.ci
        End Class
        ''' <summary>The options of this import (ConvData.ConvSettings).</summary>
        Shared ReadOnly Property dbox1 As StbConvert.ConvOption
            Get
                Return StbConvert.ConvData.ConvSettings
            End Get
        End Property
        ''' <summary>The wall being read: ConvLog.MemberRec.</summary>
        Shared Property WallDatas As ConvCommon.ConvLog.MemberLogStructure
            Get
                Return ConvCommon.ConvLog.MemberRec
            End Get
            Set(value As ConvCommon.ConvLog.MemberLogStructure)
                ConvCommon.ConvLog.MemberRec = value
            End Set
        End Property
        Class WallDataStruct
            Inherits ConvCommon.ConvLog.MemberLogStructure
        End Class
        Shared Sub WallDatasList()
            ConvCommon.ConvLog.AddMemberLog()
        End Sub
        ''' <summary>The placements the wall section step gave each wall (SCsimai.Sims.aW_Haichi).</summary>
        Shared ReadOnly Property WallBuzai As ConvData.GirPosInfo()
            Get
                Return SCsimai.Sims.aW_Haichi
            End Get
        End Property
    End Class

End Module
