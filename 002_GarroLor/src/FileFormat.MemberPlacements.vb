' Declares serializable record classes nested in FileFormat. They hold wall and opening data, plus
' records that run between a start node and an end node, as public fields with zero, empty-string
' or freshly created defaults. Two parallel wall/opening pairs, WWWHAI with WWKHAI and XWTHAI with
' XWKHAI, each keep an array of openings and an array of corner points. BRATHAI and KOBTHAI keep
' start and end node IDs with offsets at each end. Each top-level record offers Clone, a deep copy
' made by a BinaryFormatter round trip in memory, so every type reachable from a cloned record
' must carry Serializable. Nested helper types that share a name in different records are still
' distinct types and cannot be assigned to one another.
Option Strict Off
Option Explicit On

Partial Public Class FileFormat

    Partial Public Class GGGHAIxStructure
        Partial Public Class KABURIxStructure
            Public L As Double = 0
            Public D As Double = 0
            Public R As Double = 0
            Public U As Double = 0
        End Class

        ''' <summary>
        ''' Creates ST and En with the record, so both can be written without a null check; they are
        ''' two separate objects of one type, so changing one leaves the other untouched.
        ''' </summary>
        <Serializable()>
        Public Class TEKTEICHAKUxStructure
            Public ST As New TEKTEICHAKUxStructureSE
            Public [En] As New TEKTEICHAKUxStructureSE

            <Serializable()>
            Public Class TEKTEICHAKUxStructureSE
                Public Flag As Integer = 0
                Public KEI As Integer = 0
                Public U1 As Integer = 0
                Public U2 As Integer = 0
                Public U3 As Integer = 0
                Public D1 As Integer = 0
                Public D2 As Integer = 0
                Public D3 As Integer = 0
            End Class
        End Class
        '
        <Serializable()>
        Public Class RebarxStructure
            Public NigeS As New RebarxNigexStructure
            Public NigeE As New RebarxNigexStructure
            Public TopYocho As New RebarxTopYochoxStructure
            ''' <summary>
            ''' AnchorMinLength is the only scalar at this level; the other settings live in the
            ''' nested NigeS, NigeE, TopYocho and Hara objects, which are all created with the
            ''' record.
            ''' </summary>
            Public AnchorMinLength As Double = 0
            Public Hara As New RebarxHaraxStructure
            <Serializable()>
            Public Class RebarxNigexStructure
                ''' <summary>上段の第１鉄筋位置</summary>
                Public U1 As Double = 0
                ''' <summary>上段の第２鉄筋位置</summary>
                Public U2 As Double = 0
                ''' <summary>上段の第３鉄筋位置</summary>
                Public U3 As Double = 0
                ''' <summary>下段の第１鉄筋位置</summary>
                Public D1 As Double = 0
                ''' <summary>下段の第２鉄筋位置</summary>
                Public D2 As Double = 0
                ''' <summary>下段の第３鉄筋位置</summary>
                Public D3 As Double = 0
            End Class
            <Serializable()>
            Public Class RebarxTopYochoxStructure
                Public Tanbu As Double = 0
                Public Chuou As Double = 0
            End Class
            <Serializable()>
            Public Class RebarxHaraxStructure
                Public Yocho As Double = 0
                ''' <summary>
                ''' MinKEI is an Integer while its sibling fields are Doubles, so assigning a
                ''' fractional value to it rounds under Option Strict Off instead of failing to
                ''' compile.
                ''' </summary>
                Public MinKEI As Integer = 0
                Public Teichaku As Double = 0
            End Class

        End Class
        <Serializable()>
        Public Class JointxStructure
            ''' <summary>
            ''' Holds an Integer and a Double for each of the S and E prefixes; all four start at
            ''' zero.
            ''' </summary>
            Public SF As Integer = 0
            Public SL As Double = 0
            Public EF As Integer = 0
            Public EL As Double = 0
        End Class
        <Serializable()>
        Public Class SiguxStructure
            Public S As Integer = 0
            Public [E] As Integer = 0
        End Class
        <Serializable>
        Public Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB

            <Serializable()>
            Public Class FUGOPOSxSUB
                ''' <summary>
                ''' Flag here is a String that starts empty, unlike the Integer Flag fields
                ''' elsewhere in this file, so code reading it must compare text rather than
                ''' numbers.
                ''' </summary>
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class
    End Class


#Region "壁２０１１構造－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－"
    <Serializable()>
    Public Class WWWHAIxStructure
        Public GID As Integer = 0
        Public BUI As Integer = 0
        Public BHID As Integer = 0
        Public THID As Integer = 0
        Public WFugo As String = ""
        ''' <summary>
        ''' New WWKHAIxStructure(0) {} makes an array of length 1 (upper bound 0) whose only element
        ''' is Nothing, so code walking Open must allow a null entry at index 0.
        ''' </summary>
        Public Open() As WWKHAIxStructure = New WWKHAIxStructure(0) {}
        Public Corner As Integer = 0
        ''' <summary>
        ''' Same one-slot, Nothing-filled array as Open; the New(ncorner) constructor replaces it
        ''' with filled slots.
        ''' </summary>
        Public Point() As WWWPOINTxStructure = New WWWPOINTxStructure(0) {}
        Public ATT As New ATTxStructure
        Public Slit As New SLITxStructure
        Public Fks As New FUKASIxStructure
        Public SideType As New SideTypexStructure
        Public FugoPos As New FUGOPOSxStructure
        Public GUID As String = ""

        ''' <summary>
        ''' Keeps every field default: Corner is 0 and Point holds one Nothing entry. It must be
        ''' written out because declaring New(ncorner) removes the implicit parameterless
        ''' constructor.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Builds Corner + 1 point slots, because ReDim takes an upper bound, not a count: New
        ''' WWWHAIxStructure(4) gives Point(0) through Point(4), five fresh points each with NodeID
        ''' 0 and AutoFlag 1. With ncorner = -1 the array is empty and the loop does not run.
        ''' </summary>
        Sub New(ncorner As Integer)
            Corner = ncorner
            ' ReDim without Preserve throws away the array created by the field initializer, which
            ' runs before this constructor body.
            ReDim Point(Corner)
            For i As Integer = 0 To Corner
                Point(i) = New WWWPOINTxStructure
            Next
        End Sub
        ''' <summary>
        ''' Returns a deep copy: the record is serialized into a memory stream and read back, so
        ''' Open, Point and every nested object are new instances, and changes to the copy never
        ''' reach the original. Field initializers and constructors do not run for the copy; every
        ''' value comes from the stream, including Nothing entries.
        ''' </summary>
        Public Function Clone() As WWWHAIxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ' Serialize leaves the stream at its end; without rewinding, Deserialize would
                ' find no data and throw.
                ms.Position = 0
                Return CType(bf.Deserialize(ms),
                    WWWHAIxStructure)
            End Using
        End Function


        <Serializable()>
        Public Class WWWPOINTxStructure
            Public NodeID As Integer = 0
            Public Offset As New OffsetxStructure
            ''' <summary>
            ''' AutoFlag starts at 1, not 0 like the other numeric fields, so a freshly built point
            ''' already carries the set state.
            ''' </summary>
            Public AutoFlag As Integer = 1

            <Serializable()>
            Public Class OffsetxStructure
                Public X As Double = 0
                Public Y As Double = 0
                Public Z As Double = 0
                ''' <summary>
                ''' Required because the other two constructors suppress the implicit one, and the
                ''' Offset field initializer calls New OffsetxStructure with no arguments.
                ''' </summary>
                Public Sub New()
                End Sub
                ''' <summary>
                ''' Copies the three values, so the new offset is independent of offdata; passing
                ''' Nothing throws a NullReferenceException on the first read.
                ''' </summary>
                Public Sub New(offdata As OffsetxStructure)
                    X = offdata.X
                    Y = offdata.Y
                    Z = offdata.Z
                End Sub
                Public Sub New(ox As Double, oy As Double, oz As Double)
                    X = ox
                    Y = oy
                    Z = oz
                End Sub
            End Class
        End Class

        <Serializable()>
        Public Class ATTxStructure
            Public Flag As Integer = 0
            Public HVID As Integer = 0
        End Class
        <Serializable()>
        Public Class SLITxStructure
            ''' <summary>
            ''' Seven independent Integer flags, all starting at 0; none depends on another inside
            ''' this class.
            ''' </summary>
            Public Sflag As Integer = 0
            Public Eflag As Integer = 0
            Public Bflag As Integer = 0
            Public SodeSflag As Integer = 0
            Public SodeEflag As Integer = 0
            Public OpenSflag As Integer = 0
            Public OpenEflag As Integer = 0
        End Class
        <Serializable()>
        Public Class FUKASIxStructure
            Public LW As Double = 0
            Public RW As Double = 0
        End Class
        <Serializable()>
        Public Class SideTypexStructure
            Public Left As Integer = 0
            Public Right As Integer = 0
        End Class
        ''' <summary>
        ''' Has the same fields as GGGHAIxStructure.FUGOPOSxStructure but is a different type, so an
        ''' instance of one cannot be assigned to a field of the other.
        ''' </summary>
        <Serializable()>
        Public Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB

            <Serializable()>
            Public Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class
    End Class
    <Serializable()>
    Public Class WWKHAIxStructure
        Public GID As Integer = 0
        Public WallID As Integer = 0
        Public Fugo As String = ""
        Public SYU As String = ""
        Public KTYP As Integer = 0
        Public XLL As Double = 0
        Public YLL As Double = 0
        ''' <summary>
        ''' DefaultLabel is called once for each new instance, for both XIT and YIT; Clone copies
        ''' the stored strings and does not call it again.
        ''' </summary>
        Public XIT As String = Queries.ColumnNames.DefaultLabel()
        Public YIT As String = Queries.ColumnNames.DefaultLabel()
        Public WWW As Double = 0
        Public HHH As Double = 0
        ''' <summary>
        ''' Three separate OPENTEK objects of the same type are created per opening, so each can be
        ''' filled without a null check and without affecting the others.
        ''' </summary>
        Public OpenTTEK As New WWWHAIxOPENTEK
        Public OpenYTEK As New WWWHAIxOPENTEK
        Public OpenNTEK As New WWWHAIxOPENTEK
        Public GUID As String = ""
        ''' <summary>
        ''' Same in-memory serialize-and-read-back deep copy as WWWHAIxStructure.Clone, covering the
        ''' three OPENTEK objects and GUID.
        ''' </summary>
        Public Function Clone() As WWKHAIxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms),
                    WWKHAIxStructure)
            End Using
        End Function
        <Serializable()>
        Public Class WWWHAIxOPENTEK
            Public NUM As Integer = 0
            Public KEI As String = ""
            Public Length As Double = 0
        End Class
    End Class
