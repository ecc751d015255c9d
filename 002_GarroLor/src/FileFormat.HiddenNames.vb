' Names of the job file's hidden schema (tables, columns, member keys) that no file holds: each gives the one blank placeholder.
Partial Public Class FileFormat
''' <summary>
''' Each Shared ReadOnly auto-property reads HiddenTable.B once, during the shared initialization of
''' its class, and keeps that string afterwards. A later change to B is not seen. SqlWhereHead and
''' SqlWhereTail return the same value, so code cannot tell the head from the tail by comparing
''' text.
''' </summary>
Shared ReadOnly Property SqlWhereHead$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property SqlWhereTail$ = Global.Queries.HiddenTable.B
''' <summary>
''' WWWSTAxName gives the same string as the two SQL pieces above it, so a comparison against any
''' one of the three matches all three.
''' </summary>
Shared ReadOnly Property WWWSTAxName$ = Global.Queries.HiddenTable.B
Partial Class EstmConcDupFxStructure
''' <summary>
''' TBLNAME returns the same value in EstmConcDupFxStructure, EstmConcOpenxStructure and
''' KonkyoListSetxStructure. A lookup keyed by table name cannot tell these three apart. Adding two
''' of them to a Dictionary keyed by name throws ArgumentException for the duplicate key.
''' </summary>
Shared ReadOnly Property TBLNAME$ = Global.Queries.HiddenTable.B
End Class
Partial Class EstmConcOpenxStructure
Shared ReadOnly Property TBLNAME$ = Global.Queries.HiddenTable.B
End Class
Partial Class KonkyoListSetxStructure
Shared ReadOnly Property TBLNAME$ = Global.Queries.HiddenTable.B
End Class
Partial Class WWWSTAxStructure
''' <summary>
''' Every field-name property of WWWSTAxStructure, from AtuFieldName down to YOPitchFieldName, reads
''' the same B. Column names built from them therefore all come out identical. A query listing
''' several of them names one column repeatedly.
''' </summary>
Shared ReadOnly Property AtuFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property ErcOpenFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property FlagFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property GouFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property HTypFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property JyuFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property KindFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property OpenKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property OpenKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property OpenKei3FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property PrevStnFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property SyoFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property SyubetuFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T1IKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T1IKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T1IPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T1OKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T1OKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T1OPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T2IKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T2IKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T2IPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T2OKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T2OKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T2OPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T3IKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T3IKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T3IPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T3OKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T3OKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property T3OPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property TIKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property TIKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property TIPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property TOKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property TOKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property TOPitchFieldName$ = Global.Queries.HiddenTable.B
''' <summary>
''' TargetStnFieldName and PrevStnFieldName share one value too, so swapping them changes nothing at
''' run time.
''' </summary>
Shared ReadOnly Property TargetStnFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property TenOpenFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property UnyoOpenFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y1IKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y1IKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y1IPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y1OKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y1OKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y1OPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y2IKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y2IKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y2IPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y2OKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y2OKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y2OPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y3IKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y3IKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y3IPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y3OKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y3OKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property Y3OPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property YIKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property YIKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property YIPitchFieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property YOKei1FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property YOKei2FieldName$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property YOPitchFieldName$ = Global.Queries.HiddenTable.B
End Class
''' <summary>
''' KEYDEF is Friend and NotInheritable, so it can be read only inside this assembly and cannot be
''' subclassed. All 25 of its keys equal one another, so a Select Case or an equality test on them
''' always takes the first matching branch.
''' </summary>
Friend NotInheritable Class KEYDEF
Shared ReadOnly Property _BEAMJOINT_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _BRACEC_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _BRACE_SHAPE_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _CF_BEAM_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _CF_WALL_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _FLAME_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _KABE_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _KAIDAN_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _RCJOINT_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _RCW_WALL_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _RC_BEAM_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _RC_SHAPE_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _STN_BEAM_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _STN_SHAPE_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _TF_SHAPE_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _VBRACE_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _VOID_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _WALLJOINT_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _WF_BEAM_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _WF_SHAPE_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _WF_WALL_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _WW_WALL_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _W_BEAM_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _W_WALL_KEY$ = Global.Queries.HiddenTable.B
Shared ReadOnly Property _YUKA_KEY$ = Global.Queries.HiddenTable.B
End Class
''' <summary>
''' AxAngleDirect inherits HiddenTable, so the unqualified B below resolves to the inherited
''' HiddenTable.B. A member named B declared in this class would shadow it.
''' </summary>
Friend Class AxAngleDirect
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BX$ = B
End Class
''' <summary>
''' Itigen also inherits HiddenTable so that its properties can read B without qualification. All
''' seven type names it exposes hold that same string.
''' </summary>
Friend Class Itigen
Inherits Global.Queries.HiddenTable
''' <summary>
''' FlangeType1 and FlangeType2 are equal strings, and the same holds for each numbered pair below.
''' Code that picks a type by comparing against these properties matches the first one it tests.
''' </summary>
Shared ReadOnly Property FlangeType1$ = B
Shared ReadOnly Property FlangeType2$ = B
Shared ReadOnly Property RectType1$ = B
Shared ReadOnly Property RectType2$ = B
Shared ReadOnly Property XType1$ = B
Shared ReadOnly Property XType2$ = B
Shared ReadOnly Property YType2$ = B
End Class
End Class
