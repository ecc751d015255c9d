Option Strict Off
Option Explicit On

''' <summary>
''' The members of BasicTool that its callers use and BasicTool.vb does not hold. SQL, table and
''' column text of the job and system tables (hidden, like Queries.SqlQueryText) is a blank
''' placeholder; the rest carry their working value.
''' </summary>
Partial Public Class BasicTool

#Region "設定・作業フォルダ"
    ''' <summary>Extension of the settings file written by XmlSerializer.</summary>
    Friend Const XmlExt = ".xml"
    ''' <summary>Folder under the application-data folder made for the tool (ToolName).</summary>
    Friend Const AppDataFolder = "\" & ToolName
    ''' <summary>Default system table file (in My Documents) when none is set: ToolName and SystemExtension.</summary>
    Friend Const TableFileName = ToolName & SystemExtension
    ''' <summary>Registry key and value that switch on the software-centre functions (absent: off).</summary>
    Private Const SCKEY = "HKEY_CURRENT_USER\Software\" & ToolName
    ''' <summary>
    ''' Both SCKEY and LICENSE_SC are Private constants, so only members of BasicTool can read them.
    ''' SCKEY is joined from ToolName at compile time, so a change to ToolName also moves the
    ''' registry key.
    ''' </summary>
    Private Const LICENSE_SC = "SoftwareCenter"
    ''' <summary>Work folder where conversions write the job; the add-in sets it.</summary>
    Public Shared MyWork As String = ""
#End Region

#Region "変換・チェック"
    ''' <summary>Mark of a real storey or axis, and of a dummy one.</summary>
    Friend Const Kara = ""
    ''' <summary>
    ''' Dummy holds the literal text DAMMY, spelled as it stands. As a Const, its value is copied
    ''' into each use when compiled, so every comparison against it sees exactly that text.
    ''' </summary>
    Friend Const Dummy = "DAMMY"
    ''' <summary>Node offset flag of a converted node (hidden text).</summary>
    Friend Const YellowLine = ""
    ''' <summary>app_name of ST-Bridge files this product wrote itself (hidden text).</summary>
    Friend Const Titleee = ""
    ''' <summary>Largest span count a job may hold in X, Y and Z.</summary>
    Friend Const MaxSpanX As Integer = 99
    ''' <summary>
    ''' Y and Z share the X limit of 99, the largest count that fits in two digits.
    ''' </summary>
    Friend Const MaxSpanY As Integer = 99
    Friend Const MaxSpanZ As Integer = 99
    ''' <summary>Set when polygons were changed and must be written back.</summary>
    Friend Shared PolygonChangeFlag As Boolean
    Friend Shared lp As Boolean

    ''' <summary>
    ''' Nominal diameters of deformed bars (JIS G 3112), as named in sections: a letter, then the
    ''' diameter. With fz the list starts with an empty entry.
    ''' </summary>
    Public Shared ReadOnly Property RebarDiameterList(Optional fz As Boolean = False) As List(Of String)
        Get
            ' Each Get builds a fresh list, so a caller may add, remove or sort entries without
            ' changing what the next caller receives.
            Dim l As New List(Of String)
            ' With fz True the empty entry is added first, so it sits at index 0 and every
            ' diameter moves up by one: D10 is at index 1 without fz and at index 2 with it.
            If (fz) Then
                l.Add("")
            End If
            ' There are thirteen sizes in ascending order from D6 to D51, so the list holds 13
            ' entries without fz and 14 with it. D51 is always the last entry.
            l.AddRange({"D6", "D10", "D13", "D16", "D19", "D22", "D25", "D29", "D32", "D35", "D38", "D41", "D51"})
            Return l
        End Get
    End Property
#End Region

#Region "画面"
    ''' <summary>Warning box with an OK button.</summary>
    Public Shared Sub WarningMessage(Title As String, Msg As String)
        ' MessageBox.Show takes the text before the caption, so Msg and Title are passed in the
        ' reverse of this method's own parameter order. The call blocks until the box is closed,
        ' and its DialogResult is dropped.
        MessageBox.Show(Msg, Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub
    ''' <summary>Icon of the tool's forms (no art: the default icon).</summary>
    Public Shared ReadOnly Property FormIcon As Drawing.Icon
        Get
            ' Callers receive Nothing, so code that reads members of this icon, rather than only
            ' assigning it, must test for Nothing first.
            Return Nothing
        End Get
    End Property

    Partial Public Class GaugeProgress
        ''' <summary>
        ''' This is a Private Const, so it is fixed at compile time and only members of
        ''' GaugeProgress can read it.
        ''' </summary>
        Private Const gaugePictureBoxThisName As String = "gaugePictureBox"
    End Class

    Partial Public Class DevelopmentFlag
        ''' <summary>
        ''' Each flag in DevelopmentFlag is a Shared ReadOnly property whose Get returns the
        ''' constant True and keeps no stored state. Every test of any of them therefore takes the
        ''' True path, and nothing at run time can turn one off; only editing its Get does.
        ''' </summary>
        Public Shared ReadOnly Property ToriJikuHidden As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property ToriJikuOffset As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property BeamBraceKozaiTypeAdded As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property FFFstaSS7typeAdded As Boolean
            Get
                Return True
            End Get
        End Property
        Public Shared ReadOnly Property GirderJointOsaeColumnCore As Boolean
            Get
                Return True
            End Get
        End Property
    End Class
#End Region

#Region "テーブル・SQL (hidden text: blank)"
    ''' <summary>
    ''' These are Shared ReadOnly fields, not Const: each gets its value once when the shared fields
    ''' of BasicTool are initialised and cannot be reassigned afterwards. Being Friend, they are
    ''' visible only inside this assembly. They are sorted by name, with numbered ones in number
    ''' order, so their order says nothing about how any SQL text is put together.
    ''' </summary>
    Friend Shared ReadOnly DBSqlInsertDefTbl As String = ""
    Friend Shared ReadOnly DBSqlInsertInto As String = ""
    ''' <summary>
    ''' The DBSqlInsert, DBSqlInsertParam and DBSqlInsertValue names each carry the same four tails,
    ''' DefTbl, TblID, TblName and UseFlag, giving three parallel sets of four. DBSqlInsert also has
    ''' Into, Value and Values.
    ''' </summary>
    Friend Shared ReadOnly DBSqlInsertParamDefTbl As String = ""
    Friend Shared ReadOnly DBSqlInsertParamTblID As String = ""
    Friend Shared ReadOnly DBSqlInsertParamTblName As String = ""
    Friend Shared ReadOnly DBSqlInsertParamUseFlag As String = ""
    Friend Shared ReadOnly DBSqlInsertTblID As String = ""
    Friend Shared ReadOnly DBSqlInsertTblName As String = ""
    Friend Shared ReadOnly DBSqlInsertUseFlag As String = ""
    Friend Shared ReadOnly DBSqlInsertValue As String = ""
    Friend Shared ReadOnly DBSqlInsertValueDefTbl As String = ""
    Friend Shared ReadOnly DBSqlInsertValueTblID As String = ""
    Friend Shared ReadOnly DBSqlInsertValueTblName As String = ""
    Friend Shared ReadOnly DBSqlInsertValueUseFlag As String = ""
    Friend Shared ReadOnly DBSqlInsertValues As String = ""
    Friend Shared ReadOnly DBSqlLimit1 As String = ""
    Friend Shared ReadOnly DBSqlSelect As String = ""
    Friend Shared ReadOnly DBSqlSelectAll As String = ""
    Friend Shared ReadOnly DBSqlWhere As String = ""
    Friend Shared ReadOnly DBSqlWhereEnd As String = ""
    ''' <summary>
    ''' EstDrawBaseSeko has a Name field and a SystemTable/UserTable pair. The EstSekoTag fields
    ''' that follow repeat that System/User pairing for seven tags: Kaikou, Kiso, RcHari, SHari,
    ''' Slab, Tag and Teiban.
    ''' </summary>
    Friend Shared ReadOnly EstDrawBaseSekoName As String = ""
    Friend Shared ReadOnly EstDrawBaseSekoSystemTable As String = ""
    Friend Shared ReadOnly EstDrawBaseSekoUserTable As String = ""
    Friend Shared ReadOnly EstDrawDanmen As String = ""
    Friend Shared ReadOnly EstDrawFuse As String = ""
    Friend Shared ReadOnly EstSekoTagKaikouSystemTable As String = ""
    Friend Shared ReadOnly EstSekoTagKaikouUserTable As String = ""
    Friend Shared ReadOnly EstSekoTagKisoSystemTable As String = ""
    Friend Shared ReadOnly EstSekoTagKisoUserTable As String = ""
    Friend Shared ReadOnly EstSekoTagRcHariSystemTable As String = ""
    Friend Shared ReadOnly EstSekoTagRcHariUserTable As String = ""
    Friend Shared ReadOnly EstSekoTagSHariSystemTable As String = ""
    Friend Shared ReadOnly EstSekoTagSHariUserTable As String = ""
    Friend Shared ReadOnly EstSekoTagSlabSystemTable As String = ""
    Friend Shared ReadOnly EstSekoTagSlabUserTable As String = ""
    Friend Shared ReadOnly EstSekoTagTagSystemTable As String = ""
    Friend Shared ReadOnly EstSekoTagTagUserTable As String = ""
    Friend Shared ReadOnly EstSekoTagTeibanSystemTable As String = ""
    Friend Shared ReadOnly EstSekoTagTeibanUserTable As String = ""
    ''' <summary>
    ''' The InValue and Value names share the tails SysName, TableName, Text and UseFlag, so the two
    ''' sets line up field by field on those four. Value also has DBVer and a run of ValueText
    ''' fields.
    ''' </summary>
    Friend Shared ReadOnly InValueSysName As String = ""
    Friend Shared ReadOnly InValueTableName As String = ""
    Friend Shared ReadOnly InValueText As String = ""
    Friend Shared ReadOnly InValueUseFlag As String = ""
    ''' <summary>
    ''' SqlColumnFirst is separate from the sixteen numbered SqlColumnSet fields (1 to 16) and the
    ''' two SqlColumnTag fields. The numbers are part of the names only, with no array behind them,
    ''' so a seventeenth set needs a new field.
    ''' </summary>
    Friend Shared ReadOnly SqlColumnFirst As String = ""
    Friend Shared ReadOnly SqlColumnSet1 As String = ""
    Friend Shared ReadOnly SqlColumnSet2 As String = ""
    Friend Shared ReadOnly SqlColumnSet3 As String = ""
    Friend Shared ReadOnly SqlColumnSet4 As String = ""
    Friend Shared ReadOnly SqlColumnSet5 As String = ""
    Friend Shared ReadOnly SqlColumnSet6 As String = ""
    Friend Shared ReadOnly SqlColumnSet7 As String = ""
    Friend Shared ReadOnly SqlColumnSet8 As String = ""
    Friend Shared ReadOnly SqlColumnSet9 As String = ""
    Friend Shared ReadOnly SqlColumnSet10 As String = ""
    Friend Shared ReadOnly SqlColumnSet11 As String = ""
    Friend Shared ReadOnly SqlColumnSet12 As String = ""
    Friend Shared ReadOnly SqlColumnSet13 As String = ""
    Friend Shared ReadOnly SqlColumnSet14 As String = ""
    Friend Shared ReadOnly SqlColumnSet15 As String = ""
    Friend Shared ReadOnly SqlColumnSet16 As String = ""
    Friend Shared ReadOnly SqlColumnTag1 As String = ""
    Friend Shared ReadOnly SqlColumnTag2 As String = ""
    Friend Shared ReadOnly SystemFile As String = ""
    Friend Shared ReadOnly TableName As String = ""
    Friend Shared ReadOnly TableVersion As String = ""
    Friend Shared ReadOnly TblID As String = ""
    Friend Shared ReadOnly UseFlag As String = ""
    Friend Shared ReadOnly ValueDBVer As String = ""
    Friend Shared ReadOnly ValueSysName As String = ""
    Friend Shared ReadOnly ValueTableName As String = ""
    Friend Shared ReadOnly ValueText As String = ""
    Friend Shared ReadOnly ValueTextEnd As String = ""
    Friend Shared ReadOnly ValueTextSekoTagEnd As String = ""
    Friend Shared ReadOnly ValueTextTableName As String = ""
    Friend Shared ReadOnly ValueTextTableVersion As String = ""
    Friend Shared ReadOnly ValueTextUseFlag As String = ""
    Friend Shared ReadOnly ValueUseFlag As String = ""
    ''' <summary>
    ''' maxOneRead, x3BetuEnd and x4BetuEnd begin in lower case and so sort after every upper-case
    ''' name in ordinal order, which puts them at the end of the list.
    ''' </summary>
    Friend Shared ReadOnly maxOneRead As String = ""
    Friend Shared ReadOnly x3BetuEnd As String = ""
    Friend Shared ReadOnly x4BetuEnd As String = ""
    ''' <summary>SQL fragments of the job tables (hidden text: blank).</summary>
    Friend Class COMMON
        ''' <summary>
        ''' COMMON groups its fields by the prefixes COL, INS, SM, TBL and VAL, each followed by a
        ''' column tail such as BB, HH, KEI, MM, PIT, RR, T1, T2, TF, TW or TYP. The families do not
        ''' all hold the same tails, so check each one before assuming a counterpart exists.
        ''' </summary>
        Friend Shared ReadOnly ACTIVEFLAG As String = ""
        Friend Shared ReadOnly ARID As String = ""
        ''' <summary>
        ''' The BRSHAPE fields carry P1 to P5 only, matching the COLSHAPEP, INSP, TBLP and VALP
        ''' runs; the SM family has no P1 to P5 field at all.
        ''' </summary>
        Friend Shared ReadOnly BRSHAPEP1 As String = ""
        Friend Shared ReadOnly BRSHAPEP2 As String = ""
        Friend Shared ReadOnly BRSHAPEP3 As String = ""
        Friend Shared ReadOnly BRSHAPEP4 As String = ""
        Friend Shared ReadOnly BRSHAPEP5 As String = ""
        ''' <summary>
        ''' The COL family puts SHAPE before its shape tails (COLSHAPEBB, COLSHAPEP1), where INS,
        ''' TBL and VAL use the bare tail (INSBB, TBLP1). Of the five families, only COL, INS and
        ''' TBL carry ACTIVEFLAG.
        ''' </summary>
        Friend Shared ReadOnly COLACTIVEFLAG As String = ""
        Friend Shared ReadOnly COLBKEI As String = ""
        Friend Shared ReadOnly COLBN As String = ""
        Friend Shared ReadOnly COLBND As String = ""
        Friend Shared ReadOnly COLFUGO As String = ""
        Friend Shared ReadOnly COLKIND As String = ""
        Friend Shared ReadOnly COLPIT As String = ""
        Friend Shared ReadOnly COLSHAPEBB As String = ""
        Friend Shared ReadOnly COLSHAPEHH As String = ""
        Friend Shared ReadOnly COLSHAPEKEI As String = ""
        Friend Shared ReadOnly COLSHAPEMM As String = ""
        Friend Shared ReadOnly COLSHAPEP1 As String = ""
        Friend Shared ReadOnly COLSHAPEP2 As String = ""
        Friend Shared ReadOnly COLSHAPEP3 As String = ""
        Friend Shared ReadOnly COLSHAPEP4 As String = ""
        Friend Shared ReadOnly COLSHAPEP5 As String = ""
        Friend Shared ReadOnly COLSHAPERR As String = ""
        Friend Shared ReadOnly COLSHAPETF As String = ""
        Friend Shared ReadOnly COLSHAPETW As String = ""
        Friend Shared ReadOnly COLT1 As String = ""
        Friend Shared ReadOnly COLT2 As String = ""
        Friend Shared ReadOnly COLTYP As String = ""
        Friend Shared ReadOnly COMRADIOTEXT1 As String = ""
        Friend Shared ReadOnly COMSMBRNO As String = ""
        Friend Shared ReadOnly COMSMID As String = ""
        Friend Shared ReadOnly COMSMSECMID As String = ""
        ''' <summary>
        ''' The DELETE, SELECT and UPDATE fragments come as named pieces (DELETESTA, DELETEFROM,
        ''' DELETEEND; SELECTSTA, SELECTALL; UPDATETABLE, UPDATEEND), listed here by name rather
        ''' than in any joining order.
        ''' </summary>
        Friend Shared ReadOnly DELETEEND As String = ""
        Friend Shared ReadOnly DELETEFROM As String = ""
        Friend Shared ReadOnly DELETESTA As String = ""
        Friend Shared ReadOnly FULLKIND As String = ""
        Friend Shared ReadOnly HYPOF As String = ""
        Friend Shared ReadOnly HYPON As String = ""
        Friend Shared ReadOnly INSACTIVEFLAG As String = ""
        Friend Shared ReadOnly INSBB As String = ""
        Friend Shared ReadOnly INSBKEI As String = ""
        Friend Shared ReadOnly INSBN As String = ""
        Friend Shared ReadOnly INSBND As String = ""
        Friend Shared ReadOnly INSHH As String = ""
        Friend Shared ReadOnly INSKEI As String = ""
        Friend Shared ReadOnly INSMM As String = ""
        Friend Shared ReadOnly INSP1 As String = ""
        Friend Shared ReadOnly INSP2 As String = ""
        Friend Shared ReadOnly INSP3 As String = ""
        Friend Shared ReadOnly INSP4 As String = ""
        Friend Shared ReadOnly INSP5 As String = ""
        Friend Shared ReadOnly INSPIT As String = ""
        Friend Shared ReadOnly INSRR As String = ""
        Friend Shared ReadOnly INST1 As String = ""
        Friend Shared ReadOnly INST2 As String = ""
        Friend Shared ReadOnly INSTF As String = ""
        Friend Shared ReadOnly INSTW As String = ""
        Friend Shared ReadOnly INSTYP As String = ""
        Friend Shared ReadOnly SELECTALL As String = ""
        Friend Shared ReadOnly SELECTSTA As String = ""
        ''' <summary>
        ''' SM carries KIND2 where COL, TBL and VAL carry KIND. SM, COL and VAL carry FUGO where TBL
        ''' carries IDFUGO and BRNO instead.
        ''' </summary>
        Friend Shared ReadOnly SMBKEI As String = ""
        Friend Shared ReadOnly SMBN As String = ""
        Friend Shared ReadOnly SMBND As String = ""
        Friend Shared ReadOnly SMFUGO As String = ""
        Friend Shared ReadOnly SMKIND2 As String = ""
        Friend Shared ReadOnly SMPIT As String = ""
        Friend Shared ReadOnly SMSHAPEBB As String = ""
        Friend Shared ReadOnly SMSHAPEHH As String = ""
        Friend Shared ReadOnly SMSHAPEKEI As String = ""
        Friend Shared ReadOnly SMSHAPEMM As String = ""
        Friend Shared ReadOnly SMSHAPERR As String = ""
        Friend Shared ReadOnly SMSHAPETF As String = ""
        Friend Shared ReadOnly SMSHAPETW As String = ""
        Friend Shared ReadOnly SMT1 As String = ""
        Friend Shared ReadOnly SMT2 As String = ""
        Friend Shared ReadOnly SMTYP As String = ""
        Friend Shared ReadOnly STAPRE As String = ""
        Friend Shared ReadOnly STATAIL As String = ""
        Friend Shared ReadOnly STBPRE As String = ""
        Friend Shared ReadOnly TBLACTIVEFLAG As String = ""
        Friend Shared ReadOnly TBLBB As String = ""
        Friend Shared ReadOnly TBLBKEI As String = ""
        Friend Shared ReadOnly TBLBN As String = ""
        Friend Shared ReadOnly TBLBND As String = ""
        Friend Shared ReadOnly TBLBRNO As String = ""
        Friend Shared ReadOnly TBLHH As String = ""
        Friend Shared ReadOnly TBLIDFUGO As String = ""
        Friend Shared ReadOnly TBLKEI As String = ""
        Friend Shared ReadOnly TBLKIND As String = ""
        Friend Shared ReadOnly TBLMM As String = ""
        Friend Shared ReadOnly TBLP1 As String = ""
        Friend Shared ReadOnly TBLP2 As String = ""
        Friend Shared ReadOnly TBLP3 As String = ""
        Friend Shared ReadOnly TBLP4 As String = ""
        Friend Shared ReadOnly TBLP5 As String = ""
        Friend Shared ReadOnly TBLPIT As String = ""
        Friend Shared ReadOnly TBLRR As String = ""
        Friend Shared ReadOnly TBLT1 As String = ""
        Friend Shared ReadOnly TBLT2 As String = ""
        Friend Shared ReadOnly TBLTF As String = ""
        Friend Shared ReadOnly TBLTW As String = ""
        Friend Shared ReadOnly TBLTYP As String = ""
        Friend Shared ReadOnly UPDATEEND As String = ""
        Friend Shared ReadOnly UPDATETABLE As String = ""
        ''' <summary>
        ''' VAL adds ID and VALUESMID beside its column tails, while INS has no ID field.
        ''' </summary>
        Friend Shared ReadOnly VALBB As String = ""
        Friend Shared ReadOnly VALBKEI As String = ""
        Friend Shared ReadOnly VALBN As String = ""
        Friend Shared ReadOnly VALBND As String = ""
        Friend Shared ReadOnly VALFUGO As String = ""
        Friend Shared ReadOnly VALHH As String = ""
        Friend Shared ReadOnly VALID As String = ""
        Friend Shared ReadOnly VALKEI As String = ""
        Friend Shared ReadOnly VALKIND As String = ""
        Friend Shared ReadOnly VALMM As String = ""
        Friend Shared ReadOnly VALP1 As String = ""
        Friend Shared ReadOnly VALP2 As String = ""
        Friend Shared ReadOnly VALP3 As String = ""
        Friend Shared ReadOnly VALP4 As String = ""
        Friend Shared ReadOnly VALP5 As String = ""
        Friend Shared ReadOnly VALPIT As String = ""
        Friend Shared ReadOnly VALRR As String = ""
        Friend Shared ReadOnly VALT1 As String = ""
        Friend Shared ReadOnly VALT2 As String = ""
        Friend Shared ReadOnly VALTF As String = ""
        Friend Shared ReadOnly VALTW As String = ""
        Friend Shared ReadOnly VALTYP As String = ""
        Friend Shared ReadOnly VALUESMID As String = ""
        Friend Shared ReadOnly WHEREEQ As String = ""
    End Class
    ''' <summary>column names of the job tables (hidden text: blank).</summary>
    Friend Class COLUMNAME
        ''' <summary>
        ''' COLUMNAME, SBKIND and DBString are nested Friend classes holding only Shared ReadOnly
        ''' fields, so they need no instance. Each field is reached through the class names, as in
        ''' BasicTool.SBKIND.GS.
        ''' </summary>
        Friend Shared ReadOnly APNKETA As String = ""
        Friend Shared ReadOnly SBBSPARAMETER As String = ""
    End Class
    ''' <summary>kind values of the job tables (hidden text: blank).</summary>
    Friend Class SBKIND
        Friend Shared ReadOnly GS As String = ""
        Friend Shared ReadOnly SBBS As String = ""
    End Class
    ''' <summary>table and field names of the job tables (hidden text: blank).</summary>
    Friend Class DBString
        ''' <summary>
        ''' The four Common fields, TableName, TblID, UseFlag and Ver, follow the TableName, TblID,
        ''' UseFlag and TableVersion names in the outer field list.
        ''' </summary>
        Friend Shared ReadOnly CommonTableName As String = ""
        Friend Shared ReadOnly CommonTblID As String = ""
        Friend Shared ReadOnly CommonUseFlag As String = ""
        Friend Shared ReadOnly CommonVer As String = ""
        Friend Shared ReadOnly EstDanGListSlab As String = ""
        ''' <summary>
        ''' Each field after EstDanGListSlab takes its name plus an underscore and a tail, so
        ''' renaming that prefix means renaming every one of them.
        ''' </summary>
        Friend Shared ReadOnly EstDanGListSlab_Fugo As String = ""
        Friend Shared ReadOnly EstDanGListSlab_KIND As String = ""
        Friend Shared ReadOnly EstDanGListSlab_Kai As String = ""
        Friend Shared ReadOnly EstDanGListSlab_OrderNo As String = ""
        ''' <summary>
        ''' The SlabAtu, SlabLevel, TeibanAtu and TeibanLevel tails come only in L and R pairs.
        ''' </summary>
        Friend Shared ReadOnly EstDanGListSlab_SlabAtuL As String = ""
        Friend Shared ReadOnly EstDanGListSlab_SlabAtuR As String = ""
        Friend Shared ReadOnly EstDanGListSlab_SlabLevelL As String = ""
        Friend Shared ReadOnly EstDanGListSlab_SlabLevelR As String = ""
        ''' <summary>
        ''' StpKaburi is the only tail here with four sides, D, L, R and U.
        ''' </summary>
        Friend Shared ReadOnly EstDanGListSlab_StpKaburiD As String = ""
        Friend Shared ReadOnly EstDanGListSlab_StpKaburiL As String = ""
        Friend Shared ReadOnly EstDanGListSlab_StpKaburiR As String = ""
        Friend Shared ReadOnly EstDanGListSlab_StpKaburiU As String = ""
        Friend Shared ReadOnly EstDanGListSlab_TeibanAtuL As String = ""
        Friend Shared ReadOnly EstDanGListSlab_TeibanAtuR As String = ""
        Friend Shared ReadOnly EstDanGListSlab_TeibanLevelL As String = ""
        Friend Shared ReadOnly EstDanGListSlab_TeibanLevelR As String = ""
        ''' <summary>
        ''' EstMojiListCtrl and SysEstMojiListCtrl differ only by the Sys prefix, so a search on the
        ''' shorter name also finds the longer one.
        ''' </summary>
        Friend Shared ReadOnly EstMojiListCtrl As String = ""
        Friend Shared ReadOnly HautiName As String = ""
        Friend Shared ReadOnly SysEstMojiListCtrl As String = ""
    End Class
#End Region

End Class
