' Text holders of DB that no file holds (hidden SQL, table, column and message text): each member the code uses
' gives the one blank placeholder.
Partial Public Class DB
''' <summary>
''' HiddenBlank is declared as a Const, so HiddenTable.B must itself be a compile-time constant, and
''' this copy always equals it. The nested classes below inherit HiddenTable and can write B with no
''' qualifier. The properties declared directly in DB use HiddenBlank instead.
''' </summary>
Private Const HiddenBlank As String = Global.Queries.HiddenTable.B
''' <summary>
''' sdb has no members of its own apart from the nested dbSql class, so its values are read as
''' sdb.dbSql.Name. Both classes derive from HiddenTable, which is what lets an unqualified B
''' resolve inside them.
''' </summary>
Private NotInheritable Class sdb
Inherits Global.Queries.HiddenTable
''' <summary>
''' dbSql is reachable only through sdb. Its DimxParam properties run from 001 to 023 with zero
''' padding and no gap in the numbers.
''' </summary>
NotInheritable Class dbSql
Inherits Global.Queries.HiddenTable
''' <summary>
''' Each Shared ReadOnly auto-property with the $ suffix is a String. It is initialised from B when
''' the class is first used, and with no setter it returns that same value on every read.
''' </summary>
Shared ReadOnly Property BWWName$ = B
Shared ReadOnly Property DimxParam001Name$ = B
Shared ReadOnly Property DimxParam002Name$ = B
Shared ReadOnly Property DimxParam003Name$ = B
Shared ReadOnly Property DimxParam004Name$ = B
Shared ReadOnly Property DimxParam005Name$ = B
Shared ReadOnly Property DimxParam006Name$ = B
Shared ReadOnly Property DimxParam007Name$ = B
Shared ReadOnly Property DimxParam008Name$ = B
Shared ReadOnly Property DimxParam009Name$ = B
Shared ReadOnly Property DimxParam010Name$ = B
Shared ReadOnly Property DimxParam011Name$ = B
Shared ReadOnly Property DimxParam012Name$ = B
Shared ReadOnly Property DimxParam013Name$ = B
Shared ReadOnly Property DimxParam014Name$ = B
Shared ReadOnly Property DimxParam015Name$ = B
Shared ReadOnly Property DimxParam016Name$ = B
Shared ReadOnly Property DimxParam017Name$ = B
Shared ReadOnly Property DimxParam018Name$ = B
Shared ReadOnly Property DimxParam019Name$ = B
Shared ReadOnly Property DimxParam020Name$ = B
Shared ReadOnly Property DimxParam021Name$ = B
Shared ReadOnly Property DimxParam022Name$ = B
Shared ReadOnly Property DimxParam023Name$ = B
''' <summary>
''' The GetTbl_ names are properties, not methods. Reading one runs no query and only yields B.
''' </summary>
Shared ReadOnly Property GetTbl_GyousyuDimxNow$ = B
Shared ReadOnly Property GetTbl_GyousyuDimxPast$ = B
Shared ReadOnly Property GetTbl_GyousyuJyxST$ = B
Shared ReadOnly Property GetTbl_GyousyuJyxST0$ = B
Shared ReadOnly Property GetTbl_GyousyuLtyNow$ = B
Shared ReadOnly Property GetTbl_GyousyuLtyPast$ = B
Shared ReadOnly Property KUIName$ = B
Shared ReadOnly Property KUISName$ = B
Shared ReadOnly Property PcodeNoName$ = B
Shared ReadOnly Property SBBName$ = B
Shared ReadOnly Property SBBSGName$ = B
Shared ReadOnly Property SCBName$ = B
Shared ReadOnly Property SCBSGName$ = B
Shared ReadOnly Property SCCName$ = B
Shared ReadOnly Property SCGName$ = B
Shared ReadOnly Property SCJName$ = B
Shared ReadOnly Property SGGName$ = B
Shared ReadOnly Property SGJName$ = B
Shared ReadOnly Property SLABName$ = B
Shared ReadOnly Property SPPName$ = B
''' <summary>
''' TableNameName, TableNoName and the Txt members are plain values like the rest. Nothing in dbSql
''' joins them into a statement.
''' </summary>
Shared ReadOnly Property TableNameName$ = B
Shared ReadOnly Property TableNoName$ = B
Shared ReadOnly Property TxtInsertInto$ = B
Shared ReadOnly Property TxtInsertIntoValues$ = B
Shared ReadOnly Property TxtInsertIntoValuesEnd$ = B
Shared ReadOnly Property UseFlag$ = B
Shared ReadOnly Property WALLName$ = B
Shared ReadOnly Property ZumenKindName$ = B
End Class
End Class
''' <summary>
''' FieldName declares nested classes (BPLSTA, NNNSTA, Values) among its own properties. A nested
''' class and a property at one level share a single name space, and VB ignores case, so a new
''' member there must not reuse any name already taken at that level.
''' </summary>
Private NotInheritable Class FieldName
Inherits Global.Queries.HiddenTable
''' <summary>
''' FieldName lists its members, nested classes included, in case-insensitive alphabetical order:
''' ActiveFlag, alfaMb, alfaQb, the BARJOINT names, BPLSTA, Fc and so on.
''' </summary>
Shared ReadOnly Property ActiveFlag$ = B
Shared ReadOnly Property alfaMb$ = B
Shared ReadOnly Property alfaQb$ = B
Shared ReadOnly Property BARJOINT_L1$ = B
Shared ReadOnly Property BARJOINT_PART$ = B
Shared ReadOnly Property BARJOINT_TYPE$ = B
Shared ReadOnly Property BARJOINT_WAY$ = B
''' <summary>
''' This is FieldName.BPLSTA. DbCtrl.DataMngData.BPLSTA further down is a different type with
''' different members, and a caller picks one only by the full path.
''' </summary>
NotInheritable Class BPLSTA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property Kai$ = B
''' <summary>
''' FieldName.BPLSTA.Keijyou and FieldName.BPLSTA.Values.Keijyou declare the same four names but are
''' separate types. Code written against one does not reach the other's members.
''' </summary>
NotInheritable Class Keijyou
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property LV$ = B
Shared ReadOnly Property MODE$ = B
Shared ReadOnly Property TIME$ = B
Shared ReadOnly Property Type$ = B
End Class
''' <summary>
''' This Koutei has Bunrui, Day, Mode, Number and Week. NNNSTA.Koutei adds X, Y and Z,
''' NNNSTA.Values.Koutei has only X, Y and Z, and FieldName.Values.Koutei drops Bunrui, so the four
''' cannot stand in for one another.
''' </summary>
NotInheritable Class Koutei
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Bunrui$ = B
Shared ReadOnly Property Day$ = B
Shared ReadOnly Property Mode$ = B
Shared ReadOnly Property Number$ = B
Shared ReadOnly Property Week$ = B
End Class
''' <summary>
''' Pat sits between two nested classes but is still a direct member of BPLSTA, so it is read as
''' FieldName.BPLSTA.Pat.
''' </summary>
Shared ReadOnly Property Pat$ = B
''' <summary>
''' This SDAY and BPLSTA.Values.SDAY list the same ten names. FieldName.BPLSTA.SDAY.X and
''' FieldName.BPLSTA.Values.SDAY.X are two different properties that both return B.
''' </summary>
NotInheritable Class SDAY
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Day$ = B
Shared ReadOnly Property LX1$ = B
Shared ReadOnly Property LY1$ = B
Shared ReadOnly Property Month$ = B
Shared ReadOnly Property NUMBER1$ = B
Shared ReadOnly Property NUMBER2$ = B
Shared ReadOnly Property NX$ = B
Shared ReadOnly Property X$ = B
Shared ReadOnly Property Y$ = B
Shared ReadOnly Property Year$ = B
End Class
''' <summary>
''' Values inside BPLSTA repeats Keijyou and SDAY one level deeper. A change to one copy does not
''' carry over to the other.
''' </summary>
NotInheritable Class Values
Inherits Global.Queries.HiddenTable
NotInheritable Class Keijyou
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property LV$ = B
Shared ReadOnly Property MODE$ = B
Shared ReadOnly Property TIME$ = B
Shared ReadOnly Property Type$ = B
End Class
NotInheritable Class SDAY
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Day$ = B
Shared ReadOnly Property LX1$ = B
Shared ReadOnly Property LY1$ = B
Shared ReadOnly Property Month$ = B
Shared ReadOnly Property NUMBER1$ = B
Shared ReadOnly Property NUMBER2$ = B
Shared ReadOnly Property NX$ = B
Shared ReadOnly Property X$ = B
Shared ReadOnly Property Y$ = B
Shared ReadOnly Property Year$ = B
End Class
End Class
End Class
''' <summary>
''' Fc comes after BPLSTA and its two nested classes have closed, so it is a member of FieldName
''' itself.
''' </summary>
Shared ReadOnly Property Fc$ = B
Shared ReadOnly Property FInals$ = B
Shared ReadOnly Property Firstc$ = B
Shared ReadOnly Property GBTMANC_Value$ = B
Shared ReadOnly Property hyousiki_KOZAI$ = B
Shared ReadOnly Property koshu_KOZAI$ = B
Shared ReadOnly Property ksx_KOZAI$ = B
Shared ReadOnly Property Men$ = B
Shared ReadOnly Property NameNumber$ = B
Shared ReadOnly Property Native_ver$ = B
''' <summary>
''' NNNSTA declares Hole, Keijyou, Keikan and Koutei directly and again under NNNSTA.Values. The
''' direct and the Values copies are separate types.
''' </summary>
NotInheritable Class NNNSTA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Akande$ = B
Shared ReadOnly Property CCCSTA$ = B
Shared ReadOnly Property FNAME$ = B
Shared ReadOnly Property Fugo$ = B
''' <summary>
''' Hole holds two nested classes, X and Y, each with the same seven names: E, H, Kei, Level, M, N
''' and Pit. The axis is chosen by the class path, not by any argument.
''' </summary>
NotInheritable Class Hole
Inherits Global.Queries.HiddenTable
NotInheritable Class X
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property E$ = B
Shared ReadOnly Property H$ = B
Shared ReadOnly Property Kei$ = B
Shared ReadOnly Property Level$ = B
Shared ReadOnly Property M$ = B
Shared ReadOnly Property N$ = B
Shared ReadOnly Property Pit$ = B
End Class
NotInheritable Class Y
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property E$ = B
Shared ReadOnly Property H$ = B
Shared ReadOnly Property Kei$ = B
Shared ReadOnly Property Level$ = B
Shared ReadOnly Property M$ = B
Shared ReadOnly Property N$ = B
Shared ReadOnly Property Pit$ = B
End Class
End Class
''' <summary>
''' Kai follows the close of Hole, so it belongs to NNNSTA directly, not to Hole or its X and Y
''' classes.
''' </summary>
Shared ReadOnly Property Kai$ = B
''' <summary>
''' NNNSTA.Keijyou has KD1, Mode and Type, while FieldName.BPLSTA.Keijyou has LV, MODE, TIME and
''' Type. Because VB ignores case, Mode here and MODE there are the same identifier, declared in
''' different scopes.
''' </summary>
NotInheritable Class Keijyou
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KD1$ = B
Shared ReadOnly Property Mode$ = B
Shared ReadOnly Property Type$ = B
End Class
NotInheritable Class Keikan
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Kei$ = B
End Class
NotInheritable Class Koutei
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Bunrui$ = B
Shared ReadOnly Property Day$ = B
Shared ReadOnly Property Mode$ = B
Shared ReadOnly Property Number$ = B
Shared ReadOnly Property Week$ = B
Shared ReadOnly Property X$ = B
Shared ReadOnly Property Y$ = B
Shared ReadOnly Property Z$ = B
End Class
Shared ReadOnly Property NAME$ = B
Shared ReadOnly Property Pat$ = B
''' <summary>
''' SelectSQL is a property that returns B. It is not built from the other members of NNNSTA.
''' </summary>
Shared ReadOnly Property SelectSQL$ = B
Shared ReadOnly Property TPNAME$ = B
''' <summary>
''' NNNSTA.Values repeats Akande and the Hole, Keijyou, Keikan and Koutei classes. Its Koutei keeps
''' only X, Y and Z.
''' </summary>
NotInheritable Class Values
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Akande$ = B
NotInheritable Class Hole
Inherits Global.Queries.HiddenTable
NotInheritable Class X
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property E$ = B
Shared ReadOnly Property H$ = B
Shared ReadOnly Property Kei$ = B
Shared ReadOnly Property Level$ = B
Shared ReadOnly Property M$ = B
Shared ReadOnly Property N$ = B
Shared ReadOnly Property Pit$ = B
End Class
NotInheritable Class Y
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property E$ = B
Shared ReadOnly Property H$ = B
Shared ReadOnly Property Kei$ = B
Shared ReadOnly Property Level$ = B
Shared ReadOnly Property M$ = B
Shared ReadOnly Property N$ = B
Shared ReadOnly Property Pit$ = B
End Class
End Class
NotInheritable Class Keijyou
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KD1$ = B
Shared ReadOnly Property Mode$ = B
Shared ReadOnly Property Type$ = B
End Class
NotInheritable Class Keikan
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Kei$ = B
End Class
NotInheritable Class Koutei
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property X$ = B
Shared ReadOnly Property Y$ = B
Shared ReadOnly Property Z$ = B
End Class
End Class
End Class
''' <summary>
''' part_GBTMANC and the properties after it belong to FieldName again, since NNNSTA has closed
''' above.
''' </summary>
Shared ReadOnly Property part_GBTMANC$ = B
Shared ReadOnly Property PickNo$ = B
Shared ReadOnly Property RecordAdditionalSQL$ = B
Shared ReadOnly Property SigmaU$ = B
Shared ReadOnly Property UpDateTime$ = B
Shared ReadOnly Property usx_KOZAI$ = B
''' <summary>
''' FieldName.Values is another class named Values, separate from BPLSTA.Values and NNNSTA.Values.
''' It holds Head and a Koutei with Day, Mode, Number and Week.
''' </summary>
NotInheritable Class Values
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Head$ = B
NotInheritable Class Koutei
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Day$ = B
Shared ReadOnly Property Mode$ = B
Shared ReadOnly Property Number$ = B
Shared ReadOnly Property Week$ = B
End Class
End Class
End Class
''' <summary>
''' MyTbl wraps most values in a class of their own that exposes V, so a value is read as
''' MyTbl.INSERT.V rather than MyTbl.INSERT. DEFAvl0, DEFAvl1, DEFAvl1c and DEFAvlNN are the only
''' plain properties of MyTbl itself.
''' </summary>
Private NotInheritable Class MyTbl
Inherits Global.Queries.HiddenTable
NotInheritable Class BltMat
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class BoltK
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class COMMENT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class CREATE1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
''' <summary>
''' The DEFAvl properties break the class-per-value pattern of MyTbl, so they are read without a
''' trailing .V.
''' </summary>
Shared ReadOnly Property DEFAvl0$ = B
Shared ReadOnly Property DEFAvl1$ = B
Shared ReadOnly Property DEFAvl1c$ = B
Shared ReadOnly Property DEFAvlNN$ = B
NotInheritable Class fs
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class ft
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class g1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class g2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
''' <summary>
''' INSERT and VALUES can be used as class names as they stand. SELECT needs brackets further down
''' because it is a reserved word in VB.
''' </summary>
NotInheritable Class INSERT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_BB
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_FK
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_HH
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_IA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_IH
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_OA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_OL
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_TF
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_TW
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_WA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_WH
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_WK
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class K_WL
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class KEYNO
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class LBR
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class Mf
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class mW
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class N
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class Nf
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class NOTNUL
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class nW
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class RBR
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
''' <summary>
''' The brackets escape the reserved word Select, so the class is used as MyTbl.[SELECT].V.
''' </summary>
NotInheritable Class [SELECT]
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class SEMI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class Sy
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
''' <summary>
''' MyTbl.TableFile.V, TB.TableFile and _DF.TableFile are three separate members that happen to
''' share a name.
''' </summary>
NotInheritable Class TableFile
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class TBLKoBoltSTName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
NotInheritable Class VALUES
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property V$ = B
End Class
End Class
''' <summary>
''' SCADJyoukenTable has 153 column properties named COLNAME_PARAM_001 to COLNAME_PARAM_153, with
''' three-digit zero padding and no gap in the numbers.
''' </summary>
Private NotInheritable Class SCADJyoukenTable
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property COLNAME_PARAM_001$ = B
Shared ReadOnly Property COLNAME_PARAM_002$ = B
Shared ReadOnly Property COLNAME_PARAM_003$ = B
Shared ReadOnly Property COLNAME_PARAM_004$ = B
Shared ReadOnly Property COLNAME_PARAM_005$ = B
Shared ReadOnly Property COLNAME_PARAM_006$ = B
Shared ReadOnly Property COLNAME_PARAM_007$ = B
Shared ReadOnly Property COLNAME_PARAM_008$ = B
Shared ReadOnly Property COLNAME_PARAM_009$ = B
Shared ReadOnly Property COLNAME_PARAM_010$ = B
Shared ReadOnly Property COLNAME_PARAM_011$ = B
Shared ReadOnly Property COLNAME_PARAM_012$ = B
Shared ReadOnly Property COLNAME_PARAM_013$ = B
Shared ReadOnly Property COLNAME_PARAM_014$ = B
Shared ReadOnly Property COLNAME_PARAM_015$ = B
Shared ReadOnly Property COLNAME_PARAM_016$ = B
Shared ReadOnly Property COLNAME_PARAM_017$ = B
Shared ReadOnly Property COLNAME_PARAM_018$ = B
Shared ReadOnly Property COLNAME_PARAM_019$ = B
Shared ReadOnly Property COLNAME_PARAM_020$ = B
Shared ReadOnly Property COLNAME_PARAM_021$ = B
Shared ReadOnly Property COLNAME_PARAM_022$ = B
Shared ReadOnly Property COLNAME_PARAM_023$ = B
Shared ReadOnly Property COLNAME_PARAM_024$ = B
Shared ReadOnly Property COLNAME_PARAM_025$ = B
Shared ReadOnly Property COLNAME_PARAM_026$ = B
Shared ReadOnly Property COLNAME_PARAM_027$ = B
Shared ReadOnly Property COLNAME_PARAM_028$ = B
Shared ReadOnly Property COLNAME_PARAM_029$ = B
Shared ReadOnly Property COLNAME_PARAM_030$ = B
Shared ReadOnly Property COLNAME_PARAM_031$ = B
Shared ReadOnly Property COLNAME_PARAM_032$ = B
Shared ReadOnly Property COLNAME_PARAM_033$ = B
Shared ReadOnly Property COLNAME_PARAM_034$ = B
Shared ReadOnly Property COLNAME_PARAM_035$ = B
Shared ReadOnly Property COLNAME_PARAM_036$ = B
Shared ReadOnly Property COLNAME_PARAM_037$ = B
Shared ReadOnly Property COLNAME_PARAM_038$ = B
Shared ReadOnly Property COLNAME_PARAM_039$ = B
Shared ReadOnly Property COLNAME_PARAM_040$ = B
Shared ReadOnly Property COLNAME_PARAM_041$ = B
Shared ReadOnly Property COLNAME_PARAM_042$ = B
Shared ReadOnly Property COLNAME_PARAM_043$ = B
Shared ReadOnly Property COLNAME_PARAM_044$ = B
Shared ReadOnly Property COLNAME_PARAM_045$ = B
Shared ReadOnly Property COLNAME_PARAM_046$ = B
Shared ReadOnly Property COLNAME_PARAM_047$ = B
Shared ReadOnly Property COLNAME_PARAM_048$ = B
Shared ReadOnly Property COLNAME_PARAM_049$ = B
Shared ReadOnly Property COLNAME_PARAM_050$ = B
Shared ReadOnly Property COLNAME_PARAM_051$ = B
Shared ReadOnly Property COLNAME_PARAM_052$ = B
Shared ReadOnly Property COLNAME_PARAM_053$ = B
Shared ReadOnly Property COLNAME_PARAM_054$ = B
Shared ReadOnly Property COLNAME_PARAM_055$ = B
Shared ReadOnly Property COLNAME_PARAM_056$ = B
Shared ReadOnly Property COLNAME_PARAM_057$ = B
Shared ReadOnly Property COLNAME_PARAM_058$ = B
Shared ReadOnly Property COLNAME_PARAM_059$ = B
Shared ReadOnly Property COLNAME_PARAM_060$ = B
Shared ReadOnly Property COLNAME_PARAM_061$ = B
Shared ReadOnly Property COLNAME_PARAM_062$ = B
Shared ReadOnly Property COLNAME_PARAM_063$ = B
Shared ReadOnly Property COLNAME_PARAM_064$ = B
Shared ReadOnly Property COLNAME_PARAM_065$ = B
Shared ReadOnly Property COLNAME_PARAM_066$ = B
Shared ReadOnly Property COLNAME_PARAM_067$ = B
Shared ReadOnly Property COLNAME_PARAM_068$ = B
Shared ReadOnly Property COLNAME_PARAM_069$ = B
Shared ReadOnly Property COLNAME_PARAM_070$ = B
Shared ReadOnly Property COLNAME_PARAM_071$ = B
Shared ReadOnly Property COLNAME_PARAM_072$ = B
Shared ReadOnly Property COLNAME_PARAM_073$ = B
Shared ReadOnly Property COLNAME_PARAM_074$ = B
Shared ReadOnly Property COLNAME_PARAM_075$ = B
Shared ReadOnly Property COLNAME_PARAM_076$ = B
Shared ReadOnly Property COLNAME_PARAM_077$ = B
Shared ReadOnly Property COLNAME_PARAM_078$ = B
Shared ReadOnly Property COLNAME_PARAM_079$ = B
Shared ReadOnly Property COLNAME_PARAM_080$ = B
Shared ReadOnly Property COLNAME_PARAM_081$ = B
Shared ReadOnly Property COLNAME_PARAM_082$ = B
Shared ReadOnly Property COLNAME_PARAM_083$ = B
Shared ReadOnly Property COLNAME_PARAM_084$ = B
Shared ReadOnly Property COLNAME_PARAM_085$ = B
Shared ReadOnly Property COLNAME_PARAM_086$ = B
Shared ReadOnly Property COLNAME_PARAM_087$ = B
Shared ReadOnly Property COLNAME_PARAM_088$ = B
Shared ReadOnly Property COLNAME_PARAM_089$ = B
Shared ReadOnly Property COLNAME_PARAM_090$ = B
Shared ReadOnly Property COLNAME_PARAM_091$ = B
Shared ReadOnly Property COLNAME_PARAM_092$ = B
Shared ReadOnly Property COLNAME_PARAM_093$ = B
Shared ReadOnly Property COLNAME_PARAM_094$ = B
Shared ReadOnly Property COLNAME_PARAM_095$ = B
Shared ReadOnly Property COLNAME_PARAM_096$ = B
Shared ReadOnly Property COLNAME_PARAM_097$ = B
Shared ReadOnly Property COLNAME_PARAM_098$ = B
Shared ReadOnly Property COLNAME_PARAM_099$ = B
Shared ReadOnly Property COLNAME_PARAM_100$ = B
Shared ReadOnly Property COLNAME_PARAM_101$ = B
Shared ReadOnly Property COLNAME_PARAM_102$ = B
Shared ReadOnly Property COLNAME_PARAM_103$ = B
Shared ReadOnly Property COLNAME_PARAM_104$ = B
Shared ReadOnly Property COLNAME_PARAM_105$ = B
Shared ReadOnly Property COLNAME_PARAM_106$ = B
Shared ReadOnly Property COLNAME_PARAM_107$ = B
Shared ReadOnly Property COLNAME_PARAM_108$ = B
Shared ReadOnly Property COLNAME_PARAM_109$ = B
Shared ReadOnly Property COLNAME_PARAM_110$ = B
Shared ReadOnly Property COLNAME_PARAM_111$ = B
Shared ReadOnly Property COLNAME_PARAM_112$ = B
Shared ReadOnly Property COLNAME_PARAM_113$ = B
Shared ReadOnly Property COLNAME_PARAM_114$ = B
Shared ReadOnly Property COLNAME_PARAM_115$ = B
Shared ReadOnly Property COLNAME_PARAM_116$ = B
Shared ReadOnly Property COLNAME_PARAM_117$ = B
Shared ReadOnly Property COLNAME_PARAM_118$ = B
Shared ReadOnly Property COLNAME_PARAM_119$ = B
Shared ReadOnly Property COLNAME_PARAM_120$ = B
Shared ReadOnly Property COLNAME_PARAM_121$ = B
Shared ReadOnly Property COLNAME_PARAM_122$ = B
Shared ReadOnly Property COLNAME_PARAM_123$ = B
Shared ReadOnly Property COLNAME_PARAM_124$ = B
Shared ReadOnly Property COLNAME_PARAM_125$ = B
Shared ReadOnly Property COLNAME_PARAM_126$ = B
Shared ReadOnly Property COLNAME_PARAM_127$ = B
Shared ReadOnly Property COLNAME_PARAM_128$ = B
Shared ReadOnly Property COLNAME_PARAM_129$ = B
Shared ReadOnly Property COLNAME_PARAM_130$ = B
Shared ReadOnly Property COLNAME_PARAM_131$ = B
Shared ReadOnly Property COLNAME_PARAM_132$ = B
Shared ReadOnly Property COLNAME_PARAM_133$ = B
Shared ReadOnly Property COLNAME_PARAM_134$ = B
Shared ReadOnly Property COLNAME_PARAM_135$ = B
Shared ReadOnly Property COLNAME_PARAM_136$ = B
Shared ReadOnly Property COLNAME_PARAM_137$ = B
Shared ReadOnly Property COLNAME_PARAM_138$ = B
Shared ReadOnly Property COLNAME_PARAM_139$ = B
Shared ReadOnly Property COLNAME_PARAM_140$ = B
Shared ReadOnly Property COLNAME_PARAM_141$ = B
Shared ReadOnly Property COLNAME_PARAM_142$ = B
Shared ReadOnly Property COLNAME_PARAM_143$ = B
Shared ReadOnly Property COLNAME_PARAM_144$ = B
Shared ReadOnly Property COLNAME_PARAM_145$ = B
Shared ReadOnly Property COLNAME_PARAM_146$ = B
Shared ReadOnly Property COLNAME_PARAM_147$ = B
Shared ReadOnly Property COLNAME_PARAM_148$ = B
Shared ReadOnly Property COLNAME_PARAM_149$ = B
Shared ReadOnly Property COLNAME_PARAM_150$ = B
Shared ReadOnly Property COLNAME_PARAM_151$ = B
Shared ReadOnly Property COLNAME_PARAM_152$ = B
Shared ReadOnly Property COLNAME_PARAM_153$ = B
''' <summary>
''' COLNAME_TBLID, COLNAME_ZUMEN_KIND and the table-name members after them come after the numbered
''' run in the list.
''' </summary>
Shared ReadOnly Property COLNAME_TBLID$ = B
Shared ReadOnly Property COLNAME_ZUMEN_KIND$ = B
''' <summary>
''' GetTableName and GetTableNameTemp are properties. Reading them returns B and looks nothing up.
''' </summary>
Shared ReadOnly Property GetTableName$ = B
Shared ReadOnly Property GetTableNameTemp$ = B
Shared ReadOnly Property TABLENAME_HANDLE$ = B
Shared ReadOnly Property TABLENAME_HEADER$ = B
End Class
''' <summary>
''' CommonConst holds Fd_Mark01 to Fd_Mark47 with no gap in the numbers. It also holds the nested
''' Offset, Sigu, TugiteBolt, TugiteBozai and TugitePlate classes among its own properties.
''' </summary>
Private NotInheritable Class CommonConst
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BuzaiType$ = B
Shared ReadOnly Property Danmen_Area$ = B
Shared ReadOnly Property Danmen_Keijyo$ = B
Shared ReadOnly Property Danmen_Sunpo$ = B
Shared ReadOnly Property Fd_CadType$ = B
Shared ReadOnly Property Fd_CustomerID$ = B
Shared ReadOnly Property Fd_GraphicName$ = B
Shared ReadOnly Property Fd_GraphicNo$ = B
Shared ReadOnly Property Fd_Mark01$ = B
Shared ReadOnly Property Fd_Mark02$ = B
Shared ReadOnly Property Fd_Mark03$ = B
Shared ReadOnly Property Fd_Mark04$ = B
Shared ReadOnly Property Fd_Mark05$ = B
Shared ReadOnly Property Fd_Mark06$ = B
Shared ReadOnly Property Fd_Mark07$ = B
Shared ReadOnly Property Fd_Mark08$ = B
Shared ReadOnly Property Fd_Mark09$ = B
Shared ReadOnly Property Fd_Mark10$ = B
Shared ReadOnly Property Fd_Mark11$ = B
Shared ReadOnly Property Fd_Mark12$ = B
Shared ReadOnly Property Fd_Mark13$ = B
Shared ReadOnly Property Fd_Mark14$ = B
Shared ReadOnly Property Fd_Mark15$ = B
Shared ReadOnly Property Fd_Mark16$ = B
Shared ReadOnly Property Fd_Mark17$ = B
Shared ReadOnly Property Fd_Mark18$ = B
Shared ReadOnly Property Fd_Mark19$ = B
Shared ReadOnly Property Fd_Mark20$ = B
Shared ReadOnly Property Fd_Mark21$ = B
Shared ReadOnly Property Fd_Mark22$ = B
Shared ReadOnly Property Fd_Mark23$ = B
Shared ReadOnly Property Fd_Mark24$ = B
Shared ReadOnly Property Fd_Mark25$ = B
Shared ReadOnly Property Fd_Mark26$ = B
Shared ReadOnly Property Fd_Mark27$ = B
Shared ReadOnly Property Fd_Mark28$ = B
Shared ReadOnly Property Fd_Mark29$ = B
Shared ReadOnly Property Fd_Mark30$ = B
Shared ReadOnly Property Fd_Mark31$ = B
Shared ReadOnly Property Fd_Mark32$ = B
Shared ReadOnly Property Fd_Mark33$ = B
Shared ReadOnly Property Fd_Mark34$ = B
Shared ReadOnly Property Fd_Mark35$ = B
Shared ReadOnly Property Fd_Mark36$ = B
Shared ReadOnly Property Fd_Mark37$ = B
Shared ReadOnly Property Fd_Mark38$ = B
Shared ReadOnly Property Fd_Mark39$ = B
Shared ReadOnly Property Fd_Mark40$ = B
Shared ReadOnly Property Fd_Mark41$ = B
Shared ReadOnly Property Fd_Mark42$ = B
Shared ReadOnly Property Fd_Mark43$ = B
Shared ReadOnly Property Fd_Mark44$ = B
Shared ReadOnly Property Fd_Mark45$ = B
Shared ReadOnly Property Fd_Mark46$ = B
Shared ReadOnly Property Fd_Mark47$ = B
Shared ReadOnly Property Fd_ScadName$ = B
Shared ReadOnly Property Fd_UseFlg$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property ID$ = B
Shared ReadOnly Property Kai$ = B
Shared ReadOnly Property Leng$ = B
Shared ReadOnly Property LLFlag$ = B
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property NN$ = B
''' <summary>
''' Offset.X1 to Offset.Y2 are separate from the X1 to Y2 properties at the end of CommonConst.
''' Outside Offset, an unqualified X1 in CommonConst means the outer property.
''' </summary>
NotInheritable Class Offset
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property X1$ = B
Shared ReadOnly Property X2$ = B
Shared ReadOnly Property Y1$ = B
Shared ReadOnly Property Y2$ = B
End Class
NotInheritable Class Sigu
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property E$ = B
Shared ReadOnly Property S$ = B
End Class
Shared ReadOnly Property Sql_WhereTblID$ = B
Shared ReadOnly Property Tbl_CadExt_TCorner$ = B
Shared ReadOnly Property Tbl_CadExt_TCornerLayer$ = B
Shared ReadOnly Property Tbl_CadExt_TCornerRelative$ = B
Shared ReadOnly Property Tbl_CadExt_TCornerRelativeLayer$ = B
''' <summary>
''' TugiteBolt nests Flan, web and webH4, each with Kei, KubiLen, Mate, Matrix, MatrixFlag and NN.
''' TugitePlate.web and TugitePlate.webH4 hold a different six names, so the two web classes are
''' unrelated types.
''' </summary>
NotInheritable Class TugiteBolt
Inherits Global.Queries.HiddenTable
NotInheritable Class Flan
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Kei$ = B
Shared ReadOnly Property KubiLen$ = B
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property Matrix$ = B
Shared ReadOnly Property MatrixFlag$ = B
Shared ReadOnly Property NN$ = B
End Class
NotInheritable Class web
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Kei$ = B
Shared ReadOnly Property KubiLen$ = B
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property Matrix$ = B
Shared ReadOnly Property MatrixFlag$ = B
Shared ReadOnly Property NN$ = B
End Class
NotInheritable Class webH4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Kei$ = B
Shared ReadOnly Property KubiLen$ = B
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property Matrix$ = B
Shared ReadOnly Property MatrixFlag$ = B
Shared ReadOnly Property NN$ = B
End Class
End Class
NotInheritable Class TugiteBozai
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property h3$ = B
Shared ReadOnly Property h4$ = B
Shared ReadOnly Property Hoko$ = B
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property Sunpo$ = B
End Class
''' <summary>
''' TugitePlate nests FlanIn, FlanOut, web and webH4, each with Mate, NN, Sunpo, t, Weight and
''' WeiPlate.
''' </summary>
NotInheritable Class TugitePlate
Inherits Global.Queries.HiddenTable
NotInheritable Class FlanIn
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property NN$ = B
Shared ReadOnly Property Sunpo$ = B
Shared ReadOnly Property t$ = B
Shared ReadOnly Property Weight$ = B
Shared ReadOnly Property WeiPlate$ = B
End Class
NotInheritable Class FlanOut
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property NN$ = B
Shared ReadOnly Property Sunpo$ = B
Shared ReadOnly Property t$ = B
Shared ReadOnly Property Weight$ = B
Shared ReadOnly Property WeiPlate$ = B
End Class
''' <summary>
''' OneSetWeight belongs to TugitePlate itself and sits between its nested classes.
''' </summary>
Shared ReadOnly Property OneSetWeight$ = B
NotInheritable Class web
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property NN$ = B
Shared ReadOnly Property Sunpo$ = B
Shared ReadOnly Property t$ = B
Shared ReadOnly Property Weight$ = B
Shared ReadOnly Property WeiPlate$ = B
End Class
NotInheritable Class webH4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Mate$ = B
Shared ReadOnly Property NN$ = B
Shared ReadOnly Property Sunpo$ = B
Shared ReadOnly Property t$ = B
Shared ReadOnly Property Weight$ = B
Shared ReadOnly Property WeiPlate$ = B
End Class
End Class
''' <summary>
''' Weight, WeightHon, WeightUnit and X1 to Y2 close CommonConst at its own level, after TugitePlate
''' ends.
''' </summary>
Shared ReadOnly Property Weight$ = B
Shared ReadOnly Property WeightHon$ = B
Shared ReadOnly Property WeightUnit$ = B
Shared ReadOnly Property X1$ = B
Shared ReadOnly Property X2$ = B
Shared ReadOnly Property Y1$ = B
Shared ReadOnly Property Y2$ = B
End Class
''' <summary>
''' SCLibConst mixes field names that begin with F, the INS and SEL members and the UseName members
''' in one flat list.
''' </summary>
Private NotInheritable Class SCLibConst
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FAll$ = B
Shared ReadOnly Property FAssistEfriag$ = B
Shared ReadOnly Property FAssistEx$ = B
Shared ReadOnly Property FAssistEy$ = B
Shared ReadOnly Property FAssistSfriag$ = B
Shared ReadOnly Property FAssistSx$ = B
Shared ReadOnly Property FAssistSy$ = B
Shared ReadOnly Property FComment$ = B
Shared ReadOnly Property FDeg$ = B
Shared ReadOnly Property FFRM$ = B
Shared ReadOnly Property FIROW$ = B
Shared ReadOnly Property FItem$ = B
Shared ReadOnly Property FItemtag$ = B
Shared ReadOnly Property FItemval$ = B
Shared ReadOnly Property FLayerID$ = B
Shared ReadOnly Property FLineLayerID$ = B
Shared ReadOnly Property FLineNo$ = B
Shared ReadOnly Property FLineWidth$ = B
Shared ReadOnly Property FMojiHeight$ = B
Shared ReadOnly Property FMojiLayerID$ = B
Shared ReadOnly Property FOffset$ = B
Shared ReadOnly Property FPos$ = B
Shared ReadOnly Property FPROPID$ = B
Shared ReadOnly Property FRECID$ = B
Shared ReadOnly Property FRECIID$ = B
Shared ReadOnly Property FRecrxe$ = B
Shared ReadOnly Property FRecrxl$ = B
Shared ReadOnly Property FRecrye$ = B
Shared ReadOnly Property FRecryl$ = B
Shared ReadOnly Property FRecyte$ = B
Shared ReadOnly Property FRecytl$ = B
Shared ReadOnly Property FREI$ = B
Shared ReadOnly Property FSB$ = B
Shared ReadOnly Property FScale$ = B
Shared ReadOnly Property FSHGMO$ = B
Shared ReadOnly Property FSHSPO$ = B
Shared ReadOnly Property FSHSTI$ = B
Shared ReadOnly Property FSHSTO$ = B
Shared ReadOnly Property FTagID$ = B
Shared ReadOnly Property FTE_VQ3$ = B
Shared ReadOnly Property FTxt$ = B
Shared ReadOnly Property FVecX$ = B
Shared ReadOnly Property FVecY$ = B
Shared ReadOnly Property FX$ = B
Shared ReadOnly Property FX1$ = B
Shared ReadOnly Property FX2$ = B
Shared ReadOnly Property FY$ = B
Shared ReadOnly Property FY1$ = B
Shared ReadOnly Property FY2$ = B
''' <summary>
''' INS and SEL are ordinary properties returning B, read as SCLibConst.INS and SCLibConst.SEL.
''' </summary>
Shared ReadOnly Property INS$ = B
Shared ReadOnly Property MS_Sakuzu_Table$ = B
Shared ReadOnly Property MS_T_SakuzuTaishou_List_Name$ = B
Shared ReadOnly Property SEL$ = B
Shared ReadOnly Property TableVersion$ = B
Shared ReadOnly Property UseFlag$ = B
Shared ReadOnly Property UseNameEstDanList$ = B
Shared ReadOnly Property UseNameEstKozo$ = B
Shared ReadOnly Property UseNameEstMoji$ = B
Shared ReadOnly Property UseNameEstMojiList$ = B
Shared ReadOnly Property UseNameEstOutDracad$ = B
Shared ReadOnly Property UseNameEstOutDxf$ = B
Shared ReadOnly Property UseNameEstOutJwcad$ = B
Shared ReadOnly Property UseNameEstSeko$ = B
Shared ReadOnly Property UseNameEstSekoTag$ = B
Shared ReadOnly Property UseNameEstTmark$ = B
Shared ReadOnly Property UseNameScadSakuzuTable$ = B
End Class
''' <summary>
''' DefDBSource only wraps Def_T_FCCHAIx, so each of its values is read two levels down, as
''' DefDBSource.Def_T_FCCHAIx.FLD_FUGO.
''' </summary>
Private NotInheritable Class DefDBSource
Inherits Global.Queries.HiddenTable
NotInheritable Class Def_T_FCCHAIx
Inherits Global.Queries.HiddenTable
''' <summary>
''' The FLD_FKS members come in numbered sets of KEI, LENG and NUM for M1 to M3 and S1 to S2. The
''' TEICHAKU members run D1, D2, EN, KEI, L1, L2, R1, R2, U1 and U2, once with B_ and once with T_.
''' </summary>
Shared ReadOnly Property FLD_ANGLE$ = B
Shared ReadOnly Property FLD_AUTO_FLAG_B$ = B
Shared ReadOnly Property FLD_FKS_DW$ = B
Shared ReadOnly Property FLD_FKS_LW$ = B
Shared ReadOnly Property FLD_FKS_M1KEI$ = B
Shared ReadOnly Property FLD_FKS_M1LENG$ = B
Shared ReadOnly Property FLD_FKS_M1NUM$ = B
Shared ReadOnly Property FLD_FKS_M2KEI$ = B
Shared ReadOnly Property FLD_FKS_M2LENG$ = B
Shared ReadOnly Property FLD_FKS_M2NUM$ = B
Shared ReadOnly Property FLD_FKS_M3KEI$ = B
Shared ReadOnly Property FLD_FKS_M3LENG$ = B
Shared ReadOnly Property FLD_FKS_M3NUM$ = B
Shared ReadOnly Property FLD_FKS_MW$ = B
Shared ReadOnly Property FLD_FKS_RW$ = B
Shared ReadOnly Property FLD_FKS_S1KEI$ = B
Shared ReadOnly Property FLD_FKS_S1LENG$ = B
Shared ReadOnly Property FLD_FKS_S1NUM$ = B
Shared ReadOnly Property FLD_FKS_S2KEI$ = B
Shared ReadOnly Property FLD_FKS_S2LENG$ = B
Shared ReadOnly Property FLD_FKS_S2NUM$ = B
Shared ReadOnly Property FLD_FKS_UW$ = B
Shared ReadOnly Property FLD_FUGO$ = B
Shared ReadOnly Property FLD_FUGOPOS_FUSED_FLG$ = B
Shared ReadOnly Property FLD_FUGOPOS_FUSED_XPOS$ = B
Shared ReadOnly Property FLD_FUGOPOS_FUSED_YPOS$ = B
Shared ReadOnly Property FLD_FUGOPOS_FUSEU_FLG$ = B
Shared ReadOnly Property FLD_FUGOPOS_FUSEU_XPOS$ = B
Shared ReadOnly Property FLD_FUGOPOS_FUSEU_YPOS$ = B
Shared ReadOnly Property FLD_FUGOPOS_JIKUX_FLG$ = B
Shared ReadOnly Property FLD_FUGOPOS_JIKUX_XPOS$ = B
Shared ReadOnly Property FLD_FUGOPOS_JIKUX_YPOS$ = B
Shared ReadOnly Property FLD_FUGOPOS_JIKUY_FLG$ = B
Shared ReadOnly Property FLD_FUGOPOS_JIKUY_XPOS$ = B
Shared ReadOnly Property FLD_FUGOPOS_JIKUY_YPOS$ = B
Shared ReadOnly Property FLD_GID$ = B
Shared ReadOnly Property FLD_GUID$ = B
Shared ReadOnly Property FLD_KBR_D$ = B
Shared ReadOnly Property FLD_KBR_L$ = B
Shared ReadOnly Property FLD_KBR_M$ = B
Shared ReadOnly Property FLD_KBR_R$ = B
Shared ReadOnly Property FLD_KBR_U$ = B
Shared ReadOnly Property FLD_KKAI$ = B
Shared ReadOnly Property FLD_KLVL$ = B
Shared ReadOnly Property FLD_KLVL2$ = B
Shared ReadOnly Property FLD_NODEID$ = B
Shared ReadOnly Property FLD_OFFSET_X$ = B
Shared ReadOnly Property FLD_OFFSET_Y$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_D1$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_D2$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_EN$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_KEI$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_L1$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_L2$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_R1$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_R2$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_U1$ = B
Shared ReadOnly Property FLD_TEICHAKU_B_U2$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_D1$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_D2$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_EN$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_KEI$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_L1$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_L2$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_R1$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_R2$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_U1$ = B
Shared ReadOnly Property FLD_TEICHAKU_T_U2$ = B
Shared ReadOnly Property Name$ = B
End Class
End Class
''' <summary>
''' BDC mostly pairs each name with a Def partner, such as Angle with AngleDef. For NigeE and NigeS,
''' the six plain names are nested class members while their partners (NigeED1Def and the rest) are
''' flat BDC properties, so the two halves of each pair sit at different depths.
''' </summary>
Private NotInheritable Class BDC
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property AnchorMinLength$ = B
Shared ReadOnly Property AnchorMinLengthDef$ = B
Shared ReadOnly Property Angle$ = B
Shared ReadOnly Property AngleDef$ = B
Shared ReadOnly Property AutoFlagE$ = B
Shared ReadOnly Property AutoFlagEDef$ = B
Shared ReadOnly Property AutoFlagS$ = B
Shared ReadOnly Property AutoFlagSDef$ = B
Shared ReadOnly Property CreateKOBTHAI$ = B
''' <summary>
''' DoubleType, IntegerType, CreateKOBTHAI and KOBTHAI have no Def partner in BDC.
''' </summary>
Shared ReadOnly Property DoubleType$ = B
Shared ReadOnly Property ENodeID$ = B
Shared ReadOnly Property ENodeIDDef$ = B
Shared ReadOnly Property FKSDW$ = B
Shared ReadOnly Property FKSDWDef$ = B
Shared ReadOnly Property FKSLW$ = B
Shared ReadOnly Property FKSLWDef$ = B
Shared ReadOnly Property FKSRW$ = B
Shared ReadOnly Property FKSRWDef$ = B
Shared ReadOnly Property FKSUW$ = B
Shared ReadOnly Property FKSUWDef$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property FugoDef$ = B
Shared ReadOnly Property FuseD$ = B
Shared ReadOnly Property FuseDDef$ = B
Shared ReadOnly Property FuseDX$ = B
Shared ReadOnly Property FuseDXDef$ = B
Shared ReadOnly Property FuseDY$ = B
Shared ReadOnly Property FuseDYDef$ = B
Shared ReadOnly Property FuseU$ = B
Shared ReadOnly Property FuseUDef$ = B
Shared ReadOnly Property FuseUX$ = B
Shared ReadOnly Property FuseUXDef$ = B
Shared ReadOnly Property FuseUY$ = B
Shared ReadOnly Property FuseUYDef$ = B
Shared ReadOnly Property GID$ = B
Shared ReadOnly Property GIDDef$ = B
Shared ReadOnly Property GUID$ = B
Shared ReadOnly Property GUIDDef$ = B
Shared ReadOnly Property HaraMinKEI$ = B
Shared ReadOnly Property HaraMinKEIDef$ = B
Shared ReadOnly Property HaraTeichaku$ = B
Shared ReadOnly Property HaraTeichakuDef$ = B
Shared ReadOnly Property HaraYocho$ = B
Shared ReadOnly Property HaraYochoDef$ = B
Shared ReadOnly Property IGE$ = B
Shared ReadOnly Property IGEDef$ = B
Shared ReadOnly Property IGS$ = B
Shared ReadOnly Property IGSDef$ = B
Shared ReadOnly Property IntegerType$ = B
Shared ReadOnly Property KBRD$ = B
Shared ReadOnly Property KBRDDef$ = B
Shared ReadOnly Property KBRL$ = B
Shared ReadOnly Property KBRLDef$ = B
Shared ReadOnly Property KBRR$ = B
Shared ReadOnly Property KBRRDef$ = B
Shared ReadOnly Property KBRU$ = B
Shared ReadOnly Property KBRUDef$ = B
Shared ReadOnly Property KOBTHAI$ = B
NotInheritable Class NigeE
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property D1$ = B
Shared ReadOnly Property D2$ = B
Shared ReadOnly Property D3$ = B
Shared ReadOnly Property U1$ = B
Shared ReadOnly Property U2$ = B
Shared ReadOnly Property U3$ = B
End Class
Shared ReadOnly Property NigeED1Def$ = B
Shared ReadOnly Property NigeED2Def$ = B
Shared ReadOnly Property NigeED3Def$ = B
Shared ReadOnly Property NigeEU1Def$ = B
Shared ReadOnly Property NigeEU2Def$ = B
Shared ReadOnly Property NigeEU3Def$ = B
NotInheritable Class NigeS
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property D1$ = B
Shared ReadOnly Property D2$ = B
Shared ReadOnly Property D3$ = B
Shared ReadOnly Property U1$ = B
Shared ReadOnly Property U2$ = B
Shared ReadOnly Property U3$ = B
End Class
Shared ReadOnly Property NigeSD1Def$ = B
Shared ReadOnly Property NigeSD2Def$ = B
Shared ReadOnly Property NigeSD3Def$ = B
Shared ReadOnly Property NigeSU1Def$ = B
Shared ReadOnly Property NigeSU2Def$ = B
Shared ReadOnly Property NigeSU3Def$ = B
Shared ReadOnly Property OffsetEX$ = B
Shared ReadOnly Property OffsetEXDef$ = B
Shared ReadOnly Property OffsetEY$ = B
Shared ReadOnly Property OffsetEYDef$ = B
Shared ReadOnly Property OffsetEZ$ = B
Shared ReadOnly Property OffsetEZDef$ = B
Shared ReadOnly Property OffsetSX$ = B
Shared ReadOnly Property OffsetSXDef$ = B
Shared ReadOnly Property OffsetSY$ = B
Shared ReadOnly Property OffsetSYDef$ = B
Shared ReadOnly Property OffsetSZ$ = B
Shared ReadOnly Property OffsetSZDef$ = B
Shared ReadOnly Property OsaeS$ = B
Shared ReadOnly Property OsaeSDef$ = B
Shared ReadOnly Property SNodeID$ = B
Shared ReadOnly Property SNodeIDDef$ = B
Shared ReadOnly Property TopYochoChuou$ = B
Shared ReadOnly Property TopYochoChuouDef$ = B
Shared ReadOnly Property TopYochoTanbu$ = B
Shared ReadOnly Property TopYochoTanbuDef$ = B
End Class
''' <summary>
''' LanguageTools has no properties of its own. Every value sits in a nested class such as Create,
''' Serch or TableName.
''' </summary>
Private NotInheritable Class LanguageTools
Inherits Global.Queries.HiddenTable
NotInheritable Class Create
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Create$ = B
Shared ReadOnly Property TblIf$ = B
End Class
NotInheritable Class DatabaseName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property DB_System$ = B
End Class
NotInheritable Class FieldName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ID$ = B
End Class
NotInheritable Class InsertFrom
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CloseBracket$ = B
Shared ReadOnly Property Insert$ = B
Shared ReadOnly Property OpenBracket$ = B
Shared ReadOnly Property Values$ = B
End Class
NotInheritable Class SakuzuTableMgr
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Comment$ = B
Shared ReadOnly Property DataVar$ = B
Shared ReadOnly Property ID$ = B
Shared ReadOnly Property MgrTableName$ = B
Shared ReadOnly Property UseFlag$ = B
Shared ReadOnly Property UseNameEstDanList$ = B
Shared ReadOnly Property UseNameEstKozo$ = B
Shared ReadOnly Property UseNameEstMoji$ = B
Shared ReadOnly Property UseNameEstMojiList$ = B
Shared ReadOnly Property UseNameEstOutDracad$ = B
Shared ReadOnly Property UseNameEstOutDxf$ = B
Shared ReadOnly Property UseNameEstOutJwcad$ = B
Shared ReadOnly Property UseNameEstSeko$ = B
Shared ReadOnly Property UseNameEstSekoTag$ = B
Shared ReadOnly Property UseNameEstTmark$ = B
Shared ReadOnly Property UseNameScadSakuzuTable$ = B
End Class
''' <summary>
''' Serch.[SELECT] is declared As String instead of with the $ suffix. The type is the same String
''' as its neighbours.
''' </summary>
NotInheritable Class Serch
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property EndSQLline$ = B
Shared ReadOnly Property [SELECT] As String = B
Shared ReadOnly Property Where$ = B
Shared ReadOnly Property WhereNum$ = B
End Class
''' <summary>
''' SQLiteDatatype.[Integer] needs brackets because Integer is a VB keyword. It is read as
''' LanguageTools.SQLiteDatatype.[Integer].
''' </summary>
NotInheritable Class SQLiteDatatype
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property [Integer] As String = B
Shared ReadOnly Property Text$ = B
End Class
''' <summary>
''' LanguageTools.TableName is a nested class. It is separate from the DB-level TableName class and
''' from the TableName properties of VOIDSTA, ITEM11 and others.
''' </summary>
NotInheritable Class TableName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CG_TableComment$ = B
Shared ReadOnly Property FieldName_Table$ = B
Shared ReadOnly Property SCADB_DimAll_System$ = B
Shared ReadOnly Property SCADB_DimDanmen$ = B
Shared ReadOnly Property SCADB_DimHousekaku$ = B
Shared ReadOnly Property SCADB_DimIchi$ = B
Shared ReadOnly Property SCADB_DimKaku$ = B
Shared ReadOnly Property SCADB_DimRyoutentokoutento$ = B
Shared ReadOnly Property SCADB_DrawGenchiKozoSekozu$ = B
Shared ReadOnly Property SCADB_DrawJigyosyaInfo$ = B
Shared ReadOnly Property SCADB_FacGenchiZumen$ = B
Shared ReadOnly Property SCADB_KobetuPage$ = B
Shared ReadOnly Property SCADB_LineGenchiTen$ = B
Shared ReadOnly Property SCADB_MojiGenchi$ = B
Shared ReadOnly Property SCADB_Point69DanTial$ = B
Shared ReadOnly Property SCADB_PointGenchiColor$ = B
Shared ReadOnly Property SCADB_PointGenchiTail$ = B
Shared ReadOnly Property SCADB_PointGenchiTenmoku$ = B
Shared ReadOnly Property SCADB_PointGenchiTenzuhyoRen$ = B
Shared ReadOnly Property SCADB_PointGenchiTenzuhyoStr$ = B
Shared ReadOnly Property SCADB_PointGenchiZumen$ = B
Shared ReadOnly Property SCADB_SeaFaceTextTen$ = B
Shared ReadOnly Property SCADB_SeaFaceTextTenBase$ = B
Shared ReadOnly Property SCADB_SheetGenchiZahyo$ = B
Shared ReadOnly Property TA_Kanri_DrawBaseKozoSeko$ = B
Shared ReadOnly Property TA_KanriEstMoji$ = B
Shared ReadOnly Property TA_KanriEstMojiList$ = B
Shared ReadOnly Property TA_KanriEstOutDracad$ = B
Shared ReadOnly Property TA_KanriEstOutDxf$ = B
Shared ReadOnly Property TA_KanriEstOutJwcad$ = B
Shared ReadOnly Property TA_KanriEstSekoTag$ = B
Shared ReadOnly Property TA_KanriEstTmark$ = B
Shared ReadOnly Property TA_KanriEstZumen$ = B
Shared ReadOnly Property TA_SakuzuTableMgr$ = B
Shared ReadOnly Property TB_Kanri_DrawBaseKozoSeko$ = B
Shared ReadOnly Property TC_Kanri_DrawBaseKozoSeko$ = B
End Class
NotInheritable Class Tools
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Comma$ = B
Shared ReadOnly Property Equal$ = B
End Class
End Class
''' <summary>
''' AccessStrings holds three nested classes, SDTables, SQLType and Xwwhai, plus Xwwjhai, and has no
''' flat members of its own.
''' </summary>
Private NotInheritable Class AccessStrings
Inherits Global.Queries.HiddenTable
NotInheritable Class SDTables
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property WallPartsPointTable$ = B
Shared ReadOnly Property WallPartsTable$ = B
End Class
NotInheritable Class SQLType
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property SQLInt$ = B
End Class
''' <summary>
''' For most suffixes, Xwwhai has members with the prefixes Def, Fld, Ins, Prm and Val, but the sets
''' differ. Seq appears only as InsSeq, PrmSeq and ValSeq. AutoFlag has no Def form. BuiLast has
''' Def, Ins and Val forms only.
''' </summary>
NotInheritable Class Xwwhai
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CreateHead$ = B
Shared ReadOnly Property DefBHID$ = B
Shared ReadOnly Property DefBui$ = B
Shared ReadOnly Property DefBuiLast$ = B
Shared ReadOnly Property DefCorner$ = B
Shared ReadOnly Property DefFuseDFlag$ = B
Shared ReadOnly Property DefFuseDX$ = B
Shared ReadOnly Property DefFuseDY$ = B
Shared ReadOnly Property DefFuseUFlag$ = B
Shared ReadOnly Property DefFuseUX$ = B
Shared ReadOnly Property DefFuseUY$ = B
Shared ReadOnly Property DefGID$ = B
Shared ReadOnly Property DefGUID$ = B
Shared ReadOnly Property DefJikuXFlag$ = B
Shared ReadOnly Property DefJikuXX$ = B
Shared ReadOnly Property DefJikuXY$ = B
Shared ReadOnly Property DefJikuYFlag$ = B
Shared ReadOnly Property DefJikuYX$ = B
Shared ReadOnly Property DefJikuYY$ = B
Shared ReadOnly Property DefLW$ = B
Shared ReadOnly Property DefRW$ = B
Shared ReadOnly Property DefSideTypeL$ = B
Shared ReadOnly Property DefSideTypeR$ = B
Shared ReadOnly Property DefTHID$ = B
Shared ReadOnly Property DefWFugo$ = B
Shared ReadOnly Property FldAutoFlag$ = B
Shared ReadOnly Property FldBHID$ = B
Shared ReadOnly Property FldBui$ = B
Shared ReadOnly Property FldCorner$ = B
Shared ReadOnly Property FldFuseDFlag$ = B
Shared ReadOnly Property FldFuseDX$ = B
Shared ReadOnly Property FldFuseDY$ = B
Shared ReadOnly Property FldFuseUFlag$ = B
Shared ReadOnly Property FldFuseUX$ = B
Shared ReadOnly Property FldFuseUY$ = B
Shared ReadOnly Property FldGID$ = B
Shared ReadOnly Property FldGUID$ = B
Shared ReadOnly Property FldJikuXFlag$ = B
Shared ReadOnly Property FldJikuXX$ = B
Shared ReadOnly Property FldJikuXY$ = B
Shared ReadOnly Property FldJikuYFlag$ = B
Shared ReadOnly Property FldJikuYX$ = B
Shared ReadOnly Property FldJikuYY$ = B
Shared ReadOnly Property FldLW$ = B
Shared ReadOnly Property FldNodeID$ = B
Shared ReadOnly Property FldOffsetX$ = B
Shared ReadOnly Property FldOffsetY$ = B
Shared ReadOnly Property FldOffsetZ$ = B
Shared ReadOnly Property FldRW$ = B
Shared ReadOnly Property FldSideTypeL$ = B
Shared ReadOnly Property FldSideTypeR$ = B
Shared ReadOnly Property FldTHID$ = B
Shared ReadOnly Property FldWFugo$ = B
Shared ReadOnly Property InsAutoFlag$ = B
Shared ReadOnly Property InsBHID$ = B
Shared ReadOnly Property InsBui$ = B
Shared ReadOnly Property InsBuiLast$ = B
Shared ReadOnly Property InsCorner$ = B
Shared ReadOnly Property InsertHead$ = B
Shared ReadOnly Property InsFuseDFlag$ = B
Shared ReadOnly Property InsFuseDX$ = B
Shared ReadOnly Property InsFuseDY$ = B
Shared ReadOnly Property InsFuseUFlag$ = B
Shared ReadOnly Property InsFuseUX$ = B
Shared ReadOnly Property InsFuseUY$ = B
Shared ReadOnly Property InsGID$ = B
Shared ReadOnly Property InsGUID$ = B
Shared ReadOnly Property InsJikuXFlag$ = B
Shared ReadOnly Property InsJikuXX$ = B
Shared ReadOnly Property InsJikuXY$ = B
Shared ReadOnly Property InsJikuYFlag$ = B
Shared ReadOnly Property InsJikuYX$ = B
Shared ReadOnly Property InsJikuYY$ = B
Shared ReadOnly Property InsLW$ = B
Shared ReadOnly Property InsNodeID$ = B
Shared ReadOnly Property InsOffsetX$ = B
Shared ReadOnly Property InsOffsetY$ = B
Shared ReadOnly Property InsOffsetZ$ = B
Shared ReadOnly Property InsRW$ = B
Shared ReadOnly Property InsSeq$ = B
Shared ReadOnly Property InsSideTypeL$ = B
Shared ReadOnly Property InsSideTypeR$ = B
Shared ReadOnly Property InsTHID$ = B
Shared ReadOnly Property InsWFugo$ = B
''' <summary>
''' PointInsertHead, PointSelectByGID and PointWhereGID stand outside the prefix groups.
''' Xwwjhai.SelectByGID below is a separate member.
''' </summary>
Shared ReadOnly Property PointInsertHead$ = B
Shared ReadOnly Property PointSelectByGID$ = B
Shared ReadOnly Property PointWhereGID$ = B
Shared ReadOnly Property PrmAutoFlag$ = B
Shared ReadOnly Property PrmBHID$ = B
Shared ReadOnly Property PrmBui$ = B
Shared ReadOnly Property PrmCorner$ = B
Shared ReadOnly Property PrmFuseDFlag$ = B
Shared ReadOnly Property PrmFuseDX$ = B
Shared ReadOnly Property PrmFuseDY$ = B
Shared ReadOnly Property PrmFuseUFlag$ = B
Shared ReadOnly Property PrmFuseUX$ = B
Shared ReadOnly Property PrmFuseUY$ = B
Shared ReadOnly Property PrmGID$ = B
Shared ReadOnly Property PrmGUID$ = B
Shared ReadOnly Property PrmJikuXFlag$ = B
Shared ReadOnly Property PrmJikuXX$ = B
Shared ReadOnly Property PrmJikuXY$ = B
Shared ReadOnly Property PrmJikuYFlag$ = B
Shared ReadOnly Property PrmJikuYX$ = B
Shared ReadOnly Property PrmJikuYY$ = B
Shared ReadOnly Property PrmLW$ = B
Shared ReadOnly Property PrmNodeID$ = B
Shared ReadOnly Property PrmOffsetX$ = B
Shared ReadOnly Property PrmOffsetY$ = B
Shared ReadOnly Property PrmOffsetZ$ = B
Shared ReadOnly Property PrmRW$ = B
Shared ReadOnly Property PrmSeq$ = B
Shared ReadOnly Property PrmSideTypeL$ = B
Shared ReadOnly Property PrmSideTypeR$ = B
Shared ReadOnly Property PrmTHID$ = B
Shared ReadOnly Property PrmWFugo$ = B
Shared ReadOnly Property ValAutoFlag$ = B
Shared ReadOnly Property ValBHID$ = B
Shared ReadOnly Property ValBui$ = B
Shared ReadOnly Property ValBuiLast$ = B
Shared ReadOnly Property ValCorner$ = B
Shared ReadOnly Property ValFuseDFlag$ = B
Shared ReadOnly Property ValFuseDX$ = B
Shared ReadOnly Property ValFuseDY$ = B
Shared ReadOnly Property ValFuseUFlag$ = B
Shared ReadOnly Property ValFuseUX$ = B
Shared ReadOnly Property ValFuseUY$ = B
Shared ReadOnly Property ValGID$ = B
Shared ReadOnly Property ValGUID$ = B
Shared ReadOnly Property ValJikuXFlag$ = B
Shared ReadOnly Property ValJikuXX$ = B
Shared ReadOnly Property ValJikuXY$ = B
Shared ReadOnly Property ValJikuYFlag$ = B
Shared ReadOnly Property ValJikuYX$ = B
Shared ReadOnly Property ValJikuYY$ = B
Shared ReadOnly Property ValLW$ = B
Shared ReadOnly Property ValNodeID$ = B
Shared ReadOnly Property ValOffsetX$ = B
Shared ReadOnly Property ValOffsetY$ = B
Shared ReadOnly Property ValOffsetZ$ = B
Shared ReadOnly Property ValRW$ = B
Shared ReadOnly Property ValSeq$ = B
Shared ReadOnly Property ValSideTypeL$ = B
Shared ReadOnly Property ValSideTypeR$ = B
Shared ReadOnly Property ValTHID$ = B
Shared ReadOnly Property ValuesHead$ = B
Shared ReadOnly Property ValWFugo$ = B
End Class
NotInheritable Class Xwwjhai
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property SelectByGID$ = B
End Class
End Class
''' <summary>
''' ED holds DxfAddItem01 to DxfAddItem65 with no gap. DxfBaseItem runs from 02 to 08 and then from
''' 10 to 39.
''' </summary>
Private NotInheritable Class ED
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColorNo$ = B
Shared ReadOnly Property DanmenThick$ = B
Shared ReadOnly Property DxfAddItem01$ = B
Shared ReadOnly Property DxfAddItem02$ = B
Shared ReadOnly Property DxfAddItem03$ = B
Shared ReadOnly Property DxfAddItem04$ = B
Shared ReadOnly Property DxfAddItem05$ = B
Shared ReadOnly Property DxfAddItem06$ = B
Shared ReadOnly Property DxfAddItem07$ = B
Shared ReadOnly Property DxfAddItem08$ = B
Shared ReadOnly Property DxfAddItem09$ = B
Shared ReadOnly Property DxfAddItem10$ = B
Shared ReadOnly Property DxfAddItem11$ = B
Shared ReadOnly Property DxfAddItem12$ = B
Shared ReadOnly Property DxfAddItem13$ = B
Shared ReadOnly Property DxfAddItem14$ = B
Shared ReadOnly Property DxfAddItem15$ = B
Shared ReadOnly Property DxfAddItem16$ = B
Shared ReadOnly Property DxfAddItem17$ = B
Shared ReadOnly Property DxfAddItem18$ = B
Shared ReadOnly Property DxfAddItem19$ = B
Shared ReadOnly Property DxfAddItem20$ = B
Shared ReadOnly Property DxfAddItem21$ = B
Shared ReadOnly Property DxfAddItem22$ = B
Shared ReadOnly Property DxfAddItem23$ = B
Shared ReadOnly Property DxfAddItem24$ = B
Shared ReadOnly Property DxfAddItem25$ = B
Shared ReadOnly Property DxfAddItem26$ = B
Shared ReadOnly Property DxfAddItem27$ = B
Shared ReadOnly Property DxfAddItem28$ = B
Shared ReadOnly Property DxfAddItem29$ = B
Shared ReadOnly Property DxfAddItem30$ = B
Shared ReadOnly Property DxfAddItem31$ = B
Shared ReadOnly Property DxfAddItem32$ = B
Shared ReadOnly Property DxfAddItem33$ = B
Shared ReadOnly Property DxfAddItem34$ = B
Shared ReadOnly Property DxfAddItem35$ = B
Shared ReadOnly Property DxfAddItem36$ = B
Shared ReadOnly Property DxfAddItem37$ = B
Shared ReadOnly Property DxfAddItem38$ = B
Shared ReadOnly Property DxfAddItem39$ = B
Shared ReadOnly Property DxfAddItem40$ = B
Shared ReadOnly Property DxfAddItem41$ = B
Shared ReadOnly Property DxfAddItem42$ = B
Shared ReadOnly Property DxfAddItem43$ = B
Shared ReadOnly Property DxfAddItem44$ = B
Shared ReadOnly Property DxfAddItem45$ = B
Shared ReadOnly Property DxfAddItem46$ = B
Shared ReadOnly Property DxfAddItem47$ = B
Shared ReadOnly Property DxfAddItem48$ = B
Shared ReadOnly Property DxfAddItem49$ = B
Shared ReadOnly Property DxfAddItem50$ = B
Shared ReadOnly Property DxfAddItem51$ = B
Shared ReadOnly Property DxfAddItem52$ = B
Shared ReadOnly Property DxfAddItem53$ = B
Shared ReadOnly Property DxfAddItem54$ = B
Shared ReadOnly Property DxfAddItem55$ = B
Shared ReadOnly Property DxfAddItem56$ = B
Shared ReadOnly Property DxfAddItem57$ = B
Shared ReadOnly Property DxfAddItem58$ = B
Shared ReadOnly Property DxfAddItem59$ = B
Shared ReadOnly Property DxfAddItem60$ = B
Shared ReadOnly Property DxfAddItem61$ = B
Shared ReadOnly Property DxfAddItem62$ = B
Shared ReadOnly Property DxfAddItem63$ = B
Shared ReadOnly Property DxfAddItem64$ = B
Shared ReadOnly Property DxfAddItem65$ = B
Shared ReadOnly Property DxfBaseItem02$ = B
Shared ReadOnly Property DxfBaseItem03$ = B
Shared ReadOnly Property DxfBaseItem04$ = B
Shared ReadOnly Property DxfBaseItem05$ = B
Shared ReadOnly Property DxfBaseItem06$ = B
Shared ReadOnly Property DxfBaseItem07$ = B
Shared ReadOnly Property DxfBaseItem08$ = B
Shared ReadOnly Property DxfBaseItem10$ = B
Shared ReadOnly Property DxfBaseItem11$ = B
Shared ReadOnly Property DxfBaseItem12$ = B
Shared ReadOnly Property DxfBaseItem13$ = B
Shared ReadOnly Property DxfBaseItem14$ = B
Shared ReadOnly Property DxfBaseItem15$ = B
Shared ReadOnly Property DxfBaseItem16$ = B
Shared ReadOnly Property DxfBaseItem17$ = B
Shared ReadOnly Property DxfBaseItem18$ = B
Shared ReadOnly Property DxfBaseItem19$ = B
Shared ReadOnly Property DxfBaseItem20$ = B
Shared ReadOnly Property DxfBaseItem21$ = B
Shared ReadOnly Property DxfBaseItem22$ = B
Shared ReadOnly Property DxfBaseItem23$ = B
Shared ReadOnly Property DxfBaseItem24$ = B
Shared ReadOnly Property DxfBaseItem25$ = B
Shared ReadOnly Property DxfBaseItem26$ = B
Shared ReadOnly Property DxfBaseItem27$ = B
Shared ReadOnly Property DxfBaseItem28$ = B
Shared ReadOnly Property DxfBaseItem29$ = B
Shared ReadOnly Property DxfBaseItem30$ = B
Shared ReadOnly Property DxfBaseItem31$ = B
Shared ReadOnly Property DxfBaseItem32$ = B
Shared ReadOnly Property DxfBaseItem33$ = B
Shared ReadOnly Property DxfBaseItem34$ = B
Shared ReadOnly Property DxfBaseItem35$ = B
Shared ReadOnly Property DxfBaseItem36$ = B
Shared ReadOnly Property DxfBaseItem37$ = B
Shared ReadOnly Property DxfBaseItem38$ = B
Shared ReadOnly Property DxfBaseItem39$ = B
Shared ReadOnly Property DXFFrontName$ = B
Shared ReadOnly Property EqualenEst$ = B
Shared ReadOnly Property EstimationNo$ = B
Shared ReadOnly Property EstOutCtrlDxfLayer1$ = B
''' <summary>
''' EstOutCtrlDxfLayer1 and EstOutCtrlDxfLayer1_copy are two separate properties. Each returns B on
''' its own.
''' </summary>
Shared ReadOnly Property EstOutCtrlDxfLayer1_copy$ = B
Shared ReadOnly Property From$ = B
Shared ReadOnly Property ItemNo$ = B
Shared ReadOnly Property LayerName$ = B
Shared ReadOnly Property LineNo$ = B
Shared ReadOnly Property LineWidth$ = B
Shared ReadOnly Property Where$ = B
End Class
''' <summary>
''' css has 56 xAns members: BH, BJ, TH and TJ, each with X or Y, each with A, Aw, b, Judg, n, Pw
''' and X. It also has xAnsFlag, and the xBH, xBJ, xTH and xTJ groups each carry Kei, PIT, TypS,
''' TypX and TypY.
''' </summary>
Private NotInheritable Class css
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CCCHPxTable$ = B
Shared ReadOnly Property GetCCCHPxTableData$ = B
Shared ReadOnly Property xAnsBHXA$ = B
Shared ReadOnly Property xAnsBHXAw$ = B
Shared ReadOnly Property xAnsBHXb$ = B
Shared ReadOnly Property xAnsBHXJudg$ = B
Shared ReadOnly Property xAnsBHXn$ = B
Shared ReadOnly Property xAnsBHXPw$ = B
Shared ReadOnly Property xAnsBHXX$ = B
Shared ReadOnly Property xAnsBHYA$ = B
Shared ReadOnly Property xAnsBHYAw$ = B
Shared ReadOnly Property xAnsBHYb$ = B
Shared ReadOnly Property xAnsBHYJudg$ = B
Shared ReadOnly Property xAnsBHYn$ = B
Shared ReadOnly Property xAnsBHYPw$ = B
Shared ReadOnly Property xAnsBHYX$ = B
Shared ReadOnly Property xAnsBJXA$ = B
Shared ReadOnly Property xAnsBJXAw$ = B
Shared ReadOnly Property xAnsBJXb$ = B
Shared ReadOnly Property xAnsBJXJudg$ = B
Shared ReadOnly Property xAnsBJXn$ = B
Shared ReadOnly Property xAnsBJXPw$ = B
Shared ReadOnly Property xAnsBJXX$ = B
Shared ReadOnly Property xAnsBJYA$ = B
Shared ReadOnly Property xAnsBJYAw$ = B
Shared ReadOnly Property xAnsBJYb$ = B
Shared ReadOnly Property xAnsBJYJudg$ = B
Shared ReadOnly Property xAnsBJYn$ = B
Shared ReadOnly Property xAnsBJYPw$ = B
Shared ReadOnly Property xAnsBJYX$ = B
Shared ReadOnly Property xAnsFlag$ = B
Shared ReadOnly Property xAnsTHXA$ = B
Shared ReadOnly Property xAnsTHXAw$ = B
Shared ReadOnly Property xAnsTHXb$ = B
Shared ReadOnly Property xAnsTHXJudg$ = B
Shared ReadOnly Property xAnsTHXn$ = B
Shared ReadOnly Property xAnsTHXPw$ = B
Shared ReadOnly Property xAnsTHXX$ = B
Shared ReadOnly Property xAnsTHYA$ = B
Shared ReadOnly Property xAnsTHYAw$ = B
Shared ReadOnly Property xAnsTHYb$ = B
Shared ReadOnly Property xAnsTHYJudg$ = B
Shared ReadOnly Property xAnsTHYn$ = B
Shared ReadOnly Property xAnsTHYPw$ = B
Shared ReadOnly Property xAnsTHYX$ = B
Shared ReadOnly Property xAnsTJXA$ = B
Shared ReadOnly Property xAnsTJXAw$ = B
Shared ReadOnly Property xAnsTJXb$ = B
Shared ReadOnly Property xAnsTJXJudg$ = B
Shared ReadOnly Property xAnsTJXn$ = B
Shared ReadOnly Property xAnsTJXPw$ = B
Shared ReadOnly Property xAnsTJXX$ = B
Shared ReadOnly Property xAnsTJYA$ = B
Shared ReadOnly Property xAnsTJYAw$ = B
Shared ReadOnly Property xAnsTJYb$ = B
Shared ReadOnly Property xAnsTJYJudg$ = B
Shared ReadOnly Property xAnsTJYn$ = B
Shared ReadOnly Property xAnsTJYPw$ = B
Shared ReadOnly Property xAnsTJYX$ = B
Shared ReadOnly Property xBHKei$ = B
Shared ReadOnly Property xBHPIT$ = B
Shared ReadOnly Property xBHTypS$ = B
Shared ReadOnly Property xBHTypX$ = B
Shared ReadOnly Property xBHTypY$ = B
Shared ReadOnly Property xBJKei$ = B
Shared ReadOnly Property xBJPIT$ = B
Shared ReadOnly Property xBJTypS$ = B
Shared ReadOnly Property xBJTypX$ = B
Shared ReadOnly Property xBJTypY$ = B
Shared ReadOnly Property xDX$ = B
Shared ReadOnly Property xDY$ = B
Shared ReadOnly Property xFugo$ = B
Shared ReadOnly Property xHflag$ = B
Shared ReadOnly Property xHtype$ = B
Shared ReadOnly Property xJflag$ = B
Shared ReadOnly Property xJtype$ = B
Shared ReadOnly Property xKAI$ = B
Shared ReadOnly Property xTHKei$ = B
Shared ReadOnly Property xTHPIT$ = B
Shared ReadOnly Property xTHTypS$ = B
Shared ReadOnly Property xTHTypX$ = B
Shared ReadOnly Property xTHTypY$ = B
Shared ReadOnly Property xTJKei$ = B
Shared ReadOnly Property xTJPIT$ = B
Shared ReadOnly Property xTJTypS$ = B
Shared ReadOnly Property xTJTypX$ = B
Shared ReadOnly Property xTJTypY$ = B
End Class
''' <summary>
''' TB lists DBcolLinePit0 to DBcolLinePit19 in string order (0, 1, 10 to 19, then 2 to 9). Its
''' DBcolPARAM members are 1, 2, 3, 5 to 10 and 12.
''' </summary>
Private NotInheritable Class TB
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property DBcolBigFont$ = B
Shared ReadOnly Property DBcolByLayerFlag$ = B
Shared ReadOnly Property DBcolColorNo$ = B
Shared ReadOnly Property DBcolFullCharScale$ = B
Shared ReadOnly Property DBcolHalfCharScale$ = B
Shared ReadOnly Property DBcolItemName$ = B
Shared ReadOnly Property DBcolLayerName$ = B
Shared ReadOnly Property DBcolLayerNo$ = B
Shared ReadOnly Property DBcolLineNo$ = B
Shared ReadOnly Property DBcolLinePit0$ = B
Shared ReadOnly Property DBcolLinePit1$ = B
Shared ReadOnly Property DBcolLinePit10$ = B
Shared ReadOnly Property DBcolLinePit11$ = B
Shared ReadOnly Property DBcolLinePit12$ = B
Shared ReadOnly Property DBcolLinePit13$ = B
Shared ReadOnly Property DBcolLinePit14$ = B
Shared ReadOnly Property DBcolLinePit15$ = B
Shared ReadOnly Property DBcolLinePit16$ = B
Shared ReadOnly Property DBcolLinePit17$ = B
Shared ReadOnly Property DBcolLinePit18$ = B
Shared ReadOnly Property DBcolLinePit19$ = B
Shared ReadOnly Property DBcolLinePit2$ = B
Shared ReadOnly Property DBcolLinePit3$ = B
Shared ReadOnly Property DBcolLinePit4$ = B
Shared ReadOnly Property DBcolLinePit5$ = B
Shared ReadOnly Property DBcolLinePit6$ = B
Shared ReadOnly Property DBcolLinePit7$ = B
Shared ReadOnly Property DBcolLinePit8$ = B
Shared ReadOnly Property DBcolLinePit9$ = B
Shared ReadOnly Property DBcolLineWidth$ = B
Shared ReadOnly Property DBcolLTYPEname1$ = B
Shared ReadOnly Property DBcolLTYPEname2$ = B
Shared ReadOnly Property DBcolLTYPEname3$ = B
Shared ReadOnly Property DBcolLTYPEname4$ = B
Shared ReadOnly Property DBcolLTYPEname5$ = B
Shared ReadOnly Property DBcolPARAM1$ = B
Shared ReadOnly Property DBcolPARAM10$ = B
Shared ReadOnly Property DBcolPARAM12$ = B
Shared ReadOnly Property DBcolPARAM2$ = B
Shared ReadOnly Property DBcolPARAM3$ = B
Shared ReadOnly Property DBcolPARAM5$ = B
Shared ReadOnly Property DBcolPARAM6$ = B
Shared ReadOnly Property DBcolPARAM7$ = B
Shared ReadOnly Property DBcolPARAM8$ = B
Shared ReadOnly Property DBcolPARAM9$ = B
Shared ReadOnly Property DBcolStyleName$ = B
Shared ReadOnly Property DBcolSunpoType$ = B
Shared ReadOnly Property DBcolTableName$ = B
Shared ReadOnly Property DBcolTblID$ = B
Shared ReadOnly Property DBcolTextFont$ = B
Shared ReadOnly Property DBcolTextType$ = B
Shared ReadOnly Property DBcolUseFlag$ = B
Shared ReadOnly Property DBparamTblID$ = B
''' <summary>
''' DBstructEstOutDxf and DBvalueEstOutDxf list the same 14 names. The two Layer classes below share
''' the same seven names, and each class is a separate type.
''' </summary>
NotInheritable Class DBstructEstOutDxf
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BigFont$ = B
Shared ReadOnly Property ByLayerFlag$ = B
Shared ReadOnly Property FullCharScale$ = B
Shared ReadOnly Property HalfCharScale$ = B
Shared ReadOnly Property LTYPEname1$ = B
Shared ReadOnly Property LTYPEname2$ = B
Shared ReadOnly Property LTYPEname3$ = B
Shared ReadOnly Property LTYPEname4$ = B
Shared ReadOnly Property LTYPEname5$ = B
Shared ReadOnly Property StyleName$ = B
Shared ReadOnly Property SunpoType$ = B
Shared ReadOnly Property TblID$ = B
Shared ReadOnly Property TextFont$ = B
Shared ReadOnly Property TextType$ = B
End Class
NotInheritable Class DBstructEstOutDxfLayer
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColorNo$ = B
Shared ReadOnly Property ItemName$ = B
Shared ReadOnly Property LayerName$ = B
Shared ReadOnly Property LayerNo$ = B
Shared ReadOnly Property LineNo$ = B
Shared ReadOnly Property LineWidth$ = B
Shared ReadOnly Property TblID$ = B
End Class
NotInheritable Class DBvalueEstOutDxf
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BigFont$ = B
Shared ReadOnly Property ByLayerFlag$ = B
Shared ReadOnly Property FullCharScale$ = B
Shared ReadOnly Property HalfCharScale$ = B
Shared ReadOnly Property LTYPEname1$ = B
Shared ReadOnly Property LTYPEname2$ = B
Shared ReadOnly Property LTYPEname3$ = B
Shared ReadOnly Property LTYPEname4$ = B
Shared ReadOnly Property LTYPEname5$ = B
Shared ReadOnly Property StyleName$ = B
Shared ReadOnly Property SunpoType$ = B
Shared ReadOnly Property TblID$ = B
Shared ReadOnly Property TextFont$ = B
Shared ReadOnly Property TextType$ = B
End Class
NotInheritable Class DBvalueEstOutDxfLayer
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColorNo$ = B
Shared ReadOnly Property ItemName$ = B
Shared ReadOnly Property LayerName$ = B
Shared ReadOnly Property LayerNo$ = B
Shared ReadOnly Property LineNo$ = B
Shared ReadOnly Property LineWidth$ = B
Shared ReadOnly Property TblID$ = B
End Class
Shared ReadOnly Property EstOutDra$ = B
Shared ReadOnly Property EstOutDraCtrl$ = B
Shared ReadOnly Property EstOutDraCtrlSys$ = B
Shared ReadOnly Property EstOutDraSys$ = B
Shared ReadOnly Property EstOutDxf$ = B
Shared ReadOnly Property EstOutDxfLayer$ = B
Shared ReadOnly Property EstOutDxfLayerSys$ = B
Shared ReadOnly Property EstOutDxfSys$ = B
''' <summary>
''' GetSysDBName, SelectSentence and the Set members are properties returning B. Reading them does
''' not build or run anything.
''' </summary>
Shared ReadOnly Property GetSysDBName$ = B
Shared ReadOnly Property SelectSentence$ = B
Shared ReadOnly Property SeparateSQL$ = B
Shared ReadOnly Property SetQueryStr$ = B
Shared ReadOnly Property SetTablePrefix$ = B
Shared ReadOnly Property SetTableSuffix$ = B
Shared ReadOnly Property SetTableValuesPrefix$ = B
Shared ReadOnly Property TableFile$ = B
End Class
''' <summary>
''' In VOIDSTA, the groups LC, LE, SC and SE, each followed by D or U and then H or S, give 16
''' groups. Each H group has KEI1, KEI2 and PIT, and each S group has KEI1, KEI2, NUM1 and NUM2.
''' SATU1 to SATU9 follow.
''' </summary>
Private NotInheritable Class VOIDSTA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ActiveFlag$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property HATU$ = B
Shared ReadOnly Property HTyp$ = B
Shared ReadOnly Property LCDH_KEI1$ = B
Shared ReadOnly Property LCDH_KEI2$ = B
Shared ReadOnly Property LCDH_PIT$ = B
Shared ReadOnly Property LCDS_KEI1$ = B
Shared ReadOnly Property LCDS_KEI2$ = B
Shared ReadOnly Property LCDS_NUM1$ = B
Shared ReadOnly Property LCDS_NUM2$ = B
Shared ReadOnly Property LCUH_KEI1$ = B
Shared ReadOnly Property LCUH_KEI2$ = B
Shared ReadOnly Property LCUH_PIT$ = B
Shared ReadOnly Property LCUS_KEI1$ = B
Shared ReadOnly Property LCUS_KEI2$ = B
Shared ReadOnly Property LCUS_NUM1$ = B
Shared ReadOnly Property LCUS_NUM2$ = B
Shared ReadOnly Property LEDH_KEI1$ = B
Shared ReadOnly Property LEDH_KEI2$ = B
Shared ReadOnly Property LEDH_PIT$ = B
Shared ReadOnly Property LEDS_KEI1$ = B
Shared ReadOnly Property LEDS_KEI2$ = B
Shared ReadOnly Property LEDS_NUM1$ = B
Shared ReadOnly Property LEDS_NUM2$ = B
Shared ReadOnly Property LEUH_KEI1$ = B
Shared ReadOnly Property LEUH_KEI2$ = B
Shared ReadOnly Property LEUH_PIT$ = B
Shared ReadOnly Property LEUS_KEI1$ = B
Shared ReadOnly Property LEUS_KEI2$ = B
Shared ReadOnly Property LEUS_NUM1$ = B
Shared ReadOnly Property LEUS_NUM2$ = B
Shared ReadOnly Property SATU1$ = B
Shared ReadOnly Property SATU2$ = B
Shared ReadOnly Property SATU3$ = B
Shared ReadOnly Property SATU4$ = B
Shared ReadOnly Property SATU5$ = B
Shared ReadOnly Property SATU6$ = B
Shared ReadOnly Property SATU7$ = B
Shared ReadOnly Property SATU8$ = B
Shared ReadOnly Property SATU9$ = B
Shared ReadOnly Property SCDH_KEI1$ = B
Shared ReadOnly Property SCDH_KEI2$ = B
Shared ReadOnly Property SCDH_PIT$ = B
Shared ReadOnly Property SCDS_KEI1$ = B
Shared ReadOnly Property SCDS_KEI2$ = B
Shared ReadOnly Property SCDS_NUM1$ = B
Shared ReadOnly Property SCDS_NUM2$ = B
Shared ReadOnly Property SCUH_KEI1$ = B
Shared ReadOnly Property SCUH_KEI2$ = B
Shared ReadOnly Property SCUH_PIT$ = B
Shared ReadOnly Property SCUS_KEI1$ = B
Shared ReadOnly Property SCUS_KEI2$ = B
Shared ReadOnly Property SCUS_NUM1$ = B
Shared ReadOnly Property SCUS_NUM2$ = B
Shared ReadOnly Property SEDH_KEI1$ = B
Shared ReadOnly Property SEDH_KEI2$ = B
Shared ReadOnly Property SEDH_PIT$ = B
Shared ReadOnly Property SEDS_KEI1$ = B
Shared ReadOnly Property SEDS_KEI2$ = B
Shared ReadOnly Property SEDS_NUM1$ = B
Shared ReadOnly Property SEDS_NUM2$ = B
''' <summary>
''' SelectCommand and TableName sit inside the alphabetical run of VOIDSTA. They are plain String
''' properties like the column names.
''' </summary>
Shared ReadOnly Property SelectCommand$ = B
Shared ReadOnly Property SEUH_KEI1$ = B
Shared ReadOnly Property SEUH_KEI2$ = B
Shared ReadOnly Property SEUH_PIT$ = B
Shared ReadOnly Property SEUS_KEI1$ = B
Shared ReadOnly Property SEUS_KEI2$ = B
Shared ReadOnly Property SEUS_NUM1$ = B
Shared ReadOnly Property SEUS_NUM2$ = B
Shared ReadOnly Property TableName$ = B
Shared ReadOnly Property VBBB$ = B
Shared ReadOnly Property VDDD$ = B
Shared ReadOnly Property VPAT$ = B
Shared ReadOnly Property VPIT$ = B
End Class
''' <summary>
''' ЗG holds the nested 部材接手テーブルA class and two properties of its own, 部材接手テーブルA名 and 部材接手テーブルA構文.
''' </summary>
Private NotInheritable Class ЗG
Inherits Global.Queries.HiddenTable
NotInheritable Class 部材接手テーブルA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property XF外板L$ = B
Shared ReadOnly Property XF外板T$ = B
Shared ReadOnly Property XF外板W$ = B
Shared ReadOnly Property XF添板L$ = B
Shared ReadOnly Property XF添板T$ = B
Shared ReadOnly Property XF添板W$ = B
Shared ReadOnly Property XW高さ３外板L$ = B
Shared ReadOnly Property XW高さ３外板t$ = B
Shared ReadOnly Property XW高さ３外板w$ = B
Shared ReadOnly Property XW高さ４外板L$ = B
Shared ReadOnly Property XW高さ４外板t$ = B
Shared ReadOnly Property XW高さ４外板w$ = B
Shared ReadOnly Property x方向幅H$ = B
Shared ReadOnly Property YF外板L$ = B
Shared ReadOnly Property YF外板T$ = B
Shared ReadOnly Property YF外板W$ = B
Shared ReadOnly Property YF添板L$ = B
Shared ReadOnly Property YF添板T$ = B
Shared ReadOnly Property YF添板W$ = B
Shared ReadOnly Property YW高さ３外板L$ = B
Shared ReadOnly Property YW高さ３外板t$ = B
Shared ReadOnly Property YW高さ３外板w$ = B
Shared ReadOnly Property YW高さ４外板L$ = B
Shared ReadOnly Property YW高さ４外板t$ = B
Shared ReadOnly Property YW高さ４外板w$ = B
Shared ReadOnly Property y方向幅H$ = B
Shared ReadOnly Property すき間$ = B
''' <summary>
''' The ウェブ members come in X and Y sets with 高さ３ and 高さ４ forms. Each set has ピッチ, 母数, 縁端, ｍｗ, ｎｗ
''' and ＰＣ, written with full-width characters exactly as declared.
''' </summary>
Shared ReadOnly Property ウェブX高さ３ピッチ$ = B
Shared ReadOnly Property ウェブX高さ３母数$ = B
Shared ReadOnly Property ウェブX高さ３縁端$ = B
Shared ReadOnly Property ウェブX高さ３ｍｗ$ = B
Shared ReadOnly Property ウェブX高さ３ｎｗ$ = B
Shared ReadOnly Property ウェブX高さ３ＰＣ$ = B
Shared ReadOnly Property ウェブX高さ４ピッチ$ = B
Shared ReadOnly Property ウェブX高さ４母数$ = B
Shared ReadOnly Property ウェブX高さ４縁端$ = B
Shared ReadOnly Property ウェブX高さ４ｍｗ$ = B
Shared ReadOnly Property ウェブX高さ４ｎｗ$ = B
Shared ReadOnly Property ウェブX高さ４ＰＣ$ = B
Shared ReadOnly Property ウェブY高さ３ピッチ$ = B
Shared ReadOnly Property ウェブY高さ３母数$ = B
Shared ReadOnly Property ウェブY高さ３縁端$ = B
Shared ReadOnly Property ウェブY高さ３ｍｗ$ = B
Shared ReadOnly Property ウェブY高さ３ｎｗ$ = B
Shared ReadOnly Property ウェブY高さ３ＰＣ$ = B
Shared ReadOnly Property ウェブY高さ４ピッチ$ = B
Shared ReadOnly Property ウェブY高さ４母数$ = B
Shared ReadOnly Property ウェブY高さ４縁端$ = B
Shared ReadOnly Property ウェブY高さ４ｍｗ$ = B
Shared ReadOnly Property ウェブY高さ４ｎｗ$ = B
Shared ReadOnly Property ウェブY高さ４ＰＣ$ = B
Shared ReadOnly Property フランジXエンドピッチ$ = B
Shared ReadOnly Property フランジXゲージ$ = B
Shared ReadOnly Property フランジXジグザグ$ = B
Shared ReadOnly Property フランジXピッチ$ = B
Shared ReadOnly Property フランジX母数$ = B
Shared ReadOnly Property フランジX縁端$ = B
Shared ReadOnly Property フランジXｍg$ = B
Shared ReadOnly Property フランジXｎg$ = B
Shared ReadOnly Property フランジYエンドピッチ$ = B
Shared ReadOnly Property フランジYゲージ$ = B
Shared ReadOnly Property フランジYジグザグ$ = B
Shared ReadOnly Property フランジYピッチ$ = B
Shared ReadOnly Property フランジY母数$ = B
Shared ReadOnly Property フランジY縁端$ = B
Shared ReadOnly Property フランジYｍg$ = B
Shared ReadOnly Property フランジYｎg$ = B
Shared ReadOnly Property ボルトK$ = B
Shared ReadOnly Property ボルト材料記号$ = B
Shared ReadOnly Property 形式$ = B
Shared ReadOnly Property 有効フラグ$ = B
Shared ReadOnly Property 板寸法$ = B
Shared ReadOnly Property 符号$ = B
End Class
''' <summary>
''' These two properties belong to ЗG, not to the nested 部材接手テーブルA class.
''' </summary>
Shared ReadOnly Property 部材接手テーブルA名$ = B
Shared ReadOnly Property 部材接手テーブルA構文$ = B
End Class
''' <summary>
''' RDB has 25 DefKey properties, from DefKeyBBB to DefKeyYUKAG, and SQLtblDefKeyIns1 to
''' SQLtblDefKeyIns8 with no gap.
''' </summary>
Private NotInheritable Class RDB
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property DBnameMap$ = B
Shared ReadOnly Property DefKeyBBB$ = B
Shared ReadOnly Property DefKeyBRAC$ = B
Shared ReadOnly Property DefKeyBWW$ = B
Shared ReadOnly Property DefKeyCBB$ = B
Shared ReadOnly Property DefKeyCCC$ = B
Shared ReadOnly Property DefKeyCFB$ = B
Shared ReadOnly Property DefKeyCFG$ = B
Shared ReadOnly Property DefKeyCGG$ = B
Shared ReadOnly Property DefKeyFBB$ = B
Shared ReadOnly Property DefKeyFCC$ = B
Shared ReadOnly Property DefKeyFFF$ = B
Shared ReadOnly Property DefKeyFGG$ = B
Shared ReadOnly Property DefKeyGGG$ = B
Shared ReadOnly Property DefKeyJBB$ = B
Shared ReadOnly Property DefKeyJCC$ = B
Shared ReadOnly Property DefKeyJGG$ = B
Shared ReadOnly Property DefKeyKABEG$ = B
Shared ReadOnly Property DefKeyKKK$ = B
Shared ReadOnly Property DefKeyNNN$ = B
Shared ReadOnly Property DefKeyPPP$ = B
Shared ReadOnly Property DefKeySSS$ = B
Shared ReadOnly Property DefKeyVBRA$ = B
Shared ReadOnly Property DefKeyVOID$ = B
Shared ReadOnly Property DefKeyWWW$ = B
Shared ReadOnly Property DefKeyYUKAG$ = B
Shared ReadOnly Property SQLColComment$ = B
Shared ReadOnly Property SQLParam1$ = B
Shared ReadOnly Property SQLParam2$ = B
Shared ReadOnly Property SQLtblDefKeyAll$ = B
Shared ReadOnly Property SQLtblDefKeyColBuzaiKey$ = B
Shared ReadOnly Property SQLtblDefKeyColItem$ = B
Shared ReadOnly Property SQLtblDefKeyIns1$ = B
Shared ReadOnly Property SQLtblDefKeyIns2$ = B
Shared ReadOnly Property SQLtblDefKeyIns3$ = B
Shared ReadOnly Property SQLtblDefKeyIns4$ = B
Shared ReadOnly Property SQLtblDefKeyIns5$ = B
Shared ReadOnly Property SQLtblDefKeyIns6$ = B
Shared ReadOnly Property SQLtblDefKeyIns7$ = B
Shared ReadOnly Property SQLtblDefKeyIns8$ = B
Shared ReadOnly Property SQLtblDefKeyItem$ = B
Shared ReadOnly Property SQLtblDefKeyName$ = B
End Class
''' <summary>
''' CHAI nests its values up to three levels deep, for example CHAI.Fks.TekM1.KEI,
''' CHAI.FugoPos.FuseD.Flag and CHAI.Teichaku.Btm.D1.
''' </summary>
Private NotInheritable Class CHAI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Angle$ = B
Shared ReadOnly Property AutoFlagB$ = B
''' <summary>
''' Fks holds DW, LW, MW, RW and UW directly, and its TekM1 to TekM3 and TekS1 to TekS2 classes each
''' hold KEI, LENG and NUM.
''' </summary>
NotInheritable Class Fks
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property DW$ = B
Shared ReadOnly Property LW$ = B
Shared ReadOnly Property MW$ = B
Shared ReadOnly Property RW$ = B
NotInheritable Class TekM1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property LENG$ = B
Shared ReadOnly Property NUM$ = B
End Class
NotInheritable Class TekM2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property LENG$ = B
Shared ReadOnly Property NUM$ = B
End Class
NotInheritable Class TekM3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property LENG$ = B
Shared ReadOnly Property NUM$ = B
End Class
NotInheritable Class TekS1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property LENG$ = B
Shared ReadOnly Property NUM$ = B
End Class
NotInheritable Class TekS2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property LENG$ = B
Shared ReadOnly Property NUM$ = B
End Class
''' <summary>
''' UW belongs to Fks, after its Tek classes close. Fugo on the next line is back at the CHAI level.
''' </summary>
Shared ReadOnly Property UW$ = B
End Class
Shared ReadOnly Property Fugo$ = B
''' <summary>
''' FugoPos holds FuseD, FuseU, JikuX and JikuY, each with Flag, Xpos and Ypos.
''' </summary>
NotInheritable Class FugoPos
Inherits Global.Queries.HiddenTable
NotInheritable Class FuseD
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Flag$ = B
Shared ReadOnly Property Xpos$ = B
Shared ReadOnly Property Ypos$ = B
End Class
NotInheritable Class FuseU
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Flag$ = B
Shared ReadOnly Property Xpos$ = B
Shared ReadOnly Property Ypos$ = B
End Class
NotInheritable Class JikuX
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Flag$ = B
Shared ReadOnly Property Xpos$ = B
Shared ReadOnly Property Ypos$ = B
End Class
NotInheritable Class JikuY
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Flag$ = B
Shared ReadOnly Property Xpos$ = B
Shared ReadOnly Property Ypos$ = B
End Class
End Class
Shared ReadOnly Property GID$ = B
Shared ReadOnly Property GUID$ = B
NotInheritable Class Kbr
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property D$ = B
Shared ReadOnly Property L$ = B
Shared ReadOnly Property M$ = B
Shared ReadOnly Property R$ = B
Shared ReadOnly Property U$ = B
End Class
NotInheritable Class Level
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KKAI$ = B
Shared ReadOnly Property KLVL$ = B
Shared ReadOnly Property KLVL2$ = B
End Class
Shared ReadOnly Property NodeID$ = B
NotInheritable Class Offset
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property X$ = B
Shared ReadOnly Property Y$ = B
End Class
''' <summary>
''' Teichaku.Btm and Teichaku.Top list the same ten names as separate types.
''' </summary>
NotInheritable Class Teichaku
Inherits Global.Queries.HiddenTable
NotInheritable Class Btm
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property D1$ = B
Shared ReadOnly Property D2$ = B
Shared ReadOnly Property EN$ = B
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property L1$ = B
Shared ReadOnly Property L2$ = B
Shared ReadOnly Property R1$ = B
Shared ReadOnly Property R2$ = B
Shared ReadOnly Property U1$ = B
Shared ReadOnly Property U2$ = B
End Class
NotInheritable Class Top
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property D1$ = B
Shared ReadOnly Property D2$ = B
Shared ReadOnly Property EN$ = B
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property L1$ = B
Shared ReadOnly Property L2$ = B
Shared ReadOnly Property R1$ = B
Shared ReadOnly Property R2$ = B
Shared ReadOnly Property U1$ = B
Shared ReadOnly Property U2$ = B
End Class
End Class
End Class
''' <summary>
''' DBx pairs each Col member with a Param member of the same suffix, in the same order, 40 of each.
''' </summary>
Private NotInheritable Class DBx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColAREA$ = B
Shared ReadOnly Property ColBB$ = B
Shared ReadOnly Property ColDD$ = B
Shared ReadOnly Property ColFc$ = B
Shared ReadOnly Property ColFugo$ = B
Shared ReadOnly Property ColHH1$ = B
Shared ReadOnly Property ColHH2$ = B
Shared ReadOnly Property ColID$ = B
Shared ReadOnly Property ColKai$ = B
Shared ReadOnly Property ColKatawakuArea$ = B
Shared ReadOnly Property ColKatawakuDeltCCC$ = B
Shared ReadOnly Property ColKatawakuDeltFFF$ = B
Shared ReadOnly Property ColKatawakuDeltGGG$ = B
Shared ReadOnly Property ColKatawakuGGGt1$ = B
Shared ReadOnly Property ColKatawakuGGGt2$ = B
Shared ReadOnly Property ColKatawakuGLB$ = B
Shared ReadOnly Property ColKatawakuGLD$ = B
Shared ReadOnly Property ColKatawakuH$ = B
Shared ReadOnly Property ColKatawakuHan$ = B
Shared ReadOnly Property ColKatawakuL$ = B
Shared ReadOnly Property ColLeng$ = B
Shared ReadOnly Property ColLengDeltaGGG$ = B
Shared ReadOnly Property ColLengHan$ = B
Shared ReadOnly Property ColOffsetX1$ = B
Shared ReadOnly Property ColOffsetX2$ = B
Shared ReadOnly Property ColOffsetY1$ = B
Shared ReadOnly Property ColOffsetY2$ = B
Shared ReadOnly Property ColOpenArea$ = B
Shared ReadOnly Property ColOpenNum$ = B
Shared ReadOnly Property ColType$ = B
Shared ReadOnly Property ColVolume$ = B
Shared ReadOnly Property ColVolumeDeltCFT$ = B
Shared ReadOnly Property ColVolumeDeltFGG$ = B
Shared ReadOnly Property ColVolumeDupFFFNum$ = B
Shared ReadOnly Property ColVolumeFks$ = B
Shared ReadOnly Property ColVolumeHan$ = B
Shared ReadOnly Property ColX1$ = B
Shared ReadOnly Property ColX2$ = B
Shared ReadOnly Property ColY1$ = B
Shared ReadOnly Property ColY2$ = B
Shared ReadOnly Property ParamAREA$ = B
Shared ReadOnly Property ParamBB$ = B
Shared ReadOnly Property ParamDD$ = B
Shared ReadOnly Property ParamFc$ = B
Shared ReadOnly Property ParamFugo$ = B
Shared ReadOnly Property ParamHH1$ = B
Shared ReadOnly Property ParamHH2$ = B
Shared ReadOnly Property ParamID$ = B
Shared ReadOnly Property ParamKai$ = B
Shared ReadOnly Property ParamKatawakuArea$ = B
Shared ReadOnly Property ParamKatawakuDeltCCC$ = B
Shared ReadOnly Property ParamKatawakuDeltFFF$ = B
Shared ReadOnly Property ParamKatawakuDeltGGG$ = B
Shared ReadOnly Property ParamKatawakuGGGt1$ = B
Shared ReadOnly Property ParamKatawakuGGGt2$ = B
Shared ReadOnly Property ParamKatawakuGLB$ = B
Shared ReadOnly Property ParamKatawakuGLD$ = B
Shared ReadOnly Property ParamKatawakuH$ = B
Shared ReadOnly Property ParamKatawakuHan$ = B
Shared ReadOnly Property ParamKatawakuL$ = B
Shared ReadOnly Property ParamLeng$ = B
Shared ReadOnly Property ParamLengDeltaGGG$ = B
Shared ReadOnly Property ParamLengHan$ = B
Shared ReadOnly Property ParamOffsetX1$ = B
Shared ReadOnly Property ParamOffsetX2$ = B
Shared ReadOnly Property ParamOffsetY1$ = B
Shared ReadOnly Property ParamOffsetY2$ = B
Shared ReadOnly Property ParamOpenArea$ = B
Shared ReadOnly Property ParamOpenNum$ = B
Shared ReadOnly Property ParamType$ = B
Shared ReadOnly Property ParamVolume$ = B
Shared ReadOnly Property ParamVolumeDeltCFT$ = B
Shared ReadOnly Property ParamVolumeDeltFGG$ = B
Shared ReadOnly Property ParamVolumeDupFFFNum$ = B
Shared ReadOnly Property ParamVolumeFks$ = B
Shared ReadOnly Property ParamVolumeHan$ = B
Shared ReadOnly Property ParamX1$ = B
Shared ReadOnly Property ParamX2$ = B
Shared ReadOnly Property ParamY1$ = B
Shared ReadOnly Property ParamY2$ = B
End Class
''' <summary>
''' TN is a single flat list of properties with no nested classes. Each name is read as TN.Name.
''' </summary>
Private NotInheritable Class TN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property a_sha1$ = B
Shared ReadOnly Property a_sha2$ = B
Shared ReadOnly Property B_Pro$ = B
Shared ReadOnly Property BS$ = B
Shared ReadOnly Property Bu_Zp$ = B
Shared ReadOnly Property CodeTypeA$ = B
Shared ReadOnly Property CodeTypeB$ = B
Shared ReadOnly Property CodeTypeC$ = B
Shared ReadOnly Property CodeTypeD$ = B
Shared ReadOnly Property CommentsChinese$ = B
Shared ReadOnly Property CommentsEnglish$ = B
Shared ReadOnly Property CommentsType$ = B
Shared ReadOnly Property D_X$ = B
Shared ReadOnly Property D_Xi_Lie$ = B
Shared ReadOnly Property D_Y$ = B
Shared ReadOnly Property D_Z$ = B
Shared ReadOnly Property Da_Kuan$ = B
Shared ReadOnly Property Da_Kuan4$ = B
Shared ReadOnly Property Da_Kuan4Z$ = B
Shared ReadOnly Property Da_Kuan5$ = B
Shared ReadOnly Property Da_Kuan7$ = B
Shared ReadOnly Property ELV$ = B
Shared ReadOnly Property ELV1$ = B
Shared ReadOnly Property ELV2$ = B
Shared ReadOnly Property ElvP1$ = B
Shared ReadOnly Property ElvP2$ = B
Shared ReadOnly Property ElvP3$ = B
Shared ReadOnly Property FS$ = B
Shared ReadOnly Property G_h_o$ = B
Shared ReadOnly Property Grid_IDX$ = B
Shared ReadOnly Property Grid_Idy$ = B
Shared ReadOnly Property Grid_IDz$ = B
Shared ReadOnly Property GZTG$ = B
Shared ReadOnly Property H_L$ = B
Shared ReadOnly Property H_u$ = B
Shared ReadOnly Property HandwritingZ$ = B
Shared ReadOnly Property JGFree1X$ = B
Shared ReadOnly Property JGFree1Y$ = B
Shared ReadOnly Property JGFree2X$ = B
Shared ReadOnly Property JGFree2Y$ = B
Shared ReadOnly Property JsNbz$ = B
Shared ReadOnly Property Kong_Shang_Xian$ = B
Shared ReadOnly Property Kong_Shang_Xian_Hou_Yao$ = B
Shared ReadOnly Property Kong_Shang_Xian_Huo$ = B
Shared ReadOnly Property Kong_Shang_Xian_Qian_Yao$ = B
Shared ReadOnly Property Kong_Shen$ = B
Shared ReadOnly Property Kong_Shen_Hou_Yao$ = B
Shared ReadOnly Property Kong_Shen_Huo$ = B
Shared ReadOnly Property Kong_Shen_Qian_Yao$ = B
Shared ReadOnly Property Kong_Xia_Xian$ = B
Shared ReadOnly Property Kong_Xia_Xian_Huo$ = B
Shared ReadOnly Property Mi_Jian$ = B
Shared ReadOnly Property O_V_Dis$ = B
Shared ReadOnly Property P1_F$ = B
Shared ReadOnly Property P1MM$ = B
Shared ReadOnly Property P1PL$ = B
Shared ReadOnly Property P1PU$ = B
Shared ReadOnly Property P1TT$ = B
Shared ReadOnly Property P2XMM$ = B
Shared ReadOnly Property P2XTT$ = B
Shared ReadOnly Property P2YMM$ = B
Shared ReadOnly Property P2YTT$ = B
Shared ReadOnly Property S_Jin$ = B
Shared ReadOnly Property SBJ01$ = B
Shared ReadOnly Property SBJ02$ = B
Shared ReadOnly Property SBJ03$ = B
Shared ReadOnly Property SCHeight$ = B
Shared ReadOnly Property SDa$ = B
Shared ReadOnly Property SDb$ = B
Shared ReadOnly Property SDc$ = B
Shared ReadOnly Property SDCZ$ = B
Shared ReadOnly Property SDd$ = B
Shared ReadOnly Property SDe$ = B
Shared ReadOnly Property SDf$ = B
Shared ReadOnly Property SDg$ = B
Shared ReadOnly Property SDh$ = B
Shared ReadOnly Property SDMM$ = B
Shared ReadOnly Property SFD$ = B
Shared ReadOnly Property SFDTI1$ = B
Shared ReadOnly Property SFDTI2$ = B
Shared ReadOnly Property SFE$ = B
Shared ReadOnly Property SFGZTG$ = B
Shared ReadOnly Property SFJGTJ$ = B
Shared ReadOnly Property SFMM$ = B
Shared ReadOnly Property SFR$ = B
Shared ReadOnly Property SFTJ$ = B
Shared ReadOnly Property SFTp$ = B
Shared ReadOnly Property SFXMM$ = B
Shared ReadOnly Property SFXTT$ = B
Shared ReadOnly Property SFXW$ = B
Shared ReadOnly Property SFYMM$ = B
Shared ReadOnly Property SFYTT$ = B
Shared ReadOnly Property SFYW$ = B
Shared ReadOnly Property SHBL$ = B
Shared ReadOnly Property SHFS$ = B
Shared ReadOnly Property Sigma_I$ = B
Shared ReadOnly Property Sigma_I_HaoCai$ = B
Shared ReadOnly Property Sigma_I_Model$ = B
Shared ReadOnly Property Sigma_I_ModelDesign$ = B
''' <summary>
''' str_SQLTN, TblAccess, TblViewSet and TblWallHaikinCtrl here are separate from the SQL-class
''' members of the same names further down.
''' </summary>
Shared ReadOnly Property str_SQLTN$ = B
Shared ReadOnly Property T_a$ = B
Shared ReadOnly Property T_Is$ = B
Shared ReadOnly Property TblAccess$ = B
Shared ReadOnly Property TblViewSet$ = B
Shared ReadOnly Property TblWallHaikinCtrl$ = B
Shared ReadOnly Property Th_Mm$ = B
Shared ReadOnly Property Th_TT$ = B
Shared ReadOnly Property Th_Type$ = B
Shared ReadOnly Property UTGguid$ = B
Shared ReadOnly Property v4$ = B
Shared ReadOnly Property v5$ = B
Shared ReadOnly Property V_X_Count$ = B
Shared ReadOnly Property Xia_Zang_Lx$ = B
Shared ReadOnly Property XianWei$ = B
Shared ReadOnly Property YingBi$ = B
End Class
''' <summary>
''' ENM nests up to five levels, for example ENM.Rebar.Tugite.Default_.FutoKEI.Name. Each innermost
''' class exposes only Name, so the path alone picks the value.
''' </summary>
Private NotInheritable Class ENM
Inherits Global.Queries.HiddenTable
''' <summary>
''' Conc holds Hari, Hasi, KabeFormwork and KabeVolume. Hari.KabeDuplicateArea and
''' Hasi.KabeDuplicateArea are separate classes.
''' </summary>
NotInheritable Class Conc
Inherits Global.Queries.HiddenTable
NotInheritable Class Hari
Inherits Global.Queries.HiddenTable
NotInheritable Class KabeDuplicateArea
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class KabeDuplicateFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class SlabDuplicateArea
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class SlabDuplicateFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
NotInheritable Class Hasi
Inherits Global.Queries.HiddenTable
NotInheritable Class HariDuplicateArea
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HariDuplicateFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class KabeDuplicateArea
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class KabeDuplicateFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
NotInheritable Class KabeFormwork
Inherits Global.Queries.HiddenTable
NotInheritable Class OpenArea
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class OpenFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
NotInheritable Class KabeVolume
Inherits Global.Queries.HiddenTable
NotInheritable Class OpenFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class OpenVolume
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
End Class
NotInheritable Class Rebar
Inherits Global.Queries.HiddenTable
NotInheritable Class CapUseType
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HoopStpType
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Teishaku
Inherits Global.Queries.HiddenTable
NotInheritable Class KEI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Length1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Length2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
''' <summary>
''' Tugite.BBB and Tugite.FBB have five leaf classes each. Default_, FGG and GGG have eight, adding
''' LengLength, LengNum and OneNum.
''' </summary>
NotInheritable Class Tugite
Inherits Global.Queries.HiddenTable
NotInheritable Class BBB
Inherits Global.Queries.HiddenTable
NotInheritable Class FutoKEI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
''' <summary>
''' Default is a reserved word in VB, which is why this class is named Default_. It is read as
''' ENM.Rebar.Tugite.Default_.
''' </summary>
NotInheritable Class Default_
Inherits Global.Queries.HiddenTable
NotInheritable Class FutoKEI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class LengLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class LengNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class OneNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
NotInheritable Class FBB
Inherits Global.Queries.HiddenTable
NotInheritable Class FutoKEI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
NotInheritable Class FGG
Inherits Global.Queries.HiddenTable
NotInheritable Class FutoKEI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class LengLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class LengNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class OneNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
NotInheritable Class GGG
Inherits Global.Queries.HiddenTable
NotInheritable Class FutoKEI
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class FutoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class HosoNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class LengLength
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class LengNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class OneNum
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
End Class
End Class
''' <summary>
''' Steel is a sibling of Conc and Rebar inside ENM and holds HariOsae and KobariOsae.
''' </summary>
NotInheritable Class Steel
Inherits Global.Queries.HiddenTable
NotInheritable Class HariOsae
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class KobariOsae
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
End Class
''' <summary>
''' FLD is flat. Its names such as Kai, NN and X1 are separate from the same names in CommonConst.
''' </summary>
Private NotInheritable Class FLD
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BarMate$ = B
Shared ReadOnly Property Bikou$ = B
Shared ReadOnly Property BuzaiType$ = B
Shared ReadOnly Property FugoR$ = B
Shared ReadOnly Property HariLeng$ = B
Shared ReadOnly Property ID$ = B
Shared ReadOnly Property Kai$ = B
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property Keisu1$ = B
Shared ReadOnly Property Keisu2$ = B
Shared ReadOnly Property KijyunLeng$ = B
Shared ReadOnly Property LL$ = B
Shared ReadOnly Property MainNakaNum$ = B
Shared ReadOnly Property MainTan1Num$ = B
Shared ReadOnly Property MainTan2Num$ = B
Shared ReadOnly Property NN$ = B
Shared ReadOnly Property Num$ = B
Shared ReadOnly Property OffsetX1$ = B
Shared ReadOnly Property OffsetX2$ = B
Shared ReadOnly Property OffsetY1$ = B
Shared ReadOnly Property OffsetY2$ = B
Shared ReadOnly Property Pat$ = B
Shared ReadOnly Property Rate$ = B
Shared ReadOnly Property Setuzoku_BarMate$ = B
Shared ReadOnly Property Setuzoku_KEI$ = B
Shared ReadOnly Property SpanNum$ = B
Shared ReadOnly Property ToshiNum$ = B
Shared ReadOnly Property Tugi_Num$ = B
Shared ReadOnly Property Weight$ = B
Shared ReadOnly Property WeightHon$ = B
Shared ReadOnly Property WeightUnit$ = B
Shared ReadOnly Property X1$ = B
Shared ReadOnly Property X2$ = B
Shared ReadOnly Property Y1$ = B
Shared ReadOnly Property Y2$ = B
End Class
''' <summary>
''' In FW, the FLD_PARX members include numbered runs HARI1 to HARI4, HASI1 to HASI4, HIKITEMC1 to
''' HIKITEMC4, HIKITEMG1 to HIKITEMG6, LINC1 to LINC5 and LING1 to LING3.
''' </summary>
Private NotInheritable Class FW
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FLD_KAKO_PARX_TBL_ID$ = B
Shared ReadOnly Property FLD_PARX_CUTOFFSET$ = B
Shared ReadOnly Property FLD_PARX_DSUN1$ = B
Shared ReadOnly Property FLD_PARX_DSUN2$ = B
Shared ReadOnly Property FLD_PARX_DSUN3$ = B
Shared ReadOnly Property FLD_PARX_DSUN4$ = B
Shared ReadOnly Property FLD_PARX_DTLHIKC1$ = B
Shared ReadOnly Property FLD_PARX_DTLHIKC2$ = B
Shared ReadOnly Property FLD_PARX_DTLHIKG1$ = B
Shared ReadOnly Property FLD_PARX_DTLHIKG2$ = B
Shared ReadOnly Property FLD_PARX_DTLHIKG3$ = B
Shared ReadOnly Property FLD_PARX_HANTTEI$ = B
Shared ReadOnly Property FLD_PARX_HARI1$ = B
Shared ReadOnly Property FLD_PARX_HARI2$ = B
Shared ReadOnly Property FLD_PARX_HARI3$ = B
Shared ReadOnly Property FLD_PARX_HARI4$ = B
Shared ReadOnly Property FLD_PARX_HARIMAGEAGE$ = B
Shared ReadOnly Property FLD_PARX_HARIW$ = B
Shared ReadOnly Property FLD_PARX_HASHIRAHOOK$ = B
Shared ReadOnly Property FLD_PARX_HASI1$ = B
Shared ReadOnly Property FLD_PARX_HASI2$ = B
Shared ReadOnly Property FLD_PARX_HASI3$ = B
Shared ReadOnly Property FLD_PARX_HASI4$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMC1$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMC2$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMC3$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMC4$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMG1$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMG2$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMG3$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMG4$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMG5$ = B
Shared ReadOnly Property FLD_PARX_HIKITEMG6$ = B
Shared ReadOnly Property FLD_PARX_HIKLNGC$ = B
Shared ReadOnly Property FLD_PARX_HIKLNGG$ = B
Shared ReadOnly Property FLD_PARX_HOOPPIT$ = B
Shared ReadOnly Property FLD_PARX_KEIBAI$ = B
Shared ReadOnly Property FLD_PARX_LINC1$ = B
Shared ReadOnly Property FLD_PARX_LINC2$ = B
Shared ReadOnly Property FLD_PARX_LINC3$ = B
Shared ReadOnly Property FLD_PARX_LINC4$ = B
Shared ReadOnly Property FLD_PARX_LINC5$ = B
Shared ReadOnly Property FLD_PARX_LING1$ = B
Shared ReadOnly Property FLD_PARX_LING2$ = B
Shared ReadOnly Property FLD_PARX_LING3$ = B
Shared ReadOnly Property FLD_PARX_LINY$ = B
Shared ReadOnly Property FLD_PARX_MOJIOFFSET$ = B
Shared ReadOnly Property FLD_PARX_MOJIW$ = B
Shared ReadOnly Property FLD_PARX_TKIN1$ = B
Shared ReadOnly Property FLD_PARX_TKIN2$ = B
Shared ReadOnly Property FLD_ZUMEN_ID$ = B
''' <summary>
''' SQL_SELECT_ALL_FROM and the two TBL members are plain String properties beside the field names.
''' </summary>
Shared ReadOnly Property SQL_SELECT_ALL_FROM$ = B
Shared ReadOnly Property TBL_KAKO_PARX_GRP$ = B
Shared ReadOnly Property TBL_KAKO_PARX_LNG$ = B
End Class
''' <summary>
''' ITEM11 lists the numbered BasePointZ and FirstOutC members from 01 to 06 with no gap.
''' </summary>
Private NotInheritable Class ITEM11
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property AppurtStand$ = B
Shared ReadOnly Property BasePointZ01$ = B
Shared ReadOnly Property BasePointZ02$ = B
Shared ReadOnly Property BasePointZ03$ = B
Shared ReadOnly Property BasePointZ04$ = B
Shared ReadOnly Property BasePointZ05$ = B
Shared ReadOnly Property BasePointZ06$ = B
Shared ReadOnly Property CrossL$ = B
Shared ReadOnly Property CrossR$ = B
Shared ReadOnly Property CrsSCutoff$ = B
Shared ReadOnly Property Dia_E$ = B
Shared ReadOnly Property Dia_E_2$ = B
Shared ReadOnly Property Dia_S$ = B
Shared ReadOnly Property Dia_S_2$ = B
Shared ReadOnly Property FirstOutC01$ = B
Shared ReadOnly Property FirstOutC02$ = B
Shared ReadOnly Property FirstOutC03$ = B
Shared ReadOnly Property FirstOutC04$ = B
Shared ReadOnly Property FirstOutC05$ = B
Shared ReadOnly Property FirstOutC06$ = B
Shared ReadOnly Property FirstOutCnt_E$ = B
Shared ReadOnly Property FirstOutCnt_H$ = B
Shared ReadOnly Property FirstOutCnt_M1$ = B
Shared ReadOnly Property FirstOutCnt_M2$ = B
Shared ReadOnly Property FirstOutCnt_M3$ = B
Shared ReadOnly Property FirstOutCnt_S$ = B
Shared ReadOnly Property FirstOutCutOff_E$ = B
Shared ReadOnly Property FirstOutCutOff_S$ = B
Shared ReadOnly Property FirstOutD$ = B
Shared ReadOnly Property FirstOutH$ = B
Shared ReadOnly Property FirstOutHCnt$ = B
Shared ReadOnly Property FirstOutL$ = B
Shared ReadOnly Property FirstOutL_E$ = B
Shared ReadOnly Property FirstOutL_H$ = B
Shared ReadOnly Property FirstOutL_M1$ = B
Shared ReadOnly Property FirstOutL_M2$ = B
Shared ReadOnly Property FirstOutL_M3$ = B
Shared ReadOnly Property FirstOutL_S$ = B
Shared ReadOnly Property FirstOutM1$ = B
Shared ReadOnly Property FirstOutM2$ = B
Shared ReadOnly Property FirstOutMatName_E$ = B
Shared ReadOnly Property FirstOutMatName_H$ = B
Shared ReadOnly Property FirstOutMatName_M1$ = B
Shared ReadOnly Property FirstOutMatName_M2$ = B
Shared ReadOnly Property FirstOutMatName_M3$ = B
Shared ReadOnly Property FirstOutMatName_S$ = B
Shared ReadOnly Property FirstOutMCnt1$ = B
Shared ReadOnly Property FirstOutMCnt2$ = B
Shared ReadOnly Property FirstOutMCnt3$ = B
Shared ReadOnly Property FirstOutParts$ = B
Shared ReadOnly Property FirstOutPartsNo$ = B
Shared ReadOnly Property FirstOutR$ = B
Shared ReadOnly Property FirstOutS1$ = B
Shared ReadOnly Property FirstOutS2$ = B
Shared ReadOnly Property FirstOutSCnt1$ = B
Shared ReadOnly Property FirstOutSCnt2$ = B
Shared ReadOnly Property FirstOutU$ = B
Shared ReadOnly Property HeightSetFlag$ = B
Shared ReadOnly Property HeightType$ = B
Shared ReadOnly Property HouhakouR$ = B
Shared ReadOnly Property JointS$ = B
Shared ReadOnly Property KeyGID$ = B
Shared ReadOnly Property Length$ = B
Shared ReadOnly Property NekomiL$ = B
Shared ReadOnly Property NekomiSCutOff$ = B
Shared ReadOnly Property NekoR$ = B
Shared ReadOnly Property OutIn_E$ = B
Shared ReadOnly Property OutIn_S$ = B
Shared ReadOnly Property OutletPipeCnt$ = B
Shared ReadOnly Property Stand_Base_DD$ = B
Shared ReadOnly Property Stand_Base_DL$ = B
Shared ReadOnly Property Stand_Base_DS$ = B
Shared ReadOnly Property Stand_Base_SD$ = B
Shared ReadOnly Property Stand_Base_SL$ = B
Shared ReadOnly Property Stand_Base_SS$ = B
Shared ReadOnly Property Stand_Bkn_D$ = B
Shared ReadOnly Property Stand_Bkn_FksD$ = B
Shared ReadOnly Property Stand_Bkn_FksL$ = B
Shared ReadOnly Property Stand_Bkn_L$ = B
Shared ReadOnly Property Stand_Bkn_R$ = B
Shared ReadOnly Property Stand_Bkn_U$ = B
Shared ReadOnly Property Stand_gD$ = B
Shared ReadOnly Property Stand_gD2$ = B
Shared ReadOnly Property Stand_gL$ = B
Shared ReadOnly Property Stand_gL2$ = B
Shared ReadOnly Property Stand_gS$ = B
Shared ReadOnly Property Stand_gS2$ = B
Shared ReadOnly Property Stand_gS4$ = B
Shared ReadOnly Property Stand_gS5$ = B
Shared ReadOnly Property Stand_Hara$ = B
Shared ReadOnly Property Stand_HasiraCenterL$ = B
Shared ReadOnly Property Stand_Lao$ = B
Shared ReadOnly Property Stand_MCnt2$ = B
Shared ReadOnly Property Stand_SCnt2$ = B
Shared ReadOnly Property Step_E$ = B
Shared ReadOnly Property Step_S$ = B
Shared ReadOnly Property SUIHEIRC_E$ = B
Shared ReadOnly Property SUIHEIRC_S$ = B
Shared ReadOnly Property SUIHEIS_E$ = B
Shared ReadOnly Property SUIHEIS_S$ = B
Shared ReadOnly Property TableName$ = B
Shared ReadOnly Property UsHaisui$ = B
End Class
''' <summary>
''' CmnDB.TB_FFFHAIx and CmnDB.TB_Jobs both hold CreateTable, IndexCreate, InsertF, TbName, UpdateF
''' and VFromI, as separate members.
''' </summary>
Private NotInheritable Class CmnDB
Inherits Global.Queries.HiddenTable
NotInheritable Class TB_FFFHAIx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Angle$ = B
Shared ReadOnly Property ArmD$ = B
Shared ReadOnly Property ArmL$ = B
Shared ReadOnly Property ArmR$ = B
Shared ReadOnly Property ArmU$ = B
Shared ReadOnly Property CreateTable$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property FuseDFlag$ = B
Shared ReadOnly Property FuseDXp$ = B
Shared ReadOnly Property FuseDYp$ = B
Shared ReadOnly Property FuseUFlag$ = B
Shared ReadOnly Property FuseUXp$ = B
Shared ReadOnly Property FuseUYp$ = B
Shared ReadOnly Property GID$ = B
Shared ReadOnly Property GUID$ = B
Shared ReadOnly Property IndexCreate$ = B
Shared ReadOnly Property InsertF$ = B
Shared ReadOnly Property JikuXFlag$ = B
Shared ReadOnly Property JikuXXp$ = B
Shared ReadOnly Property JikuXYp$ = B
Shared ReadOnly Property JikuYFlag$ = B
Shared ReadOnly Property JikuYXp$ = B
Shared ReadOnly Property JikuYYp$ = B
Shared ReadOnly Property KbrBtm$ = B
Shared ReadOnly Property KbrCom$ = B
Shared ReadOnly Property KbrTop$ = B
Shared ReadOnly Property NodeID$ = B
Shared ReadOnly Property OffsetX$ = B
Shared ReadOnly Property OffsetY$ = B
Shared ReadOnly Property OffsetZ$ = B
Shared ReadOnly Property TbName$ = B
Shared ReadOnly Property UpdateF$ = B
Shared ReadOnly Property VFromI$ = B
End Class
NotInheritable Class TB_Jobs
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CreateTable$ = B
Shared ReadOnly Property HaiGid$ = B
Shared ReadOnly Property IndexCreate$ = B
Shared ReadOnly Property InsertF$ = B
Shared ReadOnly Property ReadT$ = B
Shared ReadOnly Property TbName$ = B
Shared ReadOnly Property UpdateF$ = B
Shared ReadOnly Property VFromI$ = B
Shared ReadOnly Property Where_Catch$ = B
End Class
End Class
''' <summary>
''' SBIMapList holds the EstmConc names and the plain column names such as Fugo, ID and Kai in one
''' flat list.
''' </summary>
Private NotInheritable Class SBIMapList
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BuzaiType$ = B
Shared ReadOnly Property ConcID$ = B
Shared ReadOnly Property DelAreaFlag$ = B
Shared ReadOnly Property DelVolFlag$ = B
Shared ReadOnly Property EstmConc$ = B
Shared ReadOnly Property EstmConcAREA$ = B
Shared ReadOnly Property EstmConcBB$ = B
Shared ReadOnly Property EstmConcDD$ = B
Shared ReadOnly Property EstmConcFc$ = B
Shared ReadOnly Property EstmConcHH1$ = B
Shared ReadOnly Property EstmConcHH2$ = B
Shared ReadOnly Property EstmConcKatawaku_DeltCCC$ = B
Shared ReadOnly Property EstmConcKatawaku_DeltFFFG$ = B
Shared ReadOnly Property EstmConcKatawaku_DeltGGG$ = B
Shared ReadOnly Property EstmConcKatawaku_GGGLB$ = B
Shared ReadOnly Property EstmConcKatawaku_GGGLD$ = B
Shared ReadOnly Property EstmConcKatawaku_GGGt1$ = B
Shared ReadOnly Property EstmConcKatawaku_GGGt2$ = B
Shared ReadOnly Property EstmConcKatawaku_H$ = B
Shared ReadOnly Property EstmConcKatawaku_Han$ = B
Shared ReadOnly Property EstmConcKatawaku_L$ = B
Shared ReadOnly Property EstmConcKatawakuArea$ = B
Shared ReadOnly Property EstmConcLeng$ = B
Shared ReadOnly Property EstmConcLengDeltGGG$ = B
Shared ReadOnly Property EstmConcLengHan$ = B
Shared ReadOnly Property EstmConcOffsetX1$ = B
Shared ReadOnly Property EstmConcOffsetX2$ = B
Shared ReadOnly Property EstmConcOffsetY1$ = B
Shared ReadOnly Property EstmConcOffsetY2$ = B
Shared ReadOnly Property EstmConcOpen$ = B
Shared ReadOnly Property EstmConcOpenArea$ = B
Shared ReadOnly Property EstmConcOpenNum$ = B
Shared ReadOnly Property EstmConcOpenWhere$ = B
Shared ReadOnly Property EstmConcVol_DeltCFT$ = B
Shared ReadOnly Property EstmConcVol_DeltFGG$ = B
Shared ReadOnly Property EstmConcVol_DupFFF$ = B
Shared ReadOnly Property EstmConcVol_DupFFFNum$ = B
Shared ReadOnly Property EstmConcVol_Fks$ = B
Shared ReadOnly Property EstmConcVol_Han$ = B
Shared ReadOnly Property EstmConcVolume$ = B
Shared ReadOnly Property EstmConcX1$ = B
Shared ReadOnly Property EstmConcX2$ = B
Shared ReadOnly Property EstmConcY1$ = B
Shared ReadOnly Property EstmConcY2$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property H$ = B
Shared ReadOnly Property ID$ = B
Shared ReadOnly Property Kai$ = B
Shared ReadOnly Property L$ = B
End Class
''' <summary>
''' GGGSTAx holds Command_CreateColumn01 to Command_CreateColumn87 with no gap, plus
''' Command_CreateTable and NameOf_DB_GGG.
''' </summary>
Private NotInheritable Class GGGSTAx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property flD$ = B
Shared ReadOnly Property Command_CreateColumn01$ = B
Shared ReadOnly Property Command_CreateColumn02$ = B
Shared ReadOnly Property Command_CreateColumn03$ = B
Shared ReadOnly Property Command_CreateColumn04$ = B
Shared ReadOnly Property Command_CreateColumn05$ = B
Shared ReadOnly Property Command_CreateColumn06$ = B
Shared ReadOnly Property Command_CreateColumn07$ = B
Shared ReadOnly Property Command_CreateColumn08$ = B
Shared ReadOnly Property Command_CreateColumn09$ = B
Shared ReadOnly Property Command_CreateColumn10$ = B
Shared ReadOnly Property Command_CreateColumn11$ = B
Shared ReadOnly Property Command_CreateColumn12$ = B
Shared ReadOnly Property Command_CreateColumn13$ = B
Shared ReadOnly Property Command_CreateColumn14$ = B
Shared ReadOnly Property Command_CreateColumn15$ = B
Shared ReadOnly Property Command_CreateColumn16$ = B
Shared ReadOnly Property Command_CreateColumn17$ = B
Shared ReadOnly Property Command_CreateColumn18$ = B
Shared ReadOnly Property Command_CreateColumn19$ = B
Shared ReadOnly Property Command_CreateColumn20$ = B
Shared ReadOnly Property Command_CreateColumn21$ = B
Shared ReadOnly Property Command_CreateColumn22$ = B
Shared ReadOnly Property Command_CreateColumn23$ = B
Shared ReadOnly Property Command_CreateColumn24$ = B
Shared ReadOnly Property Command_CreateColumn25$ = B
Shared ReadOnly Property Command_CreateColumn26$ = B
Shared ReadOnly Property Command_CreateColumn27$ = B
Shared ReadOnly Property Command_CreateColumn28$ = B
Shared ReadOnly Property Command_CreateColumn29$ = B
Shared ReadOnly Property Command_CreateColumn30$ = B
Shared ReadOnly Property Command_CreateColumn31$ = B
Shared ReadOnly Property Command_CreateColumn32$ = B
Shared ReadOnly Property Command_CreateColumn33$ = B
Shared ReadOnly Property Command_CreateColumn34$ = B
Shared ReadOnly Property Command_CreateColumn35$ = B
Shared ReadOnly Property Command_CreateColumn36$ = B
Shared ReadOnly Property Command_CreateColumn37$ = B
Shared ReadOnly Property Command_CreateColumn38$ = B
Shared ReadOnly Property Command_CreateColumn39$ = B
Shared ReadOnly Property Command_CreateColumn40$ = B
Shared ReadOnly Property Command_CreateColumn41$ = B
Shared ReadOnly Property Command_CreateColumn42$ = B
Shared ReadOnly Property Command_CreateColumn43$ = B
Shared ReadOnly Property Command_CreateColumn44$ = B
Shared ReadOnly Property Command_CreateColumn45$ = B
Shared ReadOnly Property Command_CreateColumn46$ = B
Shared ReadOnly Property Command_CreateColumn47$ = B
Shared ReadOnly Property Command_CreateColumn48$ = B
Shared ReadOnly Property Command_CreateColumn49$ = B
Shared ReadOnly Property Command_CreateColumn50$ = B
Shared ReadOnly Property Command_CreateColumn51$ = B
Shared ReadOnly Property Command_CreateColumn52$ = B
Shared ReadOnly Property Command_CreateColumn53$ = B
Shared ReadOnly Property Command_CreateColumn54$ = B
Shared ReadOnly Property Command_CreateColumn55$ = B
Shared ReadOnly Property Command_CreateColumn56$ = B
Shared ReadOnly Property Command_CreateColumn57$ = B
Shared ReadOnly Property Command_CreateColumn58$ = B
Shared ReadOnly Property Command_CreateColumn59$ = B
Shared ReadOnly Property Command_CreateColumn60$ = B
Shared ReadOnly Property Command_CreateColumn61$ = B
Shared ReadOnly Property Command_CreateColumn62$ = B
Shared ReadOnly Property Command_CreateColumn63$ = B
Shared ReadOnly Property Command_CreateColumn64$ = B
Shared ReadOnly Property Command_CreateColumn65$ = B
Shared ReadOnly Property Command_CreateColumn66$ = B
Shared ReadOnly Property Command_CreateColumn67$ = B
Shared ReadOnly Property Command_CreateColumn68$ = B
Shared ReadOnly Property Command_CreateColumn69$ = B
Shared ReadOnly Property Command_CreateColumn70$ = B
Shared ReadOnly Property Command_CreateColumn71$ = B
Shared ReadOnly Property Command_CreateColumn72$ = B
Shared ReadOnly Property Command_CreateColumn73$ = B
Shared ReadOnly Property Command_CreateColumn74$ = B
Shared ReadOnly Property Command_CreateColumn75$ = B
Shared ReadOnly Property Command_CreateColumn76$ = B
Shared ReadOnly Property Command_CreateColumn77$ = B
Shared ReadOnly Property Command_CreateColumn78$ = B
Shared ReadOnly Property Command_CreateColumn79$ = B
Shared ReadOnly Property Command_CreateColumn80$ = B
Shared ReadOnly Property Command_CreateColumn81$ = B
Shared ReadOnly Property Command_CreateColumn82$ = B
Shared ReadOnly Property Command_CreateColumn83$ = B
Shared ReadOnly Property Command_CreateColumn84$ = B
Shared ReadOnly Property Command_CreateColumn85$ = B
Shared ReadOnly Property Command_CreateColumn86$ = B
Shared ReadOnly Property Command_CreateColumn87$ = B
Shared ReadOnly Property Command_CreateTable$ = B
Shared ReadOnly Property NameOf_DB_GGG$ = B
End Class
''' <summary>
''' DbTables holds Jobs, Kei001 and MenuOnoff. Only Jobs and MenuOnoff declare functions among their
''' properties.
''' </summary>
Private NotInheritable Class DbTables
Inherits Global.Queries.HiddenTable
NotInheritable Class Jobs
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property AppName$ = B
Shared ReadOnly Property AppNameInit$ = B
Shared ReadOnly Property AppVersion$ = B
Shared ReadOnly Property AppVersionSplitDot$ = B
Shared ReadOnly Property AppVersionSplitKta$ = B
Shared ReadOnly Property CreateInsertOrReplaceQuery$ = B
Shared ReadOnly Property CreateReadQuery$ = B
Shared ReadOnly Property CreateUpdateQuery$ = B
''' <summary>
''' This is a ParamArray function. It accepts any number of arguments of any type, including none,
''' and returns B without reading them.
''' </summary>
Shared Function CreateWhereQuery(ParamArray a As Object()) As String
Return B
End Function
Shared ReadOnly Property DataVersion$ = B
Shared ReadOnly Property DBnameNonSub$ = B
Shared ReadOnly Property DetailMakeVersion$ = B
Shared ReadOnly Property MakeVersionInit$ = B
Shared ReadOnly Property Name$ = B
Shared ReadOnly Property ParamAppName$ = B
Shared ReadOnly Property ParamAppVersion$ = B
Shared ReadOnly Property ParamDataVersion$ = B
Shared ReadOnly Property ParamDetailMakeVersion$ = B
Shared ReadOnly Property ParamPolyMakeVersion$ = B
Shared ReadOnly Property ParamTableAppVersion$ = B
Shared ReadOnly Property ParamTableComment$ = B
Shared ReadOnly Property ParamTableTitle$ = B
Shared ReadOnly Property ParamTableUpdateDateTime$ = B
Shared ReadOnly Property ParamTableUpDateUserName$ = B
Shared ReadOnly Property ParamTableVersion$ = B
Shared ReadOnly Property ParamUpdateDateTime$ = B
Shared ReadOnly Property ParamUpDateUserName$ = B
Shared ReadOnly Property PolyMakeVersion$ = B
Shared ReadOnly Property SubName$ = B
Shared ReadOnly Property TableAppVersion$ = B
Shared ReadOnly Property TableComment$ = B
Shared ReadOnly Property TableTitle$ = B
Shared ReadOnly Property TableUpdateDateTime$ = B
Shared ReadOnly Property TableUpDateUserName$ = B
Shared ReadOnly Property TableVersion$ = B
Shared ReadOnly Property UpdateDateTime$ = B
Shared ReadOnly Property UpdateFormatDateTime$ = B
Shared ReadOnly Property UpDateUserName$ = B
End Class
''' <summary>
''' Kei001 has CreateReadQuery as a property. Unlike MenuOnoff.CreateReadQuery, it takes no
''' arguments.
''' </summary>
NotInheritable Class Kei001
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CreateInsertOrReplaceQuery$ = B
Shared ReadOnly Property CreateReadQuery$ = B
Shared ReadOnly Property CreateTableIfNotExistQuery$ = B
Shared ReadOnly Property Name$ = B
Shared ReadOnly Property GL$ = B
Shared ReadOnly Property Kkai$ = B
Shared ReadOnly Property MaxHID$ = B
Shared ReadOnly Property MaxNID$ = B
Shared ReadOnly Property MaxVID$ = B
Shared ReadOnly Property NearL$ = B
Shared ReadOnly Property Title$ = B
Shared ReadOnly Property Type$ = B
Shared ReadOnly Property Xspan$ = B
Shared ReadOnly Property Yspan$ = B
Shared ReadOnly Property Zkai1$ = B
Shared ReadOnly Property Zkai2$ = B
Shared ReadOnly Property Zkai3$ = B
End Class
NotInheritable Class MenuOnoff
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CreateInsertOrReplaceQuery$ = B
Shared ReadOnly Property CreateReadAllQuery$ = B
''' <summary>
''' MenuOnoff.CreateReadQuery is a function, while Jobs.CreateReadQuery and Kei001.CreateReadQuery
''' are properties. Moving a call from one to another changes whether arguments can be passed.
''' </summary>
Shared Function CreateReadQuery(ParamArray a As Object()) As String
Return B
End Function
Shared ReadOnly Property CreateTableIfNotExistQuery$ = B
''' <summary>
''' Like Jobs.CreateWhereQuery, this ignores whatever is passed and returns B.
''' </summary>
Shared Function CreateWhereQuery(ParamArray a As Object()) As String
Return B
End Function
Shared ReadOnly Property Entered$ = B
Shared ReadOnly Property MenuName$ = B
Shared ReadOnly Property Name$ = B
Shared ReadOnly Property ParamCategory$ = B
Shared ReadOnly Property ParamEntered$ = B
Shared ReadOnly Property ParamMenuName$ = B
End Class
End Class
''' <summary>
''' BDD holds the POL3D and Polygon3D statement members beside the column names in one flat list.
''' </summary>
Private NotInheritable Class BDD
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Buzai1$ = B
Shared ReadOnly Property Buzai2$ = B
Shared ReadOnly Property CMN_INSERT_SET_SQL_ORG_REF$ = B
Shared ReadOnly Property ConnectHaiRec$ = B
Shared ReadOnly Property ConnectNo$ = B
Shared ReadOnly Property Det3dRec$ = B
Shared ReadOnly Property FgoID$ = B
Shared ReadOnly Property FgoName$ = B
Shared ReadOnly Property GUID$ = B
Shared ReadOnly Property HaiFile$ = B
Shared ReadOnly Property HaiRec$ = B
Shared ReadOnly Property Kai1$ = B
Shared ReadOnly Property Kai2$ = B
Shared ReadOnly Property LineID$ = B
Shared ReadOnly Property PartIndex$ = B
Shared ReadOnly Property PointFlag$ = B
Shared ReadOnly Property PointNot$ = B
Shared ReadOnly Property PointNum$ = B
Shared ReadOnly Property POL3D_CON_CREATE_SQL$ = B
Shared ReadOnly Property POL3D_CON_INSERT_SQL_FLD_STR$ = B
Shared ReadOnly Property POL3D_CON_INSERT_SQL_VALUE_STR$ = B
Shared ReadOnly Property POL3D_PNT_CREATE_SQL$ = B
Shared ReadOnly Property POL3D_SOL_CREATE_SQL$ = B
Shared ReadOnly Property POL3D_SOL_INSERT_SQL_FLD_STR$ = B
Shared ReadOnly Property POL3D_SOL_INSERT_SQL_VALUE_STR$ = B
Shared ReadOnly Property POL3D_TBL_CREATE_SQL$ = B
Shared ReadOnly Property Polygon3D_TBL_INSERT_SQL_FLD_STR$ = B
Shared ReadOnly Property Polygon3D_TBL_INSERT_SQL_VALUE_STR$ = B
Shared ReadOnly Property SakuzuFlag$ = B
Shared ReadOnly Property ShapeType$ = B
Shared ReadOnly Property SinEx$ = B
Shared ReadOnly Property SinEy$ = B
Shared ReadOnly Property SinEz$ = B
Shared ReadOnly Property SinSx$ = B
Shared ReadOnly Property SinSy$ = B
Shared ReadOnly Property SinSz$ = B
Shared ReadOnly Property SolidNo$ = B
Shared ReadOnly Property SolidNum$ = B
Shared ReadOnly Property StaFile$ = B
Shared ReadOnly Property StaRec$ = B
End Class
''' <summary>
''' dbf holds five lowercase members, close, comma, open, replace and values. None needs brackets,
''' since none is reserved in VB.
''' </summary>
Private NotInheritable Class dbf
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property close$ = B
Shared ReadOnly Property comma$ = B
Shared ReadOnly Property open$ = B
Shared ReadOnly Property replace$ = B
Shared ReadOnly Property values$ = B
End Class
''' <summary>
''' CBPSTAx wraps each column name in a class exposing Name. It sits beside flat
''' Command_CreateColumn01 to Command_CreateColumn25, Command_CreateIndex, Command_CreateTable and
''' NameOf_DB.
''' </summary>
Private NotInheritable Class CBPSTAx
Inherits Global.Queries.HiddenTable
NotInheritable Class ActiveFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_AB
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_ex1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_ex2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_ex3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_ey1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_ey2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_ey3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_LL
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_LT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Bolt_MillSymbol
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Shared ReadOnly Property Command_CreateColumn01$ = B
Shared ReadOnly Property Command_CreateColumn02$ = B
Shared ReadOnly Property Command_CreateColumn03$ = B
Shared ReadOnly Property Command_CreateColumn04$ = B
Shared ReadOnly Property Command_CreateColumn05$ = B
Shared ReadOnly Property Command_CreateColumn06$ = B
Shared ReadOnly Property Command_CreateColumn07$ = B
Shared ReadOnly Property Command_CreateColumn08$ = B
Shared ReadOnly Property Command_CreateColumn09$ = B
Shared ReadOnly Property Command_CreateColumn10$ = B
Shared ReadOnly Property Command_CreateColumn11$ = B
Shared ReadOnly Property Command_CreateColumn12$ = B
Shared ReadOnly Property Command_CreateColumn13$ = B
Shared ReadOnly Property Command_CreateColumn14$ = B
Shared ReadOnly Property Command_CreateColumn15$ = B
Shared ReadOnly Property Command_CreateColumn16$ = B
Shared ReadOnly Property Command_CreateColumn17$ = B
Shared ReadOnly Property Command_CreateColumn18$ = B
Shared ReadOnly Property Command_CreateColumn19$ = B
Shared ReadOnly Property Command_CreateColumn20$ = B
Shared ReadOnly Property Command_CreateColumn21$ = B
Shared ReadOnly Property Command_CreateColumn22$ = B
Shared ReadOnly Property Command_CreateColumn23$ = B
Shared ReadOnly Property Command_CreateColumn24$ = B
Shared ReadOnly Property Command_CreateColumn25$ = B
Shared ReadOnly Property Command_CreateIndex$ = B
Shared ReadOnly Property Command_CreateTable$ = B
NotInheritable Class Fugo
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Kai
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class LV
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class ModelName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
''' <summary>
''' NameOf_DB here is separate from BBBSTAx.NameOf_DB and from GGGSTAx.NameOf_DB_GGG.
''' </summary>
Shared ReadOnly Property NameOf_DB$ = B
NotInheritable Class Pat
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Plate_dx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Plate_dy
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Plate_ex
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Plate_ey
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class Plate_MillSymbol
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class PlateBx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class PlateBy
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class PlateTT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class PlateType
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
NotInheritable Class ProductName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
End Class
''' <summary>
''' DbCtrl.DataMngData holds BPLSTA and CBPSTA, and each wraps every column in a class exposing
''' ColumnName. BPLSTA also has TableName as a plain property.
''' </summary>
Private NotInheritable Class DbCtrl
Inherits Global.Queries.HiddenTable
NotInheritable Class DataMngData
Inherits Global.Queries.HiddenTable
NotInheritable Class BPLSTA
Inherits Global.Queries.HiddenTable
NotInheritable Class ActiveFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKDD
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKE1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKE2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKL1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKL2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKLL
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKMM
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKN1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKN2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ANKSB
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Fugo
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Kai
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class LV
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class MM
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Pat
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
''' <summary>
''' TableName belongs to DbCtrl.DataMngData.BPLSTA directly, among the column classes. CBPSTA below
''' has no such member.
''' </summary>
Shared ReadOnly Property TableName$ = B
NotInheritable Class TT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Type
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
End Class
''' <summary>
''' DbCtrl.DataMngData.CBPSTA is a different type from CBPSTAx above. Its members are read as
''' DbCtrl.DataMngData.CBPSTA.Fugo.ColumnName.
''' </summary>
NotInheritable Class CBPSTA
Inherits Global.Queries.HiddenTable
NotInheritable Class A
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ActiveFlag
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class BPLNO
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Bx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class By
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class dx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class dy
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class e
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class e1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class e2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ex
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ey
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class f
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class f1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class f2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Fugo
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Kai
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class LL
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class LT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class LV
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Mm
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ModelName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Pat
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Pmm
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class ProductName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class TT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
NotInheritable Class Type
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnName$ = B
End Class
End Class
End Class
End Class
''' <summary>
''' cCMA is Private Shared in DB, so any part of the partial DB class can read it without a
''' qualifier.
''' </summary>
Private Shared ReadOnly Property cCMA$ = HiddenBlank
''' <summary>
''' In ColumnTypeString, BHABA and THABA share two names, BHOOP and THOOP five, BKIN and TKIN ten,
''' and BSIN and TSIN eight. Each pair is two separate types.
''' </summary>
Private NotInheritable Class ColumnTypeString
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ActiveFlag$ = B
NotInheritable Class BHABA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property PIT$ = B
End Class
NotInheritable Class BHOOP
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property PIT$ = B
Shared ReadOnly Property TYPS$ = B
Shared ReadOnly Property XNUM$ = B
Shared ReadOnly Property YNUM$ = B
End Class
NotInheritable Class BKIN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FKEI$ = B
Shared ReadOnly Property HKEI$ = B
Shared ReadOnly Property x1futo$ = B
Shared ReadOnly Property x1hoso$ = B
Shared ReadOnly Property x2futo$ = B
Shared ReadOnly Property x2hoso$ = B
Shared ReadOnly Property y1futo$ = B
Shared ReadOnly Property y1hoso$ = B
Shared ReadOnly Property y2futo$ = B
Shared ReadOnly Property y2hoso$ = B
End Class
NotInheritable Class BSIN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Dsx$ = B
Shared ReadOnly Property Dsy$ = B
Shared ReadOnly Property FKEI$ = B
Shared ReadOnly Property HKEI$ = B
Shared ReadOnly Property xfuto$ = B
Shared ReadOnly Property xhoso$ = B
Shared ReadOnly Property yfuto$ = B
Shared ReadOnly Property yhoso$ = B
End Class
''' <summary>
''' FCCSTA0 to FCCSTA4, FNUM and TDSIN belong to ColumnTypeString directly, between its nested
''' classes.
''' </summary>
Shared ReadOnly Property FCCSTA0$ = B
Shared ReadOnly Property FCCSTA1$ = B
Shared ReadOnly Property FCCSTA2$ = B
Shared ReadOnly Property FCCSTA3$ = B
Shared ReadOnly Property FCCSTA4$ = B
Shared ReadOnly Property FNUM$ = B
Shared ReadOnly Property TDSIN$ = B
NotInheritable Class THABA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property PIT$ = B
End Class
NotInheritable Class THOOP
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property PIT$ = B
Shared ReadOnly Property TYPS$ = B
Shared ReadOnly Property XNUM$ = B
Shared ReadOnly Property YNUM$ = B
End Class
NotInheritable Class TKIN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FKEI$ = B
Shared ReadOnly Property HKEI$ = B
Shared ReadOnly Property x1futo$ = B
Shared ReadOnly Property x1hoso$ = B
Shared ReadOnly Property x2futo$ = B
Shared ReadOnly Property x2hoso$ = B
Shared ReadOnly Property y1futo$ = B
Shared ReadOnly Property y1hoso$ = B
Shared ReadOnly Property y2futo$ = B
Shared ReadOnly Property y2hoso$ = B
End Class
NotInheritable Class TSIN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Dsx$ = B
Shared ReadOnly Property Dsy$ = B
Shared ReadOnly Property FKEI$ = B
Shared ReadOnly Property HKEI$ = B
Shared ReadOnly Property xfuto$ = B
Shared ReadOnly Property xhoso$ = B
Shared ReadOnly Property yfuto$ = B
Shared ReadOnly Property yhoso$ = B
End Class
End Class
''' <summary>
''' MainDataBase has fldScadTekNAMEX members for D10, D13, D16, D19, D22, D25, D29, D32, D35, D38
''' and D41, the same eleven numbers as the D classes further down.
''' </summary>
Private NotInheritable Class MainDataBase
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_DrawKind$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_DrawText$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_Kozai$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_ListKindL$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_ListKindR$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_ListTextL$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_ListTextR$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_SmarkSYM$ = B
Shared ReadOnly Property fldSCADTEK_SYMBOLREL_TokkiFlag$ = B
Shared ReadOnly Property fldScadTekNAMEX_D10$ = B
Shared ReadOnly Property fldScadTekNAMEX_D13$ = B
Shared ReadOnly Property fldScadTekNAMEX_D16$ = B
Shared ReadOnly Property fldScadTekNAMEX_D19$ = B
Shared ReadOnly Property fldScadTekNAMEX_D22$ = B
Shared ReadOnly Property fldScadTekNAMEX_D25$ = B
Shared ReadOnly Property fldScadTekNAMEX_D29$ = B
Shared ReadOnly Property fldScadTekNAMEX_D32$ = B
Shared ReadOnly Property fldScadTekNAMEX_D35$ = B
Shared ReadOnly Property fldScadTekNAMEX_D38$ = B
Shared ReadOnly Property fldScadTekNAMEX_D41$ = B
Shared ReadOnly Property fldTBLID$ = B
Shared ReadOnly Property fSCADTEK_NAMEX$ = B
Shared ReadOnly Property fSCADTEK_SYMBOLREL$ = B
Shared ReadOnly Property tSCADTEK_NAMEX$ = B
Shared ReadOnly Property tSCADTEK_NAMEX_B$ = B
Shared ReadOnly Property tSCADTEK_SYMBOLREL$ = B
Shared ReadOnly Property tSCADTEK_SYMBOLREL_B$ = B
Shared ReadOnly Property wSCADTEK_TABLEID$ = B
End Class
''' <summary>
''' Kouji.Const_select is separate from the DB-level Const_select further down. Outside Kouji, an
''' unqualified Const_select in DB reaches the DB-level one.
''' </summary>
Private NotInheritable Class Kouji
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Col_Canti$ = B
Shared ReadOnly Property Col_Kai1$ = B
Shared ReadOnly Property Col_Kai2$ = B
Shared ReadOnly Property Col_TableVer$ = B
Shared ReadOnly Property Col_ZumenKey$ = B
Shared ReadOnly Property Const_select$ = B
Shared ReadOnly Property estDrawlist$ = B
Shared ReadOnly Property EstOutDxf_X$ = B
Shared ReadOnly Property EstOutDxf_Y$ = B
Shared ReadOnly Property EstOutDxf_Zumen$ = B
End Class
''' <summary>
''' fcSlabHaikin holds names that match the suffixes of the DB-level SLHCol members, but the two
''' sets are separate properties.
''' </summary>
Private NotInheritable Class fcSlabHaikin
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property HaikinType$ = B
Shared ReadOnly Property hasu1assistD$ = B
Shared ReadOnly Property hasu1assistL$ = B
Shared ReadOnly Property hasu2assistD$ = B
Shared ReadOnly Property hasu2assistL$ = B
Shared ReadOnly Property HOKO$ = B
Shared ReadOnly Property MainAssistDownPitch$ = B
Shared ReadOnly Property MainAssistDownTekiyo1$ = B
Shared ReadOnly Property MainAssistDownTekiyo2$ = B
Shared ReadOnly Property MainAssistTopPitch$ = B
Shared ReadOnly Property MainAssistTopTekiyo1$ = B
Shared ReadOnly Property MainAssistTopTekiyo2$ = B
Shared ReadOnly Property MainDownPitch$ = B
Shared ReadOnly Property MainDownTekiyo1$ = B
Shared ReadOnly Property MainDownTekiyo2$ = B
Shared ReadOnly Property MainMainDownPitch$ = B
Shared ReadOnly Property MainMainDownTekiyo1$ = B
Shared ReadOnly Property MainMainDownTekiyo2$ = B
Shared ReadOnly Property MainMainTopPitch$ = B
Shared ReadOnly Property MainMainTopTekiyo1$ = B
Shared ReadOnly Property MainMainTopTekiyo2$ = B
Shared ReadOnly Property MainTopPitch$ = B
Shared ReadOnly Property MainTopTekiyo1$ = B
Shared ReadOnly Property MainTopTekiyo2$ = B
Shared ReadOnly Property PitchD$ = B
Shared ReadOnly Property PitchU$ = B
Shared ReadOnly Property Shume$ = B
Shared ReadOnly Property SubAssistDownPitch$ = B
Shared ReadOnly Property SubAssistDownTekiyo1$ = B
Shared ReadOnly Property SubAssistDownTekiyo2$ = B
Shared ReadOnly Property SubAssistTopPitch$ = B
Shared ReadOnly Property SubAssistTopTekiyo1$ = B
Shared ReadOnly Property SubAssistTopTekiyo2$ = B
Shared ReadOnly Property SubDownPitch$ = B
Shared ReadOnly Property SubDownTekiyo1$ = B
Shared ReadOnly Property SubDownTekiyo2$ = B
Shared ReadOnly Property SubMainDownPitch$ = B
Shared ReadOnly Property SubMainDownTekiyo1$ = B
Shared ReadOnly Property SubMainDownTekiyo2$ = B
Shared ReadOnly Property SubMainTopPitch$ = B
Shared ReadOnly Property SubMainTopTekiyo1$ = B
Shared ReadOnly Property SubMainTopTekiyo2$ = B
Shared ReadOnly Property SubTopPitch$ = B
Shared ReadOnly Property SubTopTekiyo1$ = B
Shared ReadOnly Property SubTopTekiyo2$ = B
End Class
''' <summary>
''' cINTEGER, d_INTEGER and s_INTEGER are three separate DB-level properties, all holding
''' HiddenBlank.
''' </summary>
Private Shared ReadOnly Property cINTEGER$ = HiddenBlank
''' <summary>
''' SQL holds Category, Field, GJJPLAN, InstSeparator and SSSSTA, and after SSSSTA closes, the Tbl
''' members.
''' </summary>
Private NotInheritable Class SQL
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Category$ = B
NotInheritable Class Field
Inherits Global.Queries.HiddenTable
''' <summary>
''' SQL.Field.[Integer] needs brackets because Integer is a VB keyword.
''' </summary>
Shared ReadOnly Property [Integer] As String = B
Shared ReadOnly Property Real$ = B
End Class
''' <summary>
''' SQL.GJJPLAN is separate from the DB-level TBL_GJJPLAN and TBLFD_GJJ properties, even where the
''' names line up.
''' </summary>
NotInheritable Class GJJPLAN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ACCESS_ActiveFlag$ = B
Shared ReadOnly Property AlfaJ$ = B
Shared ReadOnly Property BB$ = B
Shared ReadOnly Property BltMei$ = B
Shared ReadOnly Property BltZai$ = B
Shared ReadOnly Property CalFlag$ = B
Shared ReadOnly Property FranAki$ = B
Shared ReadOnly Property FranBlt_mf$ = B
Shared ReadOnly Property FranBlt_nf$ = B
Shared ReadOnly Property Franchidori$ = B
Shared ReadOnly Property FranKubiLen$ = B
Shared ReadOnly Property FranPIT$ = B
Shared ReadOnly Property Franpl_Atu1$ = B
Shared ReadOnly Property Franpl_Atu2$ = B
Shared ReadOnly Property Franpl_g1$ = B
Shared ReadOnly Property Franpl_g2$ = B
Shared ReadOnly Property Franpl_Len1$ = B
Shared ReadOnly Property Franpl_Len2$ = B
Shared ReadOnly Property Franpl_Wid1$ = B
Shared ReadOnly Property Franpl_Wid2$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property GJJPlanFugo$ = B
Shared ReadOnly Property H97Flag$ = B
Shared ReadOnly Property Hanteis$ = B
Shared ReadOnly Property HH$ = B
Shared ReadOnly Property INSERTsql1$ = B
Shared ReadOnly Property KaiName$ = B
Shared ReadOnly Property KEI$ = B
Shared ReadOnly Property LockFlag$ = B
Shared ReadOnly Property MM$ = B
Shared ReadOnly Property Mritu$ = B
Shared ReadOnly Property MrituHosei$ = B
Shared ReadOnly Property PLno$ = B
Shared ReadOnly Property prnFlag$ = B
Shared ReadOnly Property RR$ = B
Shared ReadOnly Property SoeZai$ = B
Shared ReadOnly Property TF$ = B
Shared ReadOnly Property TW$ = B
Shared ReadOnly Property WebAki$ = B
Shared ReadOnly Property WebAki0$ = B
Shared ReadOnly Property WebBlt_mw$ = B
Shared ReadOnly Property WebBlt_nw$ = B
Shared ReadOnly Property WebKubiLen$ = B
Shared ReadOnly Property WebPc$ = B
Shared ReadOnly Property WebpL$ = B
Shared ReadOnly Property Webpl_Atu$ = B
Shared ReadOnly Property Webpl_Len$ = B
Shared ReadOnly Property Webpl_Wid$ = B
End Class
Shared ReadOnly Property InstSeparator$ = B
''' <summary>
''' SQL.SSSSTA.Create repeats the column names of SSSSTA and adds head. SSSSTA itself adds Read, so
''' Create.Read and SSSSTA.head do not exist.
''' </summary>
NotInheritable Class SSSSTA
Inherits Global.Queries.HiddenTable
NotInheritable Class Create
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ActiveFlag$ = B
Shared ReadOnly Property ATU$ = B
Shared ReadOnly Property DeckDepth$ = B
Shared ReadOnly Property DeckPit$ = B
Shared ReadOnly Property DeckWay$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property head$ = B
Shared ReadOnly Property HN1ATU$ = B
''' <summary>
''' HN1LNGα uses a Greek letter, which VB allows in identifiers. Callers must spell it exactly,
''' letter included.
''' </summary>
Shared ReadOnly Property HN1LNGα$ = B
Shared ReadOnly Property HN2ATU$ = B
Shared ReadOnly Property HN2LNGα$ = B
Shared ReadOnly Property HOKO$ = B
Shared ReadOnly Property HTyp$ = B
Shared ReadOnly Property JYU$ = B
Shared ReadOnly Property MADT1$ = B
Shared ReadOnly Property MADT2$ = B
Shared ReadOnly Property MADT3$ = B
Shared ReadOnly Property MAUT1$ = B
Shared ReadOnly Property MAUT2$ = B
Shared ReadOnly Property MAUT3$ = B
Shared ReadOnly Property MCDT1$ = B
Shared ReadOnly Property MCDT2$ = B
Shared ReadOnly Property MCDT3$ = B
Shared ReadOnly Property MCUT1$ = B
Shared ReadOnly Property MCUT2$ = B
Shared ReadOnly Property MCUT3$ = B
Shared ReadOnly Property MEDT1$ = B
Shared ReadOnly Property MEDT2$ = B
Shared ReadOnly Property MEDT3$ = B
Shared ReadOnly Property MEUT1$ = B
Shared ReadOnly Property MEUT2$ = B
Shared ReadOnly Property MEUT3$ = B
Shared ReadOnly Property SADT1$ = B
Shared ReadOnly Property SADT2$ = B
Shared ReadOnly Property SADT3$ = B
Shared ReadOnly Property SAUT1$ = B
Shared ReadOnly Property SAUT2$ = B
Shared ReadOnly Property SAUT3$ = B
Shared ReadOnly Property SCDT1$ = B
Shared ReadOnly Property SCDT2$ = B
Shared ReadOnly Property SCDT3$ = B
Shared ReadOnly Property SCUT1$ = B
Shared ReadOnly Property SCUT2$ = B
Shared ReadOnly Property SCUT3$ = B
Shared ReadOnly Property SEDT1$ = B
Shared ReadOnly Property SEDT2$ = B
Shared ReadOnly Property SEDT3$ = B
Shared ReadOnly Property SEUT1$ = B
Shared ReadOnly Property SEUT2$ = B
Shared ReadOnly Property SEUT3$ = B
Shared ReadOnly Property SYU$ = B
End Class
Shared ReadOnly Property ActiveFlag$ = B
Shared ReadOnly Property ATU$ = B
Shared ReadOnly Property DeckDepth$ = B
Shared ReadOnly Property DeckPit$ = B
Shared ReadOnly Property DeckWay$ = B
Shared ReadOnly Property Fugo$ = B
Shared ReadOnly Property HN1ATU$ = B
Shared ReadOnly Property HN1LNGα$ = B
Shared ReadOnly Property HN2ATU$ = B
Shared ReadOnly Property HN2LNGα$ = B
Shared ReadOnly Property HOKO$ = B
Shared ReadOnly Property HTyp$ = B
Shared ReadOnly Property JYU$ = B
Shared ReadOnly Property MADT1$ = B
Shared ReadOnly Property MADT2$ = B
Shared ReadOnly Property MADT3$ = B
Shared ReadOnly Property MAUT1$ = B
Shared ReadOnly Property MAUT2$ = B
Shared ReadOnly Property MAUT3$ = B
Shared ReadOnly Property MCDT1$ = B
Shared ReadOnly Property MCDT2$ = B
Shared ReadOnly Property MCDT3$ = B
Shared ReadOnly Property MCUT1$ = B
Shared ReadOnly Property MCUT2$ = B
Shared ReadOnly Property MCUT3$ = B
Shared ReadOnly Property MEDT1$ = B
Shared ReadOnly Property MEDT2$ = B
Shared ReadOnly Property MEDT3$ = B
Shared ReadOnly Property MEUT1$ = B
Shared ReadOnly Property MEUT2$ = B
Shared ReadOnly Property MEUT3$ = B
Shared ReadOnly Property Read$ = B
Shared ReadOnly Property SADT1$ = B
Shared ReadOnly Property SADT2$ = B
Shared ReadOnly Property SADT3$ = B
Shared ReadOnly Property SAUT1$ = B
Shared ReadOnly Property SAUT2$ = B
Shared ReadOnly Property SAUT3$ = B
Shared ReadOnly Property SCDT1$ = B
Shared ReadOnly Property SCDT2$ = B
Shared ReadOnly Property SCDT3$ = B
Shared ReadOnly Property SCUT1$ = B
Shared ReadOnly Property SCUT2$ = B
Shared ReadOnly Property SCUT3$ = B
Shared ReadOnly Property SEDT1$ = B
Shared ReadOnly Property SEDT2$ = B
Shared ReadOnly Property SEDT3$ = B
Shared ReadOnly Property SEUT1$ = B
Shared ReadOnly Property SEUT2$ = B
Shared ReadOnly Property SEUT3$ = B
Shared ReadOnly Property SYU$ = B
End Class
''' <summary>
''' The Tbl members belong to SQL itself. TblViewSetCreat runs 0 to 4, 8, 9 and A, and
''' TblViewSetInst runs 0 to 5, 7 to 9 and A to H.
''' </summary>
Shared ReadOnly Property TblAccess$ = B
Shared ReadOnly Property TblAccessCreate$ = B
Shared ReadOnly Property TblAccessCreate0$ = B
Shared ReadOnly Property TblAccessCreate1$ = B
Shared ReadOnly Property TblAccessCreate2$ = B
Shared ReadOnly Property TblAccessCreate3$ = B
Shared ReadOnly Property TblAccessCreateEnd$ = B
Shared ReadOnly Property TblAccessDrop$ = B
Shared ReadOnly Property TblAccessInstBfr$ = B
Shared ReadOnly Property TblViewSet$ = B
Shared ReadOnly Property TblViewSetCreat$ = B
Shared ReadOnly Property TblViewSetCreat0$ = B
Shared ReadOnly Property TblViewSetCreat1$ = B
Shared ReadOnly Property TblViewSetCreat2$ = B
Shared ReadOnly Property TblViewSetCreat3$ = B
Shared ReadOnly Property TblViewSetCreat4$ = B
Shared ReadOnly Property TblViewSetCreat8$ = B
Shared ReadOnly Property TblViewSetCreat9$ = B
Shared ReadOnly Property TblViewSetCreatA$ = B
Shared ReadOnly Property TblViewSetInst$ = B
Shared ReadOnly Property TblViewSetInst0$ = B
Shared ReadOnly Property TblViewSetInst1$ = B
Shared ReadOnly Property TblViewSetInst2$ = B
Shared ReadOnly Property TblViewSetInst3$ = B
Shared ReadOnly Property TblViewSetInst4$ = B
Shared ReadOnly Property TblViewSetInst5$ = B
Shared ReadOnly Property TblViewSetInst7$ = B
Shared ReadOnly Property TblViewSetInst8$ = B
Shared ReadOnly Property TblViewSetInst9$ = B
Shared ReadOnly Property TblViewSetInstA$ = B
Shared ReadOnly Property TblViewSetInstB$ = B
Shared ReadOnly Property TblViewSetInstC$ = B
Shared ReadOnly Property TblViewSetInstD$ = B
Shared ReadOnly Property TblViewSetInstE$ = B
Shared ReadOnly Property TblViewSetInstF$ = B
Shared ReadOnly Property TblViewSetInstG$ = B
Shared ReadOnly Property TblViewSetInstH$ = B
Shared ReadOnly Property TblViewStyleSetCreatEnd$ = B
Shared ReadOnly Property TblViewStyleSetInstEnd$ = B
Shared ReadOnly Property TblWallHaikinCtrl$ = B
Shared ReadOnly Property TblWallHaikinCtrlCreate$ = B
Shared ReadOnly Property TblWallHaikinCtrlDrop$ = B
Shared ReadOnly Property TblWallHaikinCtrlfdt$ = B
Shared ReadOnly Property TblWallHaikinCtrlInst$ = B
Shared ReadOnly Property TblWallHaikinCtrlInst0$ = B
Shared ReadOnly Property TblWallHaikinCtrlInst1$ = B
Shared ReadOnly Property TblWallHaikinCtrlInst2$ = B
Shared ReadOnly Property TblWallHaikinCtrlInst3$ = B
Shared ReadOnly Property TblWallHaikinCtrlInstBfr$ = B
Shared ReadOnly Property TblWallHaikinInst$ = B
Shared ReadOnly Property TblWallHaikinInstEnd$ = B
End Class
''' <summary>
''' This DB-level TableName class is what an unqualified TableName means inside DB. Inside VOIDSTA,
''' ITEM11 or FN, the same word means their own property.
''' </summary>
Private NotInheritable Class TableName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BSIGST$ = B
Shared ReadOnly Property CCCSTA$ = B
Shared ReadOnly Property DEFKEY$ = B
Shared ReadOnly Property FCCSTA$ = B
Shared ReadOnly Property FFFSTA$ = B
Shared ReadOnly Property NNNSTAx$ = B
End Class
Private NotInheritable Class tbl
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property EstmRebar$ = B
Shared ReadOnly Property EstmSet$ = B
Shared ReadOnly Property SystemInfoDB$ = B
End Class
''' <summary>
''' sqlr.[Select] is declared As String because of the brackets. It is read as sqlr.[Select].
''' </summary>
Private NotInheritable Class sqlr
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property [Select] As String = B
End Class
''' <summary>
''' From here on, DB declares many single Private Shared properties straight on the class, each set
''' from HiddenBlank, mixed with small nested classes.
''' </summary>
Private Shared ReadOnly Property TB_ZO形鋼$ = HiddenBlank
Private Shared ReadOnly Property Select_From$ = HiddenBlank
Private Shared ReadOnly Property C_DB_KH$ = HiddenBlank
Private Shared ReadOnly Property C_DB_H$ = HiddenBlank
Private Shared ReadOnly Property C_DB_B$ = HiddenBlank
Private Shared ReadOnly Property C_DB_tw$ = HiddenBlank
Private Shared ReadOnly Property C_DB_tf$ = HiddenBlank
Private Shared ReadOnly Property C_DB_r$ = HiddenBlank
Private Shared ReadOnly Property Create_Table$ = HiddenBlank
Private Shared ReadOnly Property TB_ZO文字$ = HiddenBlank
Private Shared ReadOnly Property d_INTEGER$ = HiddenBlank
Private Shared ReadOnly Property s_TEXT$ = HiddenBlank
Private Shared ReadOnly Property s_REAL$ = HiddenBlank
Private Shared ReadOnly Property DB_SystemFile$ = HiddenBlank
Private Shared ReadOnly Property C_DB_ID$ = HiddenBlank
Private Shared ReadOnly Property C_DB_TBN$ = HiddenBlank
Private Shared ReadOnly Property C_DB_USE$ = HiddenBlank
Private Shared ReadOnly Property Where1eq1$ = HiddenBlank
Private Shared ReadOnly Property Insert_Into$ = HiddenBlank
Private Shared ReadOnly Property ins_key$ = HiddenBlank
Private Shared ReadOnly Property Ci_Sp$ = HiddenBlank
Private Shared ReadOnly Property p_Values$ = HiddenBlank
Private Shared ReadOnly Property pc$ = HiddenBlank
Private Shared ReadOnly Property p_ID$ = HiddenBlank
Private Shared ReadOnly Property p_TBN$ = HiddenBlank
Private Shared ReadOnly Property p_USE$ = HiddenBlank
Private Shared ReadOnly Property pk$ = HiddenBlank
Private Shared ReadOnly Property s_INTEGER$ = HiddenBlank
Private Shared ReadOnly Property C_DB_FF$ = HiddenBlank
Private Shared ReadOnly Property C_DB_DZ$ = HiddenBlank
Private Shared ReadOnly Property C_DB_TT$ = HiddenBlank
Private Shared ReadOnly Property C_DB_KB$ = HiddenBlank
Private Shared ReadOnly Property C_DB_FG$ = HiddenBlank
Private Shared ReadOnly Property C_DB_SP$ = HiddenBlank
Private Shared ReadOnly Property C_DB_KM$ = HiddenBlank
Private Shared ReadOnly Property C_DB_KK$ = HiddenBlank
Private Shared ReadOnly Property C_DB_HB$ = HiddenBlank
Private Shared ReadOnly Property C_DB_MK$ = HiddenBlank
Private Shared ReadOnly Property Where_ID$ = HiddenBlank
Private Shared ReadOnly Property p_FF$ = HiddenBlank
Private Shared ReadOnly Property p_DZ$ = HiddenBlank
Private Shared ReadOnly Property p_TT$ = HiddenBlank
Private Shared ReadOnly Property p_KB$ = HiddenBlank
Private Shared ReadOnly Property p_FG$ = HiddenBlank
Private Shared ReadOnly Property p_SP$ = HiddenBlank
Private Shared ReadOnly Property p_KM$ = HiddenBlank
Private Shared ReadOnly Property p_KK$ = HiddenBlank
Private Shared ReadOnly Property p_HB$ = HiddenBlank
Private Shared ReadOnly Property p_MK$ = HiddenBlank
Private Shared ReadOnly Property TB_ZZ推定表示記号制御$ = HiddenBlank
Private Shared ReadOnly Property TB_OZ推定表示記号制御$ = HiddenBlank
Private Shared ReadOnly Property C_DB_TVR$ = HiddenBlank
''' <summary>
''' IO_TABLE holds two members, EST_ZUMEN_LIST_KUI and EST_ZUMEN_LIST_KUI_KOSU.
''' </summary>
Private NotInheritable Class IO_TABLE
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property EST_ZUMEN_LIST_KUI$ = B
Shared ReadOnly Property EST_ZUMEN_LIST_KUI_KOSU$ = B
End Class
''' <summary>
''' [GET] needs brackets because Get is reserved in VB, and it is declared As String for the same
''' reason.
''' </summary>
Private Shared ReadOnly Property [GET] As String = HiddenBlank
''' <summary>
''' Title through Kui_DrawBottomType are separate Private classes, each with one Name member, read
''' as Title.Name or Scale.Name.
''' </summary>
Private NotInheritable Class Title
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Scale
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
''' <summary>
''' WakuWidth1 to WakuWidth3 and WakuHeight1 to WakuHeight3 are separate classes, unrelated to the
''' DB-level TBWAKU_WIDTH and TBWAKU_HEIGHT properties.
''' </summary>
Private NotInheritable Class WakuWidth1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class WakuWidth2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class WakuWidth3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class WakuHeight1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class WakuHeight2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class WakuHeight3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText5
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText6
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText7
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_ItemText8
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class KuiKeiMark
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Waku1
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
''' <summary>
''' Kui_OnOffItem1OnOff and Kui_Item1Order both run from 2 to 11, and Kui_Item1Text runs from 2 to
''' 6. None starts at 1.
''' </summary>
Private NotInheritable Class Kui_OnOffItem1OnOff2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff5
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff6
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff7
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff8
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff9
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff10
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem1OnOff11
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order5
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order6
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order7
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order8
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order9
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order10
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Order11
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Text2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Text3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Text4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Text5
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item1Text6
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
''' <summary>
''' The Item2 classes run further: OnOff and Order from 2 to 13, and Text from 2 to 6.
''' </summary>
Private NotInheritable Class Kui_OnOffItem2OnOff2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff5
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff6
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff7
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff8
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff9
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff10
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff11
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff12
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_OnOffItem2OnOff13
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order5
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order6
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order7
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order8
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order9
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order10
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order11
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order12
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Order13
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Text2
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Text3
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Text4
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Text5
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_Item2Text6
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_AutoCalcSize
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
Private NotInheritable Class Kui_DrawBottomType
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Name$ = B
End Class
''' <summary>
''' The TBNAME members come in pairs with and without a trailing _H, such as TBNAME_GR_EM_SSSX_H and
''' TBNAME_GR_EM_SSSX, each beside a TBTOP member.
''' </summary>
Private Shared ReadOnly Property TBNAME_GR_EM_SSSX_H$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_SSSX$ = HiddenBlank
Private Shared ReadOnly Property TBTOP_GR_EM_SSS$ = HiddenBlank
Private Shared ReadOnly Property SQLTOP_SEL$ = HiddenBlank
Private Shared ReadOnly Property TBTITLE$ = HiddenBlank
Private Shared ReadOnly Property TBAXAY_ONOFF$ = HiddenBlank
''' <summary>
''' TBWAKU_WIDTH_1 to TBWAKU_WIDTH_10 have no padding, while TBWAKU_HEIGHT_01 and TBWAKU_HEIGHT_02
''' are zero padded.
''' </summary>
Private Shared ReadOnly Property TBWAKU_WIDTH_1$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_2$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_3$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_4$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_5$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_6$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_7$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_8$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_9$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_WIDTH_10$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_HEIGHT_01$ = HiddenBlank
Private Shared ReadOnly Property TBWAKU_HEIGHT_02$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_KUIX_H$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_KUIX$ = HiddenBlank
Private Shared ReadOnly Property TBTOP_GR_EM_KUI$ = HiddenBlank
Private Shared ReadOnly Property TBYOBI_WAKU$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_KUSX_H$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_KUSX$ = HiddenBlank
Private Shared ReadOnly Property TBTOP_GR_EM_KUS$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_CJJX_H$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_CJJX$ = HiddenBlank
Private Shared ReadOnly Property TBTOP_GR_EM_CJJ$ = HiddenBlank
Private Shared ReadOnly Property TBKUBI_ONOFF$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_GJJX_H$ = HiddenBlank
Private Shared ReadOnly Property TBNAME_GR_EM_GJJX$ = HiddenBlank
Private Shared ReadOnly Property TBTOP_GR_EM_GJJ$ = HiddenBlank
''' <summary>
''' TabaleName is its own class, separate from TableName. A member added to one is not reachable
''' through the other.
''' </summary>
Private NotInheritable Class TabaleName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BARJOINT$ = B
Shared ReadOnly Property GBTMANC$ = B
Shared ReadOnly Property KOZAI$ = B
End Class
''' <summary>
''' GetUpdateTime is a property returning HiddenBlank. Reading it does not read a clock or a table.
''' </summary>
Private Shared ReadOnly Property GetUpdateTime$ = HiddenBlank
''' <summary>
''' The cSHEETONOFF members run CONC4 to CONC15, REBAR4 to REBAR21 and STEEL10 to STEEL16, each
''' without a gap.
''' </summary>
Private Shared ReadOnly Property cSESSEI$ = HiddenBlank
Private Shared ReadOnly Property cSETTEI_KNM_FIRSTFLAG$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC4$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC5$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC6$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC7$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC8$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC9$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC10$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC11$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC12$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC13$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC14$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFCONC15$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR4$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR5$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR6$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR7$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR8$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR9$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR10$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR11$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR12$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR13$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR14$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR15$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR16$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR17$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR18$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR19$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR20$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFREBAR21$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFSTEEL10$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFSTEEL11$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFSTEEL12$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFSTEEL13$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFSTEEL14$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFSTEEL15$ = HiddenBlank
Private Shared ReadOnly Property cSHEETONOFFSTEEL16$ = HiddenBlank
Private Shared ReadOnly Property cSESSEI_KNM_ZEROVIEWFLAG$ = HiddenBlank
Private Shared ReadOnly Property cCREATE_TABLE$ = HiddenBlank
Private Shared ReadOnly Property cWAKO$ = HiddenBlank
Private Shared ReadOnly Property cSETTEI_KNM_FILENAME$ = HiddenBlank
Private Shared ReadOnly Property cTEXT$ = HiddenBlank
Private Shared ReadOnly Property cWAKC$ = HiddenBlank
Private Shared ReadOnly Property cINSERT_INTO$ = HiddenBlank
Private Shared ReadOnly Property cID_FKEY$ = HiddenBlank
Private Shared ReadOnly Property cID$ = HiddenBlank
Private Shared ReadOnly Property cFUGO$ = HiddenBlank
Private Shared ReadOnly Property cL$ = HiddenBlank
Private Shared ReadOnly Property cH_$ = HiddenBlank
Private Shared ReadOnly Property cDELAREAFLAG$ = HiddenBlank
Private Shared ReadOnly Property cDELVOLFLAG$ = HiddenBlank
Private Shared ReadOnly Property cVALUES$ = HiddenBlank
Private Shared ReadOnly Property cP$ = HiddenBlank
Private Shared ReadOnly Property cDUPFFFUGO$ = HiddenBlank
Private Shared ReadOnly Property cDUPFFFB1$ = HiddenBlank
Private Shared ReadOnly Property cDUPFFFB2$ = HiddenBlank
Private Shared ReadOnly Property cDUPFFFD$ = HiddenBlank
Private Shared ReadOnly Property cDUPFFFLENG$ = HiddenBlank
Private Shared ReadOnly Property CreateTableString$ = HiddenBlank
Private Shared ReadOnly Property StartString$ = HiddenBlank
Private Shared ReadOnly Property IntegerType$ = HiddenBlank
Private Shared ReadOnly Property AutoIncrement$ = HiddenBlank
Private Shared ReadOnly Property TextType$ = HiddenBlank
Private Shared ReadOnly Property EndString$ = HiddenBlank
''' <summary>
''' ItemName is a nested class, so its members are read as ItemName.FDGO and not as DB-level names.
''' </summary>
Private NotInheritable Class ItemName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BuzaiKey$ = B
Shared ReadOnly Property Comment$ = B
Shared ReadOnly Property DKNKEI$ = B
Shared ReadOnly Property DKNNUM$ = B
Shared ReadOnly Property DKTKEI$ = B
Shared ReadOnly Property DKTNUM$ = B
Shared ReadOnly Property DKYKEI$ = B
Shared ReadOnly Property DKYNUM$ = B
Shared ReadOnly Property DXY$ = B
Shared ReadOnly Property FD1E$ = B
Shared ReadOnly Property FD2E$ = B
Shared ReadOnly Property FD3E$ = B
Shared ReadOnly Property FDB1$ = B
Shared ReadOnly Property FDB2$ = B
Shared ReadOnly Property FDEX$ = B
Shared ReadOnly Property FDEY$ = B
Shared ReadOnly Property FDGO$ = B
Shared ReadOnly Property FDGR$ = B
Shared ReadOnly Property FDH1$ = B
Shared ReadOnly Property FDH2$ = B
Shared ReadOnly Property FDNM$ = B
Shared ReadOnly Property FDTE$ = B
Shared ReadOnly Property FDZU$ = B
Shared ReadOnly Property FFFF$ = B
Shared ReadOnly Property KAKI$ = B
Shared ReadOnly Property KLVL$ = B
Shared ReadOnly Property KNTZ$ = B
Shared ReadOnly Property KRXY$ = B
Shared ReadOnly Property KRYY$ = B
Shared ReadOnly Property KSOU$ = B
Shared ReadOnly Property KSPT$ = B
Shared ReadOnly Property KUID$ = B
Shared ReadOnly Property KUIL$ = B
Shared ReadOnly Property KUIM$ = B
Shared ReadOnly Property KUIT$ = B
Shared ReadOnly Property TUNAG$ = B
Shared ReadOnly Property TUNANO$ = B
Shared ReadOnly Property TYP$ = B
Shared ReadOnly Property UKNKEI$ = B
Shared ReadOnly Property UKNNUM$ = B
Shared ReadOnly Property UKTKEI$ = B
Shared ReadOnly Property UKTNUM$ = B
Shared ReadOnly Property UKYKEI$ = B
Shared ReadOnly Property UKYNUM$ = B
End Class
''' <summary>
''' The scc members are DB-level properties. sccTblID and sccUseFlag are separate from similar names
''' inside other classes.
''' </summary>
Private Shared ReadOnly Property sccControlName$ = HiddenBlank
Private Shared ReadOnly Property ScadSakuzuCtrlName$ = HiddenBlank
Private Shared ReadOnly Property sccTblID$ = HiddenBlank
Private Shared ReadOnly Property sccSt3Title$ = HiddenBlank
Private Shared ReadOnly Property sccSt3Comment$ = HiddenBlank
Private Shared ReadOnly Property sccSt3FileName$ = HiddenBlank
Private Shared ReadOnly Property sccMgrTableName$ = HiddenBlank
Private Shared ReadOnly Property sccMgrTableComment$ = HiddenBlank
Private Shared ReadOnly Property sccSakuzuTableMgrID$ = HiddenBlank
Private Shared ReadOnly Property sccUseFlag$ = HiddenBlank
Private Shared ReadOnly Property datFormat$ = HiddenBlank
''' <summary>
''' The cFRC members hold statement pieces and the cFRS members hold field names, all as separate
''' DB-level properties with the same value.
''' </summary>
Private Shared ReadOnly Property cFRC_where_KEY3$ = HiddenBlank
Private Shared ReadOnly Property cFRC_and_TO4$ = HiddenBlank
Private Shared ReadOnly Property cFRC_and_TO5$ = HiddenBlank
Private Shared ReadOnly Property cFRC_SELECT$ = HiddenBlank
Private Shared ReadOnly Property cFRS_TblID$ = HiddenBlank
Private Shared ReadOnly Property cFRS_TableNo$ = HiddenBlank
Private Shared ReadOnly Property cFRS_Kind$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeB$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeBspace$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeBratio$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeS$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeSspace$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeSratio$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeN$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeNspace$ = HiddenBlank
Private Shared ReadOnly Property cFRS_MojiSizeNratio$ = HiddenBlank
Private Shared ReadOnly Property cFRS_TagStyle1$ = HiddenBlank
Private Shared ReadOnly Property cFRS_TagStyle2$ = HiddenBlank
Private Shared ReadOnly Property cFRS_TagStyleSunpo$ = HiddenBlank
Private Shared ReadOnly Property cFRS_ItemType1$ = HiddenBlank
Private Shared ReadOnly Property cFRS_ItemType2$ = HiddenBlank
Private Shared ReadOnly Property cFRS_ItemOnOff1$ = HiddenBlank
Private Shared ReadOnly Property cFRS_T1$ = HiddenBlank
Private Shared ReadOnly Property cFRS_T2$ = HiddenBlank
Private Shared ReadOnly Property cFRS_H1$ = HiddenBlank
Private Shared ReadOnly Property cFRS_H2$ = HiddenBlank
Private Shared ReadOnly Property cFRS_H3$ = HiddenBlank
Private Shared ReadOnly Property cFRS_H4$ = HiddenBlank
Private Shared ReadOnly Property cFRS_i1$ = HiddenBlank
Private Shared ReadOnly Property cFRS_i2$ = HiddenBlank
Private Shared ReadOnly Property cFRS_Pos1$ = HiddenBlank
Private Shared ReadOnly Property cFRS_Pos2$ = HiddenBlank
Private Shared ReadOnly Property cFRS_ParamCsv_end$ = HiddenBlank
Private Shared ReadOnly Property cFRS_ParamCsv$ = HiddenBlank
''' <summary>
''' clsSCD_CTRLX holds two FIELD members and four TBL_SCTKNN members.
''' </summary>
Private NotInheritable Class clsSCD_CTRLX
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_PARENT$ = B
Shared ReadOnly Property FIELD_TABLENO$ = B
Shared ReadOnly Property TBL_SCTKNN_CTRLX$ = B
Shared ReadOnly Property TBL_SCTKNN_CTRLX_DETAIL$ = B
Shared ReadOnly Property TBL_SCTKNN_SEIGYO$ = B
Shared ReadOnly Property TBL_SCTKNN_SEIGYO_DETAIL$ = B
End Class
Private Shared ReadOnly Property FIELD_SELECT$ = HiddenBlank
Private NotInheritable Class clsCMN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_TBLID$ = B
Shared ReadOnly Property FIELD_TBLNAME$ = B
Shared ReadOnly Property FIELD_TBLNO$ = B
Shared ReadOnly Property FIELD_USEFLAG$ = B
End Class
''' <summary>
''' D10 through D41 are eleven classes with the same five FIELD members, so the class name picks the
''' set, as in D22.FIELD_MARKNO.
''' </summary>
Private NotInheritable Class D10
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D13
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D16
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D19
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D22
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D25
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D29
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D32
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D35
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D38
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
Private NotInheritable Class D41
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FIELD_CIRCLENUM$ = B
Shared ReadOnly Property FIELD_IN_SIZE$ = B
Shared ReadOnly Property FIELD_MARKNO$ = B
Shared ReadOnly Property FIELD_MOVE_DIST$ = B
Shared ReadOnly Property FIELD_OUT_SIZE$ = B
End Class
''' <summary>
''' The cSQLSTR members are flat DB-level properties with no grouping class.
''' </summary>
Private Shared ReadOnly Property cSQLSTR_SelectKeyColumn$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LAYERTABLEID$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_Layer2$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_AllColumnSelect$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_KeyID$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_TABLENOCol$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LAYER$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LayerBui$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LayerKind$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LayerAttrib$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LayerName$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LayerRange$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_ColorNo$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_LayerNo$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SenHoso$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SenRegular$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SenFuto$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SEMETID$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SEMEBUN$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SFILETITLE$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SINDEX$ = HiddenBlank
Private Shared ReadOnly Property cSQLSTR_SVALUETEXT$ = HiddenBlank
''' <summary>
''' DBCommand holds InsertCBPSTA, SelBPLSTA and the Value members for both sets in one list.
''' </summary>
Private NotInheritable Class DBCommand
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property InsertCBPSTA$ = B
Shared ReadOnly Property SelBPLSTA$ = B
Shared ReadOnly Property ValueActiveFlag$ = B
Shared ReadOnly Property ValueANKAB$ = B
Shared ReadOnly Property ValueANKde$ = B
Shared ReadOnly Property ValueANKee$ = B
Shared ReadOnly Property ValueANKf$ = B
Shared ReadOnly Property ValueANKf1$ = B
Shared ReadOnly Property ValueANKf2$ = B
Shared ReadOnly Property ValueANKLL$ = B
Shared ReadOnly Property ValueANKLT$ = B
Shared ReadOnly Property ValueBPLBx$ = B
Shared ReadOnly Property ValueBPLBy$ = B
Shared ReadOnly Property ValueBPLdx$ = B
Shared ReadOnly Property ValueBPLdy$ = B
Shared ReadOnly Property ValueBPLex$ = B
Shared ReadOnly Property ValueBPLey$ = B
Shared ReadOnly Property ValueBPLMM$ = B
Shared ReadOnly Property ValueBPLTT$ = B
Shared ReadOnly Property ValueBPLType$ = B
Shared ReadOnly Property ValueFugo$ = B
Shared ReadOnly Property ValueKaiNo$ = B
Shared ReadOnly Property ValueKantNo$ = B
Shared ReadOnly Property ValueLV$ = B
Shared ReadOnly Property Valuemm$ = B
Shared ReadOnly Property ValueModelName$ = B
Shared ReadOnly Property ValuePat$ = B
Shared ReadOnly Property ValueProductName$ = B
End Class
''' <summary>
''' MGAxLTJoin and CJsta each have PrimaryKeyFormat and PrimaryKeyName, while BeamConSpecSTA has
''' only PrimaryKeyName.
''' </summary>
Private NotInheritable Class MGAxLTJoin
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
Shared ReadOnly Property Command_CreateTableOption$ = B
Shared ReadOnly Property PrimaryKeyFormat$ = B
Shared ReadOnly Property PrimaryKeyName$ = B
End Class
Private Shared ReadOnly Property Command_CreateTableP$ = HiddenBlank
Private Shared ReadOnly Property Command_CreateTableP2$ = HiddenBlank
Private NotInheritable Class CreateTableColumnName
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ColumnNames$ = B
End Class
Private Shared ReadOnly Property flh$ = HiddenBlank
Private Shared ReadOnly Property Command_CreateIndexP$ = HiddenBlank
Private Shared ReadOnly Property CreatePrimaryKeyName$ = HiddenBlank
Private Shared ReadOnly Property Command_CreateIndexP2$ = HiddenBlank
Private Shared ReadOnly Property CreateTableName$ = HiddenBlank
Private Shared ReadOnly Property CreateIndexOption$ = HiddenBlank
Private NotInheritable Class MInfo
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
End Class
Private NotInheritable Class BracisInfo
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
End Class
Private NotInheritable Class Stiffener
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
End Class
Private NotInheritable Class MGAxLT
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
End Class
''' <summary>
''' MGAxETC is the only MGAx class here with Command_CreateTableColumns beside Command_CreateTable.
''' </summary>
Private NotInheritable Class MGAxETC
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
Shared ReadOnly Property Command_CreateTableColumns$ = B
End Class
Private NotInheritable Class MGAxKH
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
End Class
Private Shared ReadOnly Property CreateTableLastPart$ = HiddenBlank
Private NotInheritable Class BeamConSpecSTA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
Shared ReadOnly Property PrimaryKeyName$ = B
End Class
Private NotInheritable Class BeamConSTA
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
End Class
Private NotInheritable Class CJsta
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Command_CreateTable$ = B
Shared ReadOnly Property PrimaryKeyFormat$ = B
Shared ReadOnly Property PrimaryKeyName$ = B
End Class
Private Shared ReadOnly Property clm$ = HiddenBlank
Private Shared ReadOnly Property DB_SingleQ$ = HiddenBlank
Private Shared ReadOnly Property DB_DoubleQ$ = HiddenBlank
Private NotInheritable Class Tbls
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property FCCHAI$ = B
End Class
Private NotInheritable Class ITEM01
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ENodeID$ = B
Shared ReadOnly Property Ho$ = B
Shared ReadOnly Property SNodeID$ = B
Shared ReadOnly Property TempID$ = B
End Class
''' <summary>
''' The TABLE_GGGHAI members are flat DB-level properties. Their TEICHAKU and REBAR_NIGE runs use U1
''' to U3 and D1 to D3, while the TEICHAKU names in BDC and CHAI use other forms.
''' </summary>
Private Shared ReadOnly Property TABLE_GGGHAI_T$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_GID$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_SNODEID$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_ENODEID$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_HO$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGO$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_ATT_FLAG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_ATT_HVID$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_SUIHEIRC_S$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_SUIHEIRC_E$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_DELENGRC$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OFFSETRC_SX$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OFFSETRC_SY$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OFFSETRC_SZ$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OFFSETRC_EX$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OFFSETRC_EY$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OFFSETRC_EZ$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_CUTOFF_S$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_CUTOFF_E$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OUT_IN_S$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OUT_IN_E$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_LW$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_DW$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_RW$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_UW$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM1_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM1_NUM$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM1_LENG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM2_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM2_NUM$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM2_LENG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM3_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM3_NUM$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKM3_LENG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKS1_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKS1_NUM$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKS1_LENG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKS2_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKS2_NUM$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKS2_LENG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKH_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKH_NUM$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FKS_TEKH_LENG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_KBR_L$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_KBR_D$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_KBR_R$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_KBR_U$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_FLAG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_FLAG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_U1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_U2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_U3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_D1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_D2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_ST_D3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_U1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_U2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_U3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_D1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_D2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_TEICHAKU_EN_D3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_OSAE_S$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_SUIHEIS_S$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_SUIHEIS_E$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_DELENGS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_JOINT_SF$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_JOINT_SL$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_JOINT_EF$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_JOINT_EL$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_SIGU_S$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_SIGU_E$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_FUSEU_FLAG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_FUSEU_XPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_FUSEU_YPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_FUSED_FLAG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_FUSED_XPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_FUSED_YPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_JIKUX_FLAG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_JIKUX_XPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_JIKUX_YPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_JIKUY_FLAG$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_JIKUY_XPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_FUGOPOS_JIKUY_YPOS$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_GUID$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_AUTO_FLAG_S$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_AUTO_FLAG_E$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_S_U1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_S_U2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_S_U3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_S_D1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_S_D2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_S_D3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_E_U1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_E_U2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_E_U3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_E_D1$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_E_D2$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_NIGE_E_D3$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_TOP_YOCHO_TANBU$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_TOP_YOCHO_CHUOU$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_ANCHOR_MIN_LENGTH$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_HARA_YOCHO$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_HARA_MIN_KEI$ = HiddenBlank
Private Shared ReadOnly Property TABLE_GGGHAI_REBAR_HARA_TEICHAKU$ = HiddenBlank
''' <summary>
''' TBL_GJJPLAN, the TBLFD_GJJ members and the FLD members are DB-level properties, separate from
''' the nested SQL.GJJPLAN class.
''' </summary>
Private Shared ReadOnly Property TBL_GJJPLAN$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJKNAME$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFUGO$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJPRNFLG$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJLOCKFLG$ = HiddenBlank
Private Shared ReadOnly Property FLD_KEI$ = HiddenBlank
Private Shared ReadOnly Property FLD_HH$ = HiddenBlank
Private Shared ReadOnly Property FLD_BB$ = HiddenBlank
Private Shared ReadOnly Property FLD_TW$ = HiddenBlank
Private Shared ReadOnly Property FLD_TF$ = HiddenBlank
Private Shared ReadOnly Property FLD_RR$ = HiddenBlank
Private Shared ReadOnly Property FLD_MM$ = HiddenBlank
Private Shared ReadOnly Property FLD_BLT_MEI$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJMRITU$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJSOEZAI$ = HiddenBlank
Private Shared ReadOnly Property FLD_BLT_ZAI$ = HiddenBlank
Private Shared ReadOnly Property FLD_BLT_NF$ = HiddenBlank
Private Shared ReadOnly Property FLD_BLT_MF$ = HiddenBlank
Private Shared ReadOnly Property FLD_KUBILEN$ = HiddenBlank
Private Shared ReadOnly Property FLD_FRAN_G1$ = HiddenBlank
Private Shared ReadOnly Property FLD_FRAN_G2$ = HiddenBlank
Private Shared ReadOnly Property FLD_FRAN_PIT$ = HiddenBlank
Private Shared ReadOnly Property FLD_FRAN_AKI$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFRANCHID$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFRAN_PLATE1_ATU$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFRAN_PLATE1_WIDTH$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFRAN_PLATE1_LENGTH$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFRAN_PLATE2_ATU$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFRAN_PLATE2_WIDTH$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJFRAN_PLATE2_LENGTH$ = HiddenBlank
Private Shared ReadOnly Property FLD_BLT_MW$ = HiddenBlank
Private Shared ReadOnly Property FLD_BLT_NW$ = HiddenBlank
Private Shared ReadOnly Property FLD_KUBIAKI$ = HiddenBlank
Private Shared ReadOnly Property FLD_WEB_PC$ = HiddenBlank
Private Shared ReadOnly Property FLD_WEB_PL$ = HiddenBlank
Private Shared ReadOnly Property FLD_WEB_AKI$ = HiddenBlank
Private Shared ReadOnly Property FLD_WEB_AKI0$ = HiddenBlank
Private Shared ReadOnly Property FLD_WEB_PLATE_ATU$ = HiddenBlank
Private Shared ReadOnly Property FLD_WEB_PLATE_WIDTH$ = HiddenBlank
Private Shared ReadOnly Property FLD_WEB_PLATE_LENGTH$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_GJJCALFLG$ = HiddenBlank
Private Shared ReadOnly Property FLD_gjjadd_H97_FLAG$ = HiddenBlank
Private Shared ReadOnly Property FLD_gjjadd_MRITU_HOSEI$ = HiddenBlank
Private Shared ReadOnly Property FLD_gjjadd_ALFA_J$ = HiddenBlank
Private Shared ReadOnly Property FLD_gjjadd_HANTEI$ = HiddenBlank
Private Shared ReadOnly Property TBLFD_Active$ = HiddenBlank
Private Shared ReadOnly Property FLD_JGFugo$ = HiddenBlank
''' <summary>
''' The dbcItemName_Sccsigd members are flat DB-level properties beside the table name
''' dbcTBLName_Sccsigd.
''' </summary>
Private Shared ReadOnly Property dbcTBLName_Sccsigd$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_X$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_Y$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_Z$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_Pat$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_TOSI$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_Ghou$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SJIN$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_TPTp$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_TpTT$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_TPMM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_HU$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_HL$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P1F$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P1TT$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P1MM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P1PU$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P1PL$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P2XTT$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P2XMM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P2YTT$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_P2YMM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFTp$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFMM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFXW$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFYW$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFR$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFE$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDa$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDb$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDc$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDd$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDe$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDf$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDg$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDh$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SDMM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFXTT$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFXMM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFYTT$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_SFYMM$ = HiddenBlank
Private Shared ReadOnly Property dbcItemName_Sccsigd_GUID$ = HiddenBlank
''' <summary>
''' dbQueryString_Create_Sccsigd_02 to dbQueryString_Create_Sccsigd_43 are declared here, while _01
''' and dbQueryString_Read_Sccsigd come later in the file.
''' </summary>
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_02$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_03$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_04$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_05$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_06$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_07$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_08$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_09$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_10$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_11$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_12$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_13$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_14$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_15$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_16$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_17$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_18$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_19$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_20$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_21$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_22$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_23$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_24$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_25$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_26$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_27$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_28$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_29$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_30$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_31$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_32$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_33$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_34$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_35$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_36$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_37$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_38$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_39$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_40$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_41$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_42$ = HiddenBlank
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_43$ = HiddenBlank
''' <summary>
''' FN and PN share most names. FN adds AppName, AppVersion, Comment, TableVersion, Title,
''' UpdateDateTime and UpDateUserName, and PN adds Category.
''' </summary>
Private NotInheritable Class FN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property AppName$ = B
Shared ReadOnly Property AppVersion$ = B
Shared ReadOnly Property Color$ = B
Shared ReadOnly Property Comment$ = B
Shared ReadOnly Property FillType$ = B
Shared ReadOnly Property FontName$ = B
Shared ReadOnly Property FontSize$ = B
Shared ReadOnly Property LineID$ = B
Shared ReadOnly Property LineKind$ = B
Shared ReadOnly Property LineWidth$ = B
Shared ReadOnly Property OnOff$ = B
Shared ReadOnly Property TableName$ = B
Shared ReadOnly Property TableVersion$ = B
Shared ReadOnly Property TblID$ = B
Shared ReadOnly Property Title$ = B
Shared ReadOnly Property UpdateDateTime$ = B
Shared ReadOnly Property UpDateUserName$ = B
Shared ReadOnly Property UseFlag$ = B
End Class
Private NotInheritable Class PN
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Category$ = B
Shared ReadOnly Property Color$ = B
Shared ReadOnly Property FillType$ = B
Shared ReadOnly Property FontName$ = B
Shared ReadOnly Property FontSize$ = B
Shared ReadOnly Property LineID$ = B
Shared ReadOnly Property LineKind$ = B
Shared ReadOnly Property LineWidth$ = B
Shared ReadOnly Property OnOff$ = B
Shared ReadOnly Property TableName$ = B
Shared ReadOnly Property TblID$ = B
Shared ReadOnly Property UseFlag$ = B
End Class
''' <summary>
''' SlabHaikinCtrlTable and SlabHaikinCtrlSELECTPhrase are DB-level properties, separate from the
''' nested fcSlabHaikinCrtl class that follows.
''' </summary>
Private Shared ReadOnly Property SlabHaikinCtrlTable$ = HiddenBlank
Private Shared ReadOnly Property SlabHaikinCtrlSELECTPhrase$ = HiddenBlank
Private NotInheritable Class fcSlabHaikinCrtl
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property TableID$ = B
Shared ReadOnly Property TableName$ = B
Shared ReadOnly Property UseFlag$ = B
End Class
Private Shared ReadOnly Property CreateTblSlabHaikinCtrlPhrase$ = HiddenBlank
Private Shared ReadOnly Property CreateIndexCtrlSlabHaikin$ = HiddenBlank
Private Shared ReadOnly Property CreateIndexName1SlabHaikin$ = HiddenBlank
Private Shared ReadOnly Property CreateIndexName2SlabHaikin$ = HiddenBlank
Private Shared ReadOnly Property DefineTblSlabHaikin$ = HiddenBlank
''' <summary>
''' The IDXPR members are flat DB-level properties. IDXPRKプas and IDXPRHKプas mix katakana into the
''' name and must be spelled exactly as declared.
''' </summary>
Private Shared ReadOnly Property IDXPRCuuid$ = HiddenBlank
Private Shared ReadOnly Property IDXPRCdt$ = HiddenBlank
Private Shared ReadOnly Property IDXPRCtm$ = HiddenBlank
Private Shared ReadOnly Property IDXPRUdt$ = HiddenBlank
Private Shared ReadOnly Property IDXPRUtm$ = HiddenBlank
Private Shared ReadOnly Property IDXPRFugo$ = HiddenBlank
Private Shared ReadOnly Property IDXPRPU$ = HiddenBlank
Private Shared ReadOnly Property IDXPRShume$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMeu1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMeu2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMeP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMed1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMed2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMedP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMCu1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMCu2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMCuP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMCd1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMCd2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMCdP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMAxU1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMAxU2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMAxUP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMAxD1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMAxD2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRMAxDP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSyU1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSyU2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSyUP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSyD1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSyD2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSyDP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSCu1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSCu2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSCuP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSCd1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSCd2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSCdP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSAxU1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSAxU2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSAxUP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSAxD1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSAxD2$ = HiddenBlank
Private Shared ReadOnly Property IDXPRSAxDP$ = HiddenBlank
Private Shared ReadOnly Property IDXPRKプas$ = HiddenBlank
Private Shared ReadOnly Property IDXPRHKプas$ = HiddenBlank
Private Shared ReadOnly Property IDXPRHT1$ = HiddenBlank
Private Shared ReadOnly Property IDXPRHie$ = HiddenBlank
Private Shared ReadOnly Property IDXPRKubun$ = HiddenBlank
Private Shared ReadOnly Property IDXPRDT1$ = HiddenBlank
Private Shared ReadOnly Property PRDTable$ = HiddenBlank
Private Shared ReadOnly Property InsertPhraseSlabHaikin$ = HiddenBlank
''' <summary>
''' The SLHCol and SLHVal members use the same 49 suffixes in the same order. slsvals sits between
''' the two runs.
''' </summary>
Private Shared ReadOnly Property SLHColBaseTID$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubID$ = HiddenBlank
Private Shared ReadOnly Property SLHColFugo$ = HiddenBlank
Private Shared ReadOnly Property SLHColShume$ = HiddenBlank
Private Shared ReadOnly Property SLHColPitchU$ = HiddenBlank
Private Shared ReadOnly Property SLHColPitchD$ = HiddenBlank
Private Shared ReadOnly Property SLHColHaikinType$ = HiddenBlank
Private Shared ReadOnly Property SLHColHOKO$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainMainTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainMainTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainMainTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainMainDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainMainDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainMainDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainAssistTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainAssistTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainAssistTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainAssistDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainAssistDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColMainAssistDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubMainTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubMainTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubMainTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubMainDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubMainDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubMainDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubAssistTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubAssistTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubAssistTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubAssistDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubAssistDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHColSubAssistDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHColHasu1AssistD$ = HiddenBlank
Private Shared ReadOnly Property SLHColHasu1AssistL$ = HiddenBlank
Private Shared ReadOnly Property SLHColHasu2AssistD$ = HiddenBlank
Private Shared ReadOnly Property SLHColHasu2AssistL$ = HiddenBlank
Private Shared ReadOnly Property SLHColActiveFlag$ = HiddenBlank
Private Shared ReadOnly Property slsvals$ = HiddenBlank
Private Shared ReadOnly Property SLHValBaseTID$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubID$ = HiddenBlank
Private Shared ReadOnly Property SLHValFugo$ = HiddenBlank
Private Shared ReadOnly Property SLHValShume$ = HiddenBlank
Private Shared ReadOnly Property SLHValPitchU$ = HiddenBlank
Private Shared ReadOnly Property SLHValPitchD$ = HiddenBlank
Private Shared ReadOnly Property SLHValHaikinType$ = HiddenBlank
Private Shared ReadOnly Property SLHValHOKO$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainMainTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainMainTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainMainTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainMainDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainMainDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainMainDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainAssistTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainAssistTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainAssistTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainAssistDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainAssistDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValMainAssistDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubMainTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubMainTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubMainTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubMainDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubMainDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubMainDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubAssistTopTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubAssistTopTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubAssistTopPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubAssistDownTekiyo1$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubAssistDownTekiyo2$ = HiddenBlank
Private Shared ReadOnly Property SLHValSubAssistDownPitch$ = HiddenBlank
Private Shared ReadOnly Property SLHValHasu1AssistD$ = HiddenBlank
Private Shared ReadOnly Property SLHValHasu1AssistL$ = HiddenBlank
Private Shared ReadOnly Property SLHValHasu2AssistD$ = HiddenBlank
Private Shared ReadOnly Property SLHValHasu2AssistL$ = HiddenBlank
Private Shared ReadOnly Property SLHValActiveFlag$ = HiddenBlank
''' <summary>
''' fcSlab holds Activeflag, baseTID and SubID. These are separate from SLHColActiveFlag and the
''' other DB-level names.
''' </summary>
Private NotInheritable Class fcSlab
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Activeflag$ = B
Shared ReadOnly Property baseTID$ = B
Shared ReadOnly Property SubID$ = B
End Class
''' <summary>
''' _DF.TableFile is a third TableFile member in DB, apart from MyTbl.TableFile.V and TB.TableFile.
''' </summary>
Private NotInheritable Class _DF
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property TableFile$ = B
End Class
''' <summary>
''' These Japanese-named DB-level functions take a ParamArray of any arguments and return
''' HiddenBlank without reading them.
''' </summary>
Private Shared Function コマンド文字列_テーブル作成(ParamArray a As Object()) As String
Return HiddenBlank
End Function
Private Shared ReadOnly Property コマンド文字列_項目1$ = HiddenBlank
Private Shared ReadOnly Property コマンド文字列_項目2$ = HiddenBlank
Private Shared ReadOnly Property コマンド文字列_項目9$ = HiddenBlank
Private Shared ReadOnly Property ブランクDATABASE名称$ = HiddenBlank
''' <summary>
''' コマンド文字列_挿入 ignores its arguments in the same way as コマンド文字列_テーブル作成.
''' </summary>
Private Shared Function コマンド文字列_挿入(ParamArray a As Object()) As String
Return HiddenBlank
End Function
Private Shared ReadOnly Property コマンド文字列_項目0$ = HiddenBlank
Private Shared ReadOnly Property コマンド文字列_項目3_挿入$ = HiddenBlank
Private Shared ReadOnly Property コマンド文字列_項目4_挿入$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_ID$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_テーブル名称$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_有効フラグ$ = HiddenBlank
''' <summary>
''' コマンド文字列_読込 accepts any argument list and returns HiddenBlank every time.
''' </summary>
Private Shared Function コマンド文字列_読込(ParamArray a As Object()) As String
Return HiddenBlank
End Function
Private Shared ReadOnly Property コマンド文字列_項目4_作成$ = HiddenBlank
Private Shared ReadOnly Property コマンド文字列_項目5$ = HiddenBlank
Private Shared ReadOnly Property コマンド文字列_項目6鉄骨_挿入$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_テーブルリンクID$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_鉄骨情報ID$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_部品名$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_高さ$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_幅$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_Web厚み$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_フランジ厚み$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_面取り半径$ = HiddenBlank
Private Shared ReadOnly Property フィールド名_材料指定$ = HiddenBlank
''' <summary>
''' The Sql_ members for TblMateFcAll, MateFcAll, TblMateFc and MateFc come in plain and v_ forms.
''' Each is a separate DB-level property.
''' </summary>
Private Shared ReadOnly Property Sql_INSERT_INTO$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFcAll$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFcAll_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFcAll_TableName$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFcAll_UseFlag$ = HiddenBlank
Private Shared ReadOnly Property Sql_VALUES$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_TblMateFcAll_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_TblMateFcAll_TableName$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_TblMateFcAll_UseFlag$ = HiddenBlank
Private Shared ReadOnly Property Sql_SELECT_From$ = HiddenBlank
Private Shared ReadOnly Property Sql_MateFcAll$ = HiddenBlank
Private Shared ReadOnly Property Sql_MateFcAll_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_MateFcAll_TableName$ = HiddenBlank
Private Shared ReadOnly Property Sql_MateFcAll_UseFlag$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_MateFcAll_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_MateFcAll_TableName$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_MateFcAll_UseFlag$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcAllCol_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcAllCol_TableName$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcAllCol_UseFlag$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcCol_RecordID$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcCol_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcCol_RecordNameID$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcCol_FcShu$ = HiddenBlank
Private Shared ReadOnly Property Sql_FcCol_Fc$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFc$ = HiddenBlank
Private Shared ReadOnly Property Sql_MateFc$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_TblMateFc_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_TblMateFc_RecordNameID$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_TblMateFc_FcShu$ = HiddenBlank
Private Shared ReadOnly Property Sql_v_TblMateFc_Fc$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFc_TableID$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFc_RecordNameID$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFc_FcShu$ = HiddenBlank
Private Shared ReadOnly Property Sql_TblMateFc_Fc$ = HiddenBlank
Private Shared ReadOnly Property SQL_INSERT$ = HiddenBlank
''' <summary>
''' The DBfld and DBpara members follow the same order: FirstFlag, Conc4 to Conc15, Rebar4 to
''' Rebar20, Steel10 to Steel16, ZeroViewFlag, and then Rebar21.
''' </summary>
Private Shared ReadOnly Property DB_STB_SM_KNKH_SET$ = HiddenBlank
Private Shared ReadOnly Property DBfld_FirstFlag$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc4$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc5$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc6$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc7$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc8$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc9$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc10$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc11$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc12$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc13$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc14$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffConc15$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar4$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar5$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar6$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar7$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar8$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar9$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar10$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar11$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar12$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar13$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar14$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar15$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar16$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar17$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar18$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar19$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar20$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffSteel10$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffSteel11$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffSteel12$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffSteel13$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffSteel14$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffSteel15$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffSteel16$ = HiddenBlank
Private Shared ReadOnly Property DBfld_ZeroViewFlag$ = HiddenBlank
Private Shared ReadOnly Property DBfld_SheetOnOffRebar21$ = HiddenBlank
Private Shared ReadOnly Property DBpara_FirstFlag$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc4$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc5$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc6$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc7$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc8$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc9$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc10$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc11$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc12$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc13$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc14$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffConc15$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar4$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar5$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar6$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar7$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar8$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar9$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar10$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar11$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar12$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar13$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar14$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar15$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar16$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar17$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar18$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar19$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar20$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffSteel10$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffSteel11$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffSteel12$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffSteel13$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffSteel14$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffSteel15$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffSteel16$ = HiddenBlank
Private Shared ReadOnly Property DBpara_ZeroViewFlag$ = HiddenBlank
Private Shared ReadOnly Property DBpara_SheetOnOffRebar21$ = HiddenBlank
''' <summary>
''' GetSqlString_BSIGSTA_Insert and GetSqlString_BSIGSTA_Select are properties, so reading them runs
''' nothing.
''' </summary>
Private Shared ReadOnly Property GetSqlString_BSIGSTA_Insert$ = HiddenBlank
Private Shared ReadOnly Property GetSqlString_BSIGSTA_Select$ = HiddenBlank
Private NotInheritable Class ArrayXBase
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property Index$ = B
End Class
''' <summary>
''' The four TBL_ ARRAY members are DB-level properties, separate from ArrayXBase.Index and
''' DBArrayName.
''' </summary>
Private Shared ReadOnly Property TBL_Polygon3D_ARRAY$ = HiddenBlank
Private Shared ReadOnly Property TBL_POL3D_SOL_ARRAY$ = HiddenBlank
Private Shared ReadOnly Property TBL_POL3D_CON_ARRAY$ = HiddenBlank
Private Shared ReadOnly Property TBL_POL3D_PNT_ARRAY$ = HiddenBlank
Private NotInheritable Class FileNameConst
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property C_TableSSSS$ = B
End Class
''' <summary>
''' Sys holds estOutDxf, estOutDxf_X, estOutDxf_Y and estPaper. The DB-level estOutDxf_Zumen and
''' estPaper_Zumen are outside it.
''' </summary>
Private NotInheritable Class Sys
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property estOutDxf$ = B
Shared ReadOnly Property estOutDxf_X$ = B
Shared ReadOnly Property estOutDxf_Y$ = B
Shared ReadOnly Property estPaper$ = B
End Class
Private Shared ReadOnly Property estPaper_Zumen$ = HiddenBlank
Private NotInheritable Class hoka
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property estimate_Db$ = B
End Class
''' <summary>
''' Const_Work_Insert, Const_Work_Insert2 and Const_Work_Insert3 are separate properties, with the
''' Col_Paper members declared between the second and third.
''' </summary>
Private Shared ReadOnly Property Const_Work_Insert$ = HiddenBlank
Private Shared ReadOnly Property Const_Work_Insert2$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperLandscape$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperSizeType$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperSizeW$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperSizeH$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperMarginU$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperMarginD$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperMarginL$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperMarginR$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperAlignmentH$ = HiddenBlank
Private Shared ReadOnly Property Col_PaperAlignmentV$ = HiddenBlank
Private Shared ReadOnly Property Const_Work_Insert3$ = HiddenBlank
Private Shared ReadOnly Property Const_table$ = HiddenBlank
Private Shared ReadOnly Property Const_TableCheck$ = HiddenBlank
Private Shared ReadOnly Property Const_TableCheck2$ = HiddenBlank
Private Shared ReadOnly Property Const_int$ = HiddenBlank
Private Shared ReadOnly Property Const_booleanLast$ = HiddenBlank
''' <summary>
''' This DB-level Const_select is what an unqualified Const_select means in DB outside Kouji.
''' Kouji.Const_select is a separate member.
''' </summary>
Private Shared ReadOnly Property Const_select$ = HiddenBlank
Private Shared ReadOnly Property estOutDxf_Zumen$ = HiddenBlank
Private Shared ReadOnly Property Col_TblID$ = HiddenBlank
Private Shared ReadOnly Property Col_TableName$ = HiddenBlank
Private Shared ReadOnly Property Col_UseFlag$ = HiddenBlank
Private Shared ReadOnly Property Const_Where$ = HiddenBlank
Private Shared ReadOnly Property Const_Like$ = HiddenBlank
Private NotInheritable Class _DT
Inherits Global.Queries.HiddenTable
''' <summary>
''' _DT.Field takes a ParamArray and returns B whatever it is given. The rest of _DT are plain
''' properties.
''' </summary>
Shared Function Field(ParamArray a As Object()) As String
Return B
End Function
Shared ReadOnly Property iBldName$ = B
Shared ReadOnly Property iDataName$ = B
Shared ReadOnly Property iSaveDate$ = B
Shared ReadOnly Property iVersion$ = B
Shared ReadOnly Property SQLAddRecord$ = B
Shared ReadOnly Property SQLCreateDetHor$ = B
Shared ReadOnly Property SQLCreateDetPath$ = B
Shared ReadOnly Property SQLCreateDetVer$ = B
Shared ReadOnly Property SQLCreateIX$ = B
Shared ReadOnly Property SQLCreateTable$ = B
Shared ReadOnly Property SQLRead$ = B
Shared ReadOnly Property TableName$ = B
End Class
Private Shared ReadOnly Property TB_ZZ推定文字制御$ = HiddenBlank
Private Shared ReadOnly Property TB_OZ推定文字制御$ = HiddenBlank
Private Shared ReadOnly Property TB_ZZ推定文字$ = HiddenBlank
Private Shared ReadOnly Property TB_OZ推定文字$ = HiddenBlank
''' <summary>
''' MODELNAME is a DB-level property. Because VB ignores case, an unqualified ModelName inside DB
''' reaches it, while inside CBPSTAx the same word means CBPSTAx.ModelName.
''' </summary>
Private Shared ReadOnly Property MODELNAME$ = HiddenBlank
Private Shared ReadOnly Property 使用中テーブル名$ = HiddenBlank
''' <summary>
''' BBBSTAx has only NameOf_DB, read as BBBSTAx.NameOf_DB.
''' </summary>
Private NotInheritable Class BBBSTAx
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property NameOf_DB$ = B
End Class
Private Shared ReadOnly Property dbQueryString_Read_Sccsigd$ = HiddenBlank
''' <summary>
''' dbQueryString_Create_Sccsigd_01 is declared here, apart from _02 to _43 above.
''' </summary>
Private Shared ReadOnly Property dbQueryString_Create_Sccsigd_01$ = HiddenBlank
''' <summary>
''' The file-name members come in pairs with and without an R before FileName, such as
''' cLayerRFileName and cLayerFileName.
''' </summary>
Private Shared ReadOnly Property cSakuzuEditxRFileName$ = HiddenBlank
Private Shared ReadOnly Property cSakuzuEditxFileName$ = HiddenBlank
Private Shared ReadOnly Property cLineKindxRFileName$ = HiddenBlank
Private Shared ReadOnly Property cLineKindxFileName$ = HiddenBlank
Private Shared ReadOnly Property cLayerRFileName$ = HiddenBlank
Private Shared ReadOnly Property cLayerFileName$ = HiddenBlank
Private Shared ReadOnly Property cLayZokuxRFileName$ = HiddenBlank
Private Shared ReadOnly Property cLayZokuxFileName$ = HiddenBlank
Private Shared ReadOnly Property cFRS_tag_stx_mcode$ = HiddenBlank
Private Shared ReadOnly Property cFRS_tag_stx$ = HiddenBlank
Private Shared ReadOnly Property cFRS_tag_defx_mcode$ = HiddenBlank
Private Shared ReadOnly Property cFRS_tag_defx$ = HiddenBlank
''' <summary>
''' Tbname, tbl, TableName and TabaleName are four separate DB-level classes.
''' </summary>
Private NotInheritable Class Tbname
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property estmconc$ = B
End Class
Private Shared ReadOnly Property TableEstmSteel$ = HiddenBlank
''' <summary>
''' The Sql_CREATE members match the four table groups of the Sql_ members above but are separate
''' properties.
''' </summary>
Private Shared ReadOnly Property Sql_CREATE_TblMateFcAll$ = HiddenBlank
Private Shared ReadOnly Property Sql_CREATE_TblMateFc$ = HiddenBlank
Private Shared ReadOnly Property Sql_CREATE_MateFcAll$ = HiddenBlank
Private Shared ReadOnly Property Sql_CREATE_MateFc$ = HiddenBlank
Private Shared ReadOnly Property SQLSELECT_GJJPLAN$ = HiddenBlank
Private Shared ReadOnly Property Polygon3D_TBL_SELECT_SQL$ = HiddenBlank
Private Shared ReadOnly Property DBArrayName$ = HiddenBlank
''' <summary>
''' Command_SELECTFROM_CBPSTAx is a DB-level property, separate from the Command members inside the
''' CBPSTAx class.
''' </summary>
Private Shared ReadOnly Property Command_SELECTFROM_CBPSTAx$ = HiddenBlank
''' <summary>
''' CmDeleteData is a property returning HiddenBlank, so reading it deletes nothing.
''' </summary>
Private Shared ReadOnly Property CmDeleteData$ = HiddenBlank
''' <summary>
''' ExtCmd, ContentsMakeDB and YoriKbn are small Private classes whose members are read as
''' ExtCmd.kkCSTA, ContentsMakeDB.DISTANCE_FX and YoriKbn.CONSTRUCT.
''' </summary>
Private NotInheritable Class ExtCmd
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property kkCSTA$ = B
End Class
Private NotInheritable Class ContentsMakeDB
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property DISTANCE_FX$ = B
Shared ReadOnly Property DISTANCE_FY$ = B
End Class
Private NotInheritable Class YoriKbn
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property CONSTRUCT$ = B
End Class
End Class
