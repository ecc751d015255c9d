Option Strict Off
Option Explicit On

Imports GarroLor.FileFormat

' The state of one ST-Bridge 1.4 import that OnStb14Clicked and its steps share, and the names they
' give the conversion's options.
Partial Public Module FromSTB14

    ' The model OnStb14Clicked reads (stb14), under the names the other files give it.
    Private ReadOnly Property StbDocument As STBclass14
        Get
            Return stb14
        End Get
    End Property
    Private ReadOnly Property stb As STBclass14
        Get
            Return stb14
        End Get
    End Property
    Private ReadOnly Property StbData As STBclass14
        Get
            Return stb14
        End Get
    End Property
    Private ReadOnly Property StbFile As STBclass14
        Get
            Return stb14
        End Get
    End Property
    Private ReadOnly Property StbModel As STBclass14.StbModelClass
        Get
            Return stb14.StbModel
        End Get
    End Property

    ''' <summary>Grid numbers of each ST-Bridge node, set by FromSTB14_Nodes.</summary>
    Private NodeAxes As ConvData.NodeAxisInfo
    ''' <summary>The grid points (ab.b.node) under the name StbToKeiNode gives them.</summary>
    Private ReadOnly Property KeiPoint As ab.b.cf(,,)
        Get
            Return ab.b.node
        End Get
    End Property

    ''' <summary>
    ''' Joint numbers whose index i lines up with JobData.CJTSTA(i) (filled by CheckColJoGs). Slot 0
    ''' is unused.
    ''' </summary>
    Private columnJointIds() As Integer
    ''' <summary>
    ''' beamJointIds is matched against JointSTA, and its index also reads JobData.GJTSTA, so both must
    ''' stay in the same order.
    ''' </summary>
    Private beamJointIds() As Integer
    ''' <summary>
    ''' When False, every placed beam takes the first-pass result and the mirror pass is
    ''' skipped. No file sets it.
    ''' </summary>
    Private isMirrorUse As Boolean
    ''' <summary>The running GID of the placement records, counted across every member kind.</summary>
    Private placementGid As Integer

    ''' <summary>
    ''' The conversion's switches and lists under the names FromSTB14.Materials gives them: the rebar
    ''' grades the job accepts (hidden data).
    ''' </summary>
    Private NotInheritable Class modDefine
        Inherits Global.Queries.HiddenTable
        ''' <summary>Set once a rebar grade of the file is taken; nothing reads it.</summary>
        Friend Shared MAXflag As Boolean
        Friend Shared ReadOnly rebar_strs1 As String() = {B}
    End Class

    ''' <summary>The defaults and table names the material steps use (hidden texts).</summary>
    Private NotInheritable Class BaseSettingData
        NotInheritable Class Calc
            Inherits Global.Queries.HiddenTable
            Shared ReadOnly Property RebarStrength$ = B
            Shared ReadOnly Property ConcreteN$ = B
            Shared ReadOnly Property ConcreteShu$ = B
            Shared ReadOnly Property ConcreteShuS$ = B
            Shared ReadOnly Property ConcreteShuG$ = B
            Shared ReadOnly Property SteelSectionRolledH$ = B
            Shared ReadOnly Property SteelSectionBuildHLib$ = B
            Shared ReadOnly Property SteelStiffnessOption$ = B
        End Class
    End Class

    ''' <summary>The job's standard bar of one diameter (slot i of MateRebarStd): its diameter and grade.</summary>
    Private Sub SetMateRebarStd(ByVal i As Integer, ByVal diameter As String, ByVal grade As String)
        JobData.MateRebarStd(i).TKSTD.BarKei = diameter
        JobData.MateRebarStd(i).TKSTD.BarMate = grade
    End Sub

    ''' <summary>The messages of the import, handed to ConvData.ConvLog by the dialog.</summary>
    Friend g_strErrMsg As List(Of String)
    ''' <summary>True once every step of the import has run.</summary>
    Friend g_ImportComplete As Boolean

    ' Which program wrote the file (from StbCommon.app_name).
    Private g_STB_APP As Boolean
    Private g_KJY_APP As Boolean
    Private g_EXT_APP As Boolean

    ' Tables read from the job and system files for the member conversions.
    Friend g_aryKozai() As KOZAIxStructure
    Friend g_aryHighQualityBar() As HIGHBARxStructure
    Friend g_aryColumnBase() As ColumnBasexStructure
    Friend g_aryColumnBaseUser() As ColumnBasexStructure
    ''' <summary>Bar diameter to its 1-based position in BasicTool.RebarDiameterList.</summary>
    Friend g_aryRebar() As Integer
    Private g_aryNewkabe() As NewKabe
    Friend g_HasKozai_asParts As Boolean
    Friend g_HasHighBar_asParts As Boolean
    ' Spans between neighbouring X axes, Y axes and stories, 1-based (KEI002).
    Private g_dblXSpan() As Double
    Private g_dblYSpan() As Double
    Private g_dblZSpan() As Double

    ''' <summary>Axes with no name in the file, hidden in the job (DWTHIDE).</summary>
    Private JikuHide As DWTHIDExStructure

    ' Files of the import: the work copies in MyWork, then the job folder chosen.
    Private DataPath As String = ""
    Private HistoryFile As String = ""
    Private RealJobFile As String = ""
    Private RealHistoryFile As String = ""
    Private RealJobFile_HAIGID As Boolean
    Private ReadOnly Const_DirectorySeparator As String = IO.Path.DirectorySeparatorChar

    ''' <summary>The DB readers' and writers' success code.</summary>
    Private Const DB_ERR_OK As Integer = 0

    ' Slots of GaugeTitle while the job header is read.
    Private Const G1_Kei001 As Integer = 1
    Private Const G2_DWTNAME As Integer = 2
    Private Const G3_ConvertCData As Integer = 3

    ''' <summary>ST-Bridge 1.4 story kind of a basement floor (StbStory kind).</summary>
    Private Const STBKIND_CHIKA As String = "BASEMENT"

    ''' <summary>
    ''' The slots of ConvOption.cnvFromSTB: which member kinds are converted. The steps each slot
    ''' runs name the kind where the slot's name does not: Wall_Foundation the beams (StbBeams),
    ''' Shear_Wall the walls, Wall the slabs.
    ''' </summary>
    Private Enum eMatePrior
        Column = 1
        Girder = 2
        Foundation = 3
        Wall_Foundation = 4
        Shear_Wall = 5
        Wall = 6
        BRACE = 7
    End Enum
    Private Enum eJoints_STA
        Column_Girder = 8
    End Enum

    ''' <summary>
    ''' The figure codes of a column section's StbSecFigure.StbSecFigureType: 1 a rectangle, 2 a
    ''' circle (FromSTB14.FoundationColumnsAsColumns reads 2 as a pipe column).
    ''' </summary>
    Private Enum STBSecFigureType
        Rect = 1
        Circle = 2
    End Enum

    ''' <summary>Which column-base table is read: the common one or the user's own.</summary>
    Friend Enum Kouhou
        Common = 0
        User = 1
    End Enum

    ''' <summary>An axis pair of a column: declared by OnStb14Clicked's module, used by no step.</summary>
    Private Class S_JIKU
    End Class

    ''' <summary>A wall added by the shear-wall conversion.</summary>
    Private Class NewKabe
    End Class

    Private GaugeCnt As Integer

#Region "変更履歴の追加"

    ''' <summary>
    ''' 変更履歴の追加_要素の追加
    ''' </summary>
    Private Sub AddMENUONOFF(ByVal No As Integer, Optional ByVal setcode As Integer = 1)
        GaugeCnt = GaugeCnt + 1
        ' Entries start at index 1, after OnStb14Clicked's default entry in slot 0, and are written
        ' to MENUONOFF with it. GaugeCnt counts the entries, and each call copies the whole array
        ' to grow it by one.
        ReDim Preserve topFloor(GaugeCnt)
        topFloor(GaugeCnt) = New FileFormat.MENUONOFFxStructure With {.MenuName = CStr(No), .Entered = setcode}
    End Sub
#End Region

End Module
