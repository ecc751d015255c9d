Option Strict Off
Option Explicit On

''' <summary>
''' What FromStBridgeAutoConvert.Convert hands the conversion dialog and what it reads back: the
''' options of one conversion (ConvOption) and the shared state of the run (ConvData).
''' </summary>
Public Module StbConvert

    ''' <summary>The options of one conversion, as Convert sets them.</summary>
    Public Class ConvOption
        Public InputFile As String = ""
        Public JobName As String = ""
        Public JobPath As String = ""
        Public JobFullFileName As String = ""
        Public NonConvert_Watu_Flag As Integer
        Public NonConvert_Watu As Double
        Public NonConvert_Satu_Flag As Integer
        Public NonConvert_Satu As Double
        Public CCC2PPP_Flag As Integer
        Public Kaburi_Flag As Integer
        Public SlabOffset_Flag As Integer
        Public YukagumiKeisya_Flag As Integer
        Public GGG_Zofs_Flag As Integer
        Public Hakama_Flag As Integer
        Public Hakama_KEI As String = ""
        Public LevelSet_Flag As Integer
        Public Standard_Level() As Double
        Public Kisokai_Flag As Integer
        Public Kisokai_Height As Integer
        ''' <summary>Set by the conversion when the foundation level does not fit.</summary>
        Public Kisokai_NGmsg As Boolean
        Public MadoKaiko_Flag As Integer
        Public IpponBuzai_Flag As Integer
        Public IpponBuzai_HasiraFugo As String = ""
        Public ColumnIpponBuzai_Flag As Integer
        Public KuiKisoInputType As Integer
        Public GroupingBraceH As Integer
        Public GroupingBraceV As Integer
        ''' <summary>1: a girder's joint lengths are corrected by the column offset at its ends (no caller sets it).</summary>
        Public jointRecal As Integer
        ''' <summary>Which member kinds are converted, by eMatePrior/eJoints_STA index (0: off).</summary>
        Public cnvFromSTB() As Integer
    End Class

    ''' <summary>The state of one conversion run, shared by the caller, the dialog and FromSTB14.</summary>
    Public Class ConvData
        Public Shared ConvSettings As ConvOption
        ''' <summary>The messages of the last run, filled by the dialog when it closes.</summary>
        Public Shared ConvLog As List(Of String)
        Public Shared ConvertResult As Boolean
        Public Shared AutoConvertFlag As Boolean
        Public Shared ConvFormCaption As String = ""
        Public Shared ParentFormFlag As Boolean
        Public Shared ParentFormLeft As Integer
        Public Shared ParentFormTop As Integer
        Public Shared ParentFormWidth As Integer
        Public Shared ParentFormHeight As Integer
        Public Shared AppMode0 As Boolean
        Public Shared AppMode1 As Boolean
        Public Shared AppMode9 As Boolean

        ''' <summary>
        ''' Where one placed member of the kind being converted stands: its index in the ST-Bridge
        ''' member list (STBHaichiInd), its section id, and the mark, section row and floor it gets.
        ''' </summary>
        Public Class GirPosInfo
            Public STBHaichiInd As Integer
            Public STBSectionID As Integer
            Public DefFugo As String = ""
            Public DefSectionNo As Integer
            Public DefST As Integer
            Public GirKIND As String = ""
            ''' <summary>The opening number a wall placement carries (the wall step).</summary>
            Public STBKaikoNo As Integer
            Public Rot As Double
            Public Colmirror As Integer
            ''' <summary>A footing's direction in the file (StbFooting direction, 0 to 7).</summary>
            Public Direction As Integer
        End Class
        ''' <summary>The placed members of the kind being converted, 1-based in the file's member order.</summary>
        Public Shared gGirPos() As GirPosInfo

        ''' <summary>Per ST-Bridge node (by its index in StbNodes): its X, Y and story grid numbers (0: on none) and kind.</summary>
        Public Class NodeAxisInfo
            Public Xpos() As Integer
            Public Ypos() As Integer
            Public Zpos() As Integer
            Public Kind() As Integer
        End Class
    End Class

End Module
