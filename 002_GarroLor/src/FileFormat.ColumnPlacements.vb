' Defines the serializable record classes nested in FileFormat, one per kind of placement, each
' built from groups of public fields. Every record and every nested group starts with its own New
' instance, so a fresh record has no Nothing sub-objects; strings start as "" and numbers at 0. No
' shared state links the classes. Each record's Clone makes a deep copy by writing the whole
' object graph to a MemoryStream with BinaryFormatter and reading it back. That round trip works
' only while every object reachable through the fields is of a type marked Serializable.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Partial Public Class FileFormat

    ''' <summary>
    ''' A record positioned by the integers X, Y and Z and tied to NodeID. The nested groups Yori,
    ''' Level, Offset, Thickness, Cover and FugoPos each belong to this instance alone, because each
    ''' field's New initializer runs per record.
    ''' </summary>
    <Serializable()>
    Class NNNHAIxStructure
        Public GID As Integer = 0
        Public NodeID As Integer = 0
        Public X As Integer = 0
        Public Y As Integer = 0
        Public Z As Integer = 0
        Public Fugo As String = ""
        ''' <summary>
        ''' Yori pairs a string with a double for each axis, FX with X and FY with Y. This
        ''' YORIxStructure is a different type from the same-named classes nested in the other
        ''' records, so an instance of one cannot be assigned to another record's Yori.
        ''' </summary>
        Public Yori As New YORIxStructure
        <Serializable()>
        Class YORIxStructure
            Public FX As String = ""
            Public FY As String = ""
            Public X As Double = 0
            Public Y As Double = 0
        End Class
        Public Angle As Double = 0

        Public Level As New LevelxStructure
        <Serializable()>
        Class LevelxStructure
            Public FloorNumber As Integer = 0
            Public Elevation As Double = 0
        End Class
        Public Offset As New OffsetxStructure
        <Serializable()>
        Class OffsetxStructure
            Public X As Double = 0
            Public Y As Double = 0
            Public Z As Double = 0
        End Class
        Public Thickness As New FUKASIxStructure
        <Serializable()>
        Class FUKASIxStructure
            Public LW As Double = 0
            Public DW As Double = 0
            Public RW As Double = 0
            Public UW As Double = 0
            Public MW As Double = 0
        End Class
        Public Cover As New KABURIxStructure
        <Serializable()>
        Class KABURIxStructure
            Public Common3 As Double = 0
            Public Top As Double = 0
            Public Bottom As Double = 0
        End Class
        ''' <summary>
        ''' FugoPos holds four separate FUGOPOSxSUB objects, each with its own Flag and its own
        ''' Xpos/Ypos pair. Setting FuseU.Xpos leaves FuseD, JikuX and JikuY unchanged.
        ''' </summary>
        Public FugoPos As New FUGOPOSxStructure
        <Serializable()>
        Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB

            <Serializable()>
            Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class

        Public GUID As String = ""
        ''' <summary>
        ''' AutoFlagB defaults to 1, so a record built in code reads as value 1 under the meanings
        ''' listed below until 0 is assigned.
        ''' </summary>
        Public AutoFlagB As Integer = 1
        'AutoFlagB 0:自動的にとられていないもの　1:自動的にとられたもの
        Public Function Clone() As NNNHAIxStructure
            ' Using disposes the stream once the Return value is read, even though Return sits
            ' inside the block.
            Using m As New MemoryStream()
                Dim b As New BinaryFormatter()
                b.Serialize(m, Me)
                ' Serialize leaves the position at the end of the written data. Without rewinding
                ' to 0, Deserialize would start reading at the end and fail.
                m.Position = 0
                ' The root object read back has the same runtime type as Me, so the DirectCast to
                ' this class succeeds.
                Return DirectCast(b.Deserialize(m), NNNHAIxStructure)
            End Using
        End Function
    End Class


    ''' <summary>
    ''' Like NNNHAIxStructure, with the integer ST added. Level holds KKAI with two doubles, Fks
    ''' carries five quantity slots as well as the five widths, Kbr holds five doubles, and Teichaku
    ''' holds top and bottom groups.
    ''' </summary>
    <Serializable()>
    Class FCCHAIxStructure
        Public GID As Integer = 0
        Public NodeID As Integer = 0
        Public X As Integer = 0
        Public Y As Integer = 0
        Public Z As Integer = 0
        Public Fugo As String = ""
        ''' <summary>
        ''' ST has no initializer, but as an Integer it still starts at 0.
        ''' </summary>
        Public ST As Integer
        Public Yori As New YORIxStructure
        <Serializable()>
        Class YORIxStructure
            Public FX As String = ""
            ''' <summary>
            ''' The field order FX, X, FY, Y differs from NNNHAIxStructure's Yori. Clone is
            ''' unaffected, because BinaryFormatter records each field by name.
            ''' </summary>
            Public X As Double = 0
            Public FY As String = ""
            Public Y As Double = 0
        End Class
        Public Angle As Double = 0

        Public Level As New LevelxStructure
        <Serializable()>
        Class LevelxStructure
            Public KKAI As Integer = 0
            Public KLVL As Double = 0
            ''' <summary>
            ''' KLVL2 is kept apart from KLVL, so the two levels can differ on one record.
            ''' </summary>
            Public KLVL2 As Double = 0 'マンフォール用インバート位置
        End Class
        Public Offset As New OffsetxStructure
        <Serializable()>
        Class OffsetxStructure
            Public X As Double = 0
            Public Y As Double = 0
            Public Z As Double = 0
        End Class
        Public Fks As New FUKASIxStructure
        <Serializable()>
        Class FUKASIxStructure
            Public LW As Double = 0
            Public DW As Double = 0
            Public RW As Double = 0
            Public UW As Double = 0
            Public MW As Double = 0
            ''' <summary>
            ''' Each of these five slots is its own object, so changing TekM1 never changes
            ''' TekM2. Clone copies each slot separately.
            ''' </summary>
            Public TekM1 As New FUKASIxSURYO
            Public TekM2 As New FUKASIxSURYO
            Public TekM3 As New FUKASIxSURYO
            Public TekS1 As New FUKASIxSURYO
            Public TekS2 As New FUKASIxSURYO
            <Serializable()>
            Class FUKASIxSURYO
                Public KEI As String = ""
                Public NUM As Integer = 0
                Public LENG As Double = 0
            End Class
        End Class
        Public Kbr As New KABURIxStructure
        <Serializable()>
        Class KABURIxStructure
            Public L As Double = 0
            Public D As Double = 0
            Public R As Double = 0
            Public U As Double = 0
            Public M As Double = 0
        End Class
        Public Teichaku As New TEKTEICHAKUxStructure
        <Serializable()>
        Class TEKTEICHAKUxStructure
            ''' <summary>
            ''' Top and Btm are two instances of the same TB class. Editing Btm.U1 leaves Top.U1
            ''' unchanged.
            ''' </summary>
            Public Top As New TEKTEICHAKUxStructureTB
            Public Btm As New TEKTEICHAKUxStructureTB

            <Serializable()>
            Class TEKTEICHAKUxStructureTB
                Public KEI As Integer = 0 '型枠基礎コンボボックス
                Public EN As Integer = 0 '円コンボボックス
                Public U1 As Integer = 0
                Public U2 As Integer = 0
                Public D1 As Integer = 0
                Public D2 As Integer = 0
                Public L1 As Integer = 0
                Public L2 As Integer = 0
                Public R1 As Integer = 0
                Public R2 As Integer = 0
            End Class
        End Class
        Public FugoPos As New FUGOPOSxStructure
        <Serializable()>
        Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB

            <Serializable()>
            Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class

        Public GUID As String = ""
        Public AutoFlagB As Integer = 1
        'AutoFlagB 0:自動的にとられていないもの　1:自動的にとられたもの
        Public Function Clone() As FCCHAIxStructure
            Using m As New MemoryStream()
                Dim b As New BinaryFormatter()
                b.Serialize(m, Me)
                m.Position = 0
                Return DirectCast(b.Deserialize(m), FCCHAIxStructure)
            End Using
        End Function
    End Class


    ''' <summary>
    ''' A record referring to two nodes, TNodeID and BNodeID, and two integers, Tkai and Bkai. Most
    ''' groups here hold T-prefixed and B-prefixed fields side by side: YoriRC, OffsetRC, Sigu, and
    ''' the two auto flags.
    ''' </summary>
    <Serializable()>
    Class CCCHAIxStructure
        Public GID As Integer = 0
        Public TNodeID As Integer = 0
        Public BNodeID As Integer = 0
        Public X As Integer = 0
        Public Y As Integer = 0
        Public Tkai As Integer = 0
        Public Bkai As Integer = 0
        ''' <summary>
        ''' Fugo is a String, so the codes listed below it are held as text such as "10", not as
        ''' numbers.
        ''' </summary>
        Public Fugo As String = ""
        Public ST As Integer
        'Fugo 10:BOX01直角柱　20：円形柱
        Public YoriRC As New YoriRCxStructure
        <Serializable()>
        Class YoriRCxStructure
            Public FX As String = ""
            Public TX As Double = 0
            Public BX As Double = 0
            Public FY As String = ""
            Public TY As Double = 0
            Public BY As Double = 0
        End Class
        ''' <summary>
        ''' AngleRC is one angle for the whole record, while AngleS below holds separate X and Y
        ''' values.
        ''' </summary>
        Public AngleRC As Double = 0
        Public OffsetRC As New OFFSETxStructure
        <Serializable()>
        Class OFFSETxStructure
            Public TX As Double = 0
            Public TY As Double = 0
            Public TZ As Double = 0
            Public BX As Double = 0
            Public BY As Double = 0
            Public BZ As Double = 0
        End Class
        Public Fks As New FUKASIxStructure
        <Serializable()>
        Class FUKASIxStructure
            Public LW As Double = 0
            Public DW As Double = 0
            Public RW As Double = 0
            Public UW As Double = 0
            Public MW As Double = 0
            Public TekM1 As New FUKASIxSURYO
            Public TekM2 As New FUKASIxSURYO
            Public TekM3 As New FUKASIxSURYO
            Public TekS1 As New FUKASIxSURYO
            Public TekS2 As New FUKASIxSURYO
            <Serializable()>
            Class FUKASIxSURYO
                Public KEI As String = ""
                Public NUM As Integer = 0
                Public LENG As Double = 0
            End Class
        End Class
        Public Kbr As New KABURIxStructure
        <Serializable()>
        Class KABURIxStructure
            Public L As Double = 0
            Public D As Double = 0
            Public R As Double = 0
            Public U As Double = 0
            Public M As Double = 0
        End Class
        Public Teichaku As New TEKTEICHAKUxStructure
        <Serializable()>
        Class TEKTEICHAKUxStructure
            Public Top As New TEKTEICHAKUxStructureTB
            Public Btm As New TEKTEICHAKUxStructureTB

            <Serializable()>
            Class TEKTEICHAKUxStructureTB
                Public KEI As Integer = 0 '型枠基礎コンボボックス
                Public EN As Integer = 0 '円コンボボックス
                Public U1 As Integer = 0
                Public U2 As Integer = 0
                Public D1 As Integer = 0
                Public D2 As Integer = 0
                Public L1 As Integer = 0
                Public L2 As Integer = 0
                Public R1 As Integer = 0
                Public R2 As Integer = 0
            End Class
        End Class
        Public AngleS As New AnglexStructure
        <Serializable()>
        Class AnglexStructure
            Public X As Double = 0
            Public Y As Double = 0
        End Class

        ''' <summary>
        ''' Joint keeps an integer flag with a double position. Both stay 0 unless set.
        ''' </summary>
        Public Joint As New JointxStructure
        <Serializable()>
        Class JointxStructure
            Public Flag As Integer = 0
            Public Pos As Double = 0
        End Class
        Public Sigu As New SiguxStructure
        <Serializable()>
        Class SiguxStructure
            Public T As Integer = 0
            Public B As Integer = 0
        End Class
        Public FugoPos As New FUGOPOSxStructure
        <Serializable()>
        Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB

            <Serializable()>
            Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class

        Public GUID As String = ""
        ''' <summary>
        ''' AutoFlagT and AutoFlagB are independent and both start at 1, so one end can be switched
        ''' to 0 without changing the other.
        ''' </summary>
        Public AutoFlagT As Integer = 1
        Public AutoFlagB As Integer = 1
        'AutoFlagT AutoFlagB 0:自動的にとられていないもの　1:自動的にとられたもの
        Public Function Clone() As CCCHAIxStructure
            Using m As New MemoryStream()
                Dim b As New BinaryFormatter()
                b.Serialize(m, Me)
                m.Position = 0
                Return DirectCast(b.Deserialize(m), CCCHAIxStructure)
            End Using
        End Function
    End Class


    ''' <summary>
    ''' Carries the same node, position, offset, AngleS, Sigu and FugoPos fields as
    ''' CCCHAIxStructure, but has no ST, Fks, Kbr, Teichaku or Joint groups.
    ''' </summary>
    <Serializable()>
    Class PPTHAIxStructure
        Public GID As Integer = 0
        Public TNodeID As Integer = 0
        Public BNodeID As Integer = 0

        Public X As Integer = 0
        Public Y As Integer = 0
        Public Tkai As Integer = 0
        Public Bkai As Integer = 0
        Public Fugo As String = ""
        ''' <summary>
        ''' Unlike the YoriRC in CCCHAIxStructure, this one holds only two doubles, with no string
        ''' per axis and no T/B split.
        ''' </summary>
        Public YoriRC As New YoriRCxStructure
        <Serializable()>
        Class YoriRCxStructure
            Public X As Double = 0
            Public Y As Double = 0
        End Class
        Public AngleRC As Double = 0
        Public OffsetRC As New OFFSETxStructure
        <Serializable()>
        Class OFFSETxStructure
            Public TX As Double = 0
            Public TY As Double = 0
            Public TZ As Double = 0
            Public BX As Double = 0
            Public BY As Double = 0
            Public BZ As Double = 0
        End Class

        Public AngleS As New AnglexStructure
        <Serializable()>
        Class AnglexStructure
            Public X As Double = 0
            Public Y As Double = 0
        End Class

        Public Sigu As New SiguxStructure
        <Serializable()>
        Class SiguxStructure
            Public T As Integer = 0
            Public B As Integer = 0
        End Class

        Public FugoPos As New FUGOPOSxStructure
        <Serializable()>
        Class FUGOPOSxStructure
            Public FuseU As New FUGOPOSxSUB
            Public FuseD As New FUGOPOSxSUB
            Public JikuX As New FUGOPOSxSUB
            Public JikuY As New FUGOPOSxSUB

            <Serializable()>
            Class FUGOPOSxSUB
                Public Flag As String = ""
                Public Xpos As Double = 0
                Public Ypos As Double = 0
            End Class
        End Class

        Public GUID As String = ""
        ''' <summary>
        ''' Both flags default to 1 independently, as on CCCHAIxStructure.
        ''' </summary>
        Public AutoFlagT As Integer = 1
        Public AutoFlagB As Integer = 1
        'AutoFlagT AutoFlagB 0:自動的にとられていないもの　1:自動的にとられたもの
        Public Function Clone() As PPTHAIxStructure
            Using m As New MemoryStream()
                Dim b As New BinaryFormatter()
                b.Serialize(m, Me)
                m.Position = 0
                Return DirectCast(b.Deserialize(m), PPTHAIxStructure)
            End Using
        End Function
    End Class


    <Serializable()>
    Partial Class GGGHAIxStructure
        ''' <summary>
        ''' A record referring to two nodes, SNodeID and ENodeID, with integer start and end
        ''' positions (STX, STY, ENX, ENY). S and E fields appear in pairs in OutIn, SUIHEIRC,
        ''' OffsetRC and Cutoff, and again in the two auto flags.
        ''' </summary>
        Public GID As Integer = 0
        Public SNodeID As Integer = 0
        Public ENodeID As Integer = 0
        Public STX As Integer = 0
        Public STY As Integer = 0
        Public ENX As Integer = 0
        Public ENY As Integer = 0
        Public Z As Integer = 0
        Public Ho As Integer = 0
        Public Fugo As String = ""
        ''' <summary>The span mark by which the add-in leaves out a girder's "00" placements when it picks families. The job file holds no column for it: "" unless set.</summary>
        Public MainSpan As String = ""
        ''' <summary>
        ''' Attribute pairs an integer Flag with HVID. Both start at 0.
        ''' </summary>
        Public Attribute As New ATTxStructure
        <Serializable()>
        Class ATTxStructure
            Public Flag As Integer = 0
            Public HVID As Integer = 0

        End Class
        Public OutIn As New OutInxStructure
        <Serializable()>
        Class OutInxStructure
            Public S As String = ""
            Public E As String = ""

        End Class
        Public Level As Double = 0
        Public YoriRC As New YORIxStructure
        <Serializable()>
        Class YORIxStructure
            Public T As String = ""
            Public S As Double = 0
        End Class
        ''' <summary>
        ''' SUIHEIRC and SUIHEIS below share the SUIHEIxStructure type but are separate objects,
        ''' each with its own S and E.
        ''' </summary>
        Public SUIHEIRC As New SUIHEIxStructure
        <Serializable()>
        Class SUIHEIxStructure
            Public S As Double = 0
            Public E As Double = 0
        End Class
        Public DeLengRC As Double = 0
        Public OffsetRC As New OFFSETxStructure
        <Serializable()>
        Class OFFSETxStructure
            Public SX As Double = 0
            Public SY As Double = 0
            Public SZ As Double = 0
            Public EX As Double = 0
            Public EY As Double = 0
            Public EZ As Double = 0
        End Class
        Public Cutoff As New CutoffxStructure
        <Serializable()>
        Class CutoffxStructure
            Public S As Double = 0
            Public E As Double = 0
        End Class

        Public Fks As New FUKASIxStructure
        <Serializable()>
        Class FUKASIxStructure
            Public LW As Double = 0
            Public DW As Double = 0
            Public RW As Double = 0
            Public UW As Double = 0
            Public TekM1 As New FUKASIxSURYO
            Public TekM2 As New FUKASIxSURYO
            Public TekM3 As New FUKASIxSURYO
            Public TekS1 As New FUKASIxSURYO
            Public TekS2 As New FUKASIxSURYO
            Public TekH As New FUKASIxSURYO

            <Serializable()>
            Class FUKASIxSURYO
                Public KEI As String = ""
                Public NUM As Integer = 0
                Public LENG As Double = 0
            End Class
        End Class
        ''' <summary>
        ''' The Serializable attribute on this partial declaration applies to the whole
        ''' KABURIxStructure type. The type must be serializable for Clone's round trip to carry
        ''' Kbr.
        ''' </summary>
        Public Kbr As New KABURIxStructure
        <Serializable()> Partial Class KABURIxStructure
        End Class

        Public Teichaku As New TEKTEICHAKUxStructure
        Public Rebar As New RebarxStructure
        ''' <summary>
        ''' StartPressing starts as "" and is a plain string, not a nested group.
        ''' </summary>
        Public StartPressing As String = ""
        ''' <summary>
        ''' SUIHEIS and SUIHEIRC are separate instances of the same type. Writing to one leaves
        ''' the other unchanged.
        ''' </summary>
        Public SUIHEIS As New SUIHEIxStructure
        ''' <summary>
        ''' DeLengS is the counterpart of DeLengRC, just as SUIHEIS is the counterpart of SUIHEIRC.
        ''' Each is a separate double starting at 0.
        ''' </summary>
        Public DeLengS As Double = 0
        Public Joint As New JointxStructure
        Public Sigu As New SiguxStructure
        Public FugoPos As New FUGOPOSxStructure

        Public GUID As String = ""
        ''' <summary>
        ''' AutoFlagS and AutoFlagE both start at 1 and are set independently, one per end of the
        ''' record.
        ''' </summary>
        Public AutoFlagS As Integer = 1
        Public AutoFlagE As Integer = 1
        ''' <summary>
        ''' Returns a deep copy that includes MainSpan, StartPressing and every nested group. Each
        ''' nested group in the copy is a new object, so edits to the copy never reach the original.
        ''' </summary>
        Public Function Clone() As GGGHAIxStructure
            Using m As New MemoryStream()
                Dim b As New BinaryFormatter()
                ' Serialize walks every field reachable from Me. A field holding an object whose
                ' type is not marked Serializable makes it throw.
                b.Serialize(m, Me)
                m.Position = 0
                Return DirectCast(b.Deserialize(m), GGGHAIxStructure)
            End Using
        End Function
    End Class
End Class