#End Region

    ''' <summary>
    ''' Runs parallel to WWWHAIxStructure but has no ATT or Slit fields, and its point and helper
    ''' types are its own nested classes.
    ''' </summary>
    <Serializable()>
    Public Class XWTHAIxStructure
        ''グループID
        Public GID As Integer = 0
        Public BUI As Integer = 0
        Public BHID As Integer = 0
        Public THID As Integer = 0
        Public WFugo As String = ""
        ''' <summary>
        ''' Has no initializer: New() gives it a one-slot array holding Nothing, while New(ncorner)
        ''' leaves it Nothing, so callers using that constructor must assign Open before reading it.
        ''' </summary>
        Public Open() As XWKHAIxStructure
        Public Corner As Integer = 0
        Public Point() As XWWPOINTxStructure = New XWWPOINTxStructure(0) {}
        Public Fks As New FUKASIxStructure
        Public SideType As New SideTypexStructure
        Public FugoPos As New FUGOPOSxStructure
        Public GUID As String = ""
        Sub New()
            Open = New XWKHAIxStructure(0) {}
        End Sub
        ''' <summary>
        ''' Builds Corner + 1 points the same way as WWWHAIxStructure.New(ncorner), for example 3
        ''' gives Point(0) through Point(3), but it does not touch Open.
        ''' </summary>
        Sub New(ncorner As Integer)
            Corner = ncorner
            ReDim Point(Corner)
            For i As Integer = 0 To Corner
                Point(i) = New XWWPOINTxStructure
            Next
        End Sub
        ''' <summary>
        ''' Deep copy by serialization round trip; an Open that is Nothing stays Nothing in the
        ''' copy.
        ''' </summary>
        Public Function Clone() As XWTHAIxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms),
                    XWTHAIxStructure)
            End Using
        End Function

        <Serializable()>
        Public Class XWWPOINTxStructure
            Public NodeID As Integer = 0
            Public Offset As New OffsetxStructure
            Public AutoFlag As Integer = 1
            <Serializable()>
            Public Class OffsetxStructure
                Public X As Double = 0
                Public Y As Double = 0
                Public Z As Double = 0
            End Class
        End Class

        ''' <summary>
        ''' Same LW and RW fields as the WWWHAI version, but a separate type; copy values field by
        ''' field between the two.
        ''' </summary>
        <Serializable()>
        Public Class FUKASIxStructure
            Public LW As Double = 0
            Public RW As Double = 0
        End Class
        <Serializable()>
        Public Class SideTypexStructure
            Public Left As Integer = 0
            Public Right As Integer = 0
        End Class
        <Serializable>
        Public Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB
            <Serializable()>
            Public Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class

    End Class
    ''' <summary>
    ''' Mirrors WWKHAIxStructure field for field, with its own nested OPENTEK type, so values move
    ''' between the two by copying each field.
    ''' </summary>
    <Serializable()>
    Public Class XWKHAIxStructure
        Public GID As Integer = 0
        Public WallID As Integer = 0
        Public Fugo As String = ""
        Public SYU As String = ""
        Public KTYP As Integer = 0
        Public XLL As Double = 0
        Public YLL As Double = 0
        Public XIT As String = Queries.ColumnNames.DefaultLabel()
        Public YIT As String = Queries.ColumnNames.DefaultLabel()
        Public WWW As Double = 0
        Public HHH As Double = 0
        Public OpenTTEK As New XWWHAIxOPENTEK
        Public OpenYTEK As New XWWHAIxOPENTEK
        Public OpenNTEK As New XWWHAIxOPENTEK
        Public GUID As String = ""

        ''' <summary>
        ''' Deep copy through an in-memory BinaryFormatter round trip, like the other Clone methods.
        ''' </summary>
        Public Function Clone() As XWKHAIxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms),
                    XWKHAIxStructure)
            End Using
        End Function

        <Serializable()>
        Public Class XWWHAIxOPENTEK
            Public NUM As Integer = 0
            Public KEI As String = ""
            Public Length As Double = 0
        End Class
    End Class


    <Serializable()>
    Public Class BRATHAIxStructure
        Public GID As Integer = 0
        Public SNodeID As Integer = 0
        Public ENodeID As Integer = 0
        ''' <summary>
        ''' Integer start and end coordinates kept apart from SNodeID and ENodeID; nothing in this
        ''' class keeps the two sets in step.
        ''' </summary>
        Public STX As Integer = 0
        Public STY As Integer = 0
        Public ENX As Integer = 0
        Public ENY As Integer = 0
        Public Skai As Integer = 0
        Public Ekai As Integer = 0
        Public Fugo As String = ""
        Public Kind As Integer = 0
        Public KEIJYO As Integer = 0
        ''' <summary>
        ''' GroupID has no initializer and so defaults to 0 like GID; the two are separate fields
        ''' and neither is derived from the other.
        ''' </summary>
        Public GroupID As Integer
        Public Offset As New OFFSETxStructure  ''オフセット
        Public ATT As New ATTxStructure
        ''' <summary>
        ''' Level pairs a String Osae with Double values for the S and E ends; all start empty or
        ''' zero.
        ''' </summary>
        Public Level As New LevelxStructure
        Public Sigu As New SiguxStructure
        Public Angle As Double = 0
        Public Stretch As New StretchxStructure
        Public FugoPos As New FUGOPOSxStructure
        Public GUID As String = ""
        ''' <summary>
        ''' Both end flags start at 1, matching AutoFlag on the wall points, while every other
        ''' numeric field starts at 0.
        ''' </summary>
        Public AutoFlagS As Integer = 1
        Public AutoFlagE As Integer = 1

        ''' <summary>
        ''' Returns an independent deep copy, including Offset, Level, Stretch and FugoPos, through
        ''' a BinaryFormatter round trip.
        ''' </summary>
        Public Function Clone() As BRATHAIxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms),
                    BRATHAIxStructure)
            End Using
        End Function

        <Serializable()>
        Public Class OFFSETxStructure
            Public SX As Double = 0
            Public SY As Double = 0
            Public SZ As Double = 0     '天端レベル
            Public EX As Double = 0
            Public EY As Double = 0
            Public EZ As Double = 0     '天端レベル
        End Class
        <Serializable()>
        Public Class ATTxStructure
            Public Flag As Integer = 0
            Public HVID As Integer = 0
        End Class
        <Serializable()>
        Public Class LevelxStructure
            Public Osae As String = ""
            Public S As Double = 0
            Public [E] As Double = 0
        End Class
        <Serializable()>
        Public Class SiguxStructure
            Public S As Integer = 0
            Public [E] As Integer = 0
        End Class
        <Serializable()>
        Public Class StretchxStructure
            Public S As Double = 0
            Public [E] As Double = 0
        End Class
        <Serializable>
        Public Class FUGOPOSxStructure

            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB

            <Serializable()>
            Public Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class

    End Class

    <Serializable()>
    Public Class KOBTHAIxStructure
        Public GID As Integer = 0
        Public SNodeID As Integer = 0
        Public ENodeID As Integer = 0
        Public STX As Integer = 0
        Public STY As Integer = 0
        Public ENX As Integer = 0
        Public ENY As Integer = 0
        Public Z As Integer = 0
        ''' <summary>
        ''' Double positions kept next to the Integer STX, STY, ENX and ENY fields; the class does
        ''' not derive either set from the other.
        ''' </summary>
        Public StartXPos As Double = 0
        Public STYP As Double = 0
        Public ENXP As Double = 0
        Public ENYP As Double = 0
        Public Fugo As String = ""
        Public YoriRC As New YORIxStructure
        Public Level As Double = 0
        Public OffsetRC As New OFFSETxStructure
        ''' <summary>
        ''' This FUKASIxStructure has four sides, LW, DW, RW and UW, while the wall versions have
        ''' only LW and RW.
        ''' </summary>
        Public Fks As New FUKASIxStructure
        ''' <summary>
        ''' Name lookup finds the KABURIxStructure nested in this class first, so this field uses
        ''' the Serializable version below and not the one in GGGHAIxStructure.
        ''' </summary>
        Public Kbr As New KABURIxStructure
        ''' <summary>
        ''' Also resolves to the nested RebarxStructure below, which has the same fields as the
        ''' GGGHAIxStructure one but is a distinct type.
        ''' </summary>
        Public Rebar As New RebarxStructure
        Public Sigu As New SiguxStructure
        Public Angle As Double = 0
        Public Hold As String = ""
        Public FugoPos As New FUGOPOSxStructure
        Public GUID As String = ""
        Public AutoFlagS As Integer = 1
        Public AutoFlagE As Integer = 1

        ''' <summary>
        ''' Deep copy by serialization round trip; every nested type reached from here carries
        ''' Serializable, which the formatter requires.
        ''' </summary>
        Public Function Clone() As KOBTHAIxStructure
            Using ms As New System.IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Return CType(bf.Deserialize(ms),
                    KOBTHAIxStructure)
            End Using
        End Function

        ''' <summary>
        ''' Text2 starts empty and Shift at zero, so a new record carries no text and no shift until
        ''' both are set.
        ''' </summary>
        <Serializable()>
        Public Class YORIxStructure
            Public Text2 As String = ""
            Public Shift As Double = 0
        End Class
        <Serializable()>
        Public Class OFFSETxStructure
            Public SX As Double = 0
            Public SY As Double = 0
            Public SZ As Double = 0
            Public EX As Double = 0
            Public EY As Double = 0
            Public EZ As Double = 0
        End Class
        <Serializable()>
        Public Class FUKASIxStructure
            Public LW As Double = 0
            Public DW As Double = 0
            Public RW As Double = 0
            Public UW As Double = 0
        End Class
        <Serializable()>
        Public Class KABURIxStructure
            Public L As Double = 0
            Public D As Double = 0
            Public R As Double = 0
            Public U As Double = 0
        End Class
        ''' <summary>
        ''' Field-for-field duplicate of GGGHAIxStructure.RebarxStructure, kept as its own type, so
        ''' rebar data moves between the two records by copying each value.
        ''' </summary>
        <Serializable()>
        Public Class RebarxStructure
            Public NigeS As New RebarxNigexStructure
            Public NigeE As New RebarxNigexStructure
            Public TopYocho As New RebarxTopYochoxStructure
            Public AnchorMinLength As Double = 0
            Public Hara As New RebarxHaraxStructure
            <Serializable()>
            Public Class RebarxNigexStructure
                ''' <summary>上段の第１鉄筋位置</summary>
                Public U1 As Double = 0
                ''' <summary>上段の第２鉄筋位置</summary>
                Public U2 As Double = 0
                ''' <summary>上段の第３鉄筋位置</summary>
                Public U3 As Double = 0
                ''' <summary>下段の第１鉄筋位置</summary>
                Public D1 As Double = 0
                ''' <summary>下段の第２鉄筋位置</summary>
                Public D2 As Double = 0
                ''' <summary>下段の第３鉄筋位置</summary>
                Public D3 As Double = 0
            End Class
            <Serializable()>
            Public Class RebarxTopYochoxStructure
                Public Tanbu As Double = 0
                Public Chuou As Double = 0
            End Class
            <Serializable()>
            Public Class RebarxHaraxStructure
                Public Yocho As Double = 0
                Public MinKEI As Integer = 0
                Public Teichaku As Double = 0
            End Class
        End Class
        <Serializable()>
        Public Class SiguxStructure
            Public S As Integer = 0
            Public [E] As Integer = 0
        End Class
        ''' <summary>
        ''' This FUGOPOSxStructure holds only FuseU and FuseD, while the same-named types in the
        ''' other records also have JikuX and JikuY. Each nested type is a separate type, so label
        ''' positions move between records field by field, not by assignment.
        ''' </summary>
        <Serializable>
        Public Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB

            <Serializable()>
            Public Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class

    End Class

End Class
