Partial Public Class FileFormat
    ''' <summary>
    ''' Information of Structure
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class BLDSTDxStructure
        Partial Public Class BLDSTDxFUKASIxHOKYO
            Public Thickness1 As Double = 70        'Idsh
            Public Thickness2 As Double = 200        'Isnl
            Public Diameter1 As Integer = 0        'Narid
            Public Pitch1 As Double = 0        'Isaid
            Public Diameter2 As Integer = 0        'Iside
            Public Pitch2 As Double = 0        'Isaside
            Public Diameter3 As Integer = 0        'Idhx
            Public Pitch3 As Double = 0        'Isadh

            ''' <summary>
            ''' Both this record and BLDSTDxFUKASIxSUB start with TeiType 1, but the anchorage
            ''' defaults differ: 20 and 320 here against 15 and 200 there.
            ''' </summary>
            Public TeiType As Integer = 1     '定着位置 0:上枠上筋中心 1:上枠下面 2:スラブ上下端 3:指定
            Public AnchorDiameter As Double = 20    '基礎からの定着開始
            Public AnchorLength As Double = 320         '定着長さ
        End Class

        <Serializable()>
        Public Class BLDSTDxFUKASIxSUB
            Public KeiFlag As Integer = 0       '径の設定 0:自動 1:設定
            Public Diameter5 As Integer = 0        'Nard
            Public PitchFlag As Integer = 0       'ピッチ設定 0:自動 1:設定
            Public Pitch As Double = 0       'Sapt 
            Public TeiType As Integer = 1      '定着のタイプ
            Public AnchorDiameter As Double = 15
            Public AnchorLength As Double = 200          '定着長さ
            ''' <summary>
            ''' Has no initializer, so unlike the other fields it starts at 0 rather than at a
            ''' chosen default.
            ''' </summary>
            Public Kaburi As Double
        End Class

        <Serializable()>
        Public Class BLDSTDxFUKASIxHARA
            Public KeiFlag As Integer = 0
            Public Diameter4 As Integer = 0
        End Class

        <Serializable()>
        Public Class BLDSTDxCOLUMNFUKASI
            ''' <summary>
            ''' Created with New, so every BLDSTDxCOLUMNFUKASI owns separate Hokyo and Hoop records
            ''' and never shares them with another instance.
            ''' </summary>
            Public Hokyo As New BLDSTDxFUKASIxHOKYO
            Public Hoop As New BLDSTDxFUKASIxSUB
        End Class

        <Serializable()>
        Public Class BLDSTDxGIRDERFUKASI
            ''' <summary>
            ''' As in the column record, each girder instance owns its three sub-records. Stirrup
            ''' uses the same BLDSTDxFUKASIxSUB type as the column Hoop, so both start with
            ''' AnchorDiameter 15 and AnchorLength 200.
            ''' </summary>
            Public Hokyo As New BLDSTDxFUKASIxHOKYO
            Public Stirrup As New BLDSTDxFUKASIxSUB
            Public Hara As New BLDSTDxFUKASIxHARA
        End Class

        <Serializable()>
        Public Class BLDSTDxBARJOINT
            Public Diameter1 As Integer = 19
            Public Diameter2 As Integer = 41
            Public Rank As Integer = 7
        End Class

        <Serializable()>
        Public Class BLDSTDxGBTMANC
            Public Top As Integer = 0
            Public Bottom As Integer = 0
        End Class

        <Serializable()>
        Public Class BLDSTDxHARIHAIKIN
            <Serializable()>
            Public Class BLDSTDxHARIHAIKINxNIGE
                Public UpperLength1 As Double
                Public UpperLength2 As Double
                Public UpperLength3 As Double
                Public LowerLength1 As Double
                Public LowerLength2 As Double
                Public LowerLength3 As Double
            End Class

            <Serializable()>
            Public Class BLDSTDxHARIHAIKINxTOPYOCHO
                Public Tanbu As Double
                Public Chuou As Double
            End Class

            <Serializable()>
            Public Class BLDSTDxHARIHAIKINxHARA
                Public Yocho As Double
                Public MinKEI As Integer
                Public Teichaku As Double
            End Class

            ''' <summary>
            ''' Unlike the other groups, these three nested records get no New in their
            ''' declarations. A fresh BLDSTDxHARIHAIKIN therefore holds Nothing in Nige, TopYocho
            ''' and Hara. They must be assigned before any of their fields are read or written, or a
            ''' NullReferenceException follows.
            ''' </summary>
            Public Nige As BLDSTDxHARIHAIKINxNIGE
            Public TopYocho As BLDSTDxHARIHAIKINxTOPYOCHO
            Public AnchorMinLength As Double
            Public Hara As BLDSTDxHARIHAIKINxHARA
        End Class
    End Class

    '''<summary>
    '''Material Structure
    '''</summary>
    '''<remarks></remarks>
    <Serializable()>
    Public Class MATESTDxStructure

        ''' <summary>
        ''' Every slot gets its own ConcreteGrade, so editing one grade never changes another. The
        ''' With block sets DesignStrength to 24 after the parameterless constructor has left it at
        ''' 0. A ConcreteGrade made any other way starts at 0 unless it is given a value.
        ''' </summary>
        Sub New()
            ConcreteClass01 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass02 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass03 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass04 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass05 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass06 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass07 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass08 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass09 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass10 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass11 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass12 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass13 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass14 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass15 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass16 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass17 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass18 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            ConcreteClass19 = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
            VOID = New ConcreteGrade With {.ConcreteType = "", .DesignStrength = 24}
        End Sub

        ''' <summary>
        ''' Slots are told apart by number, not by label, since several numbers carry the same
        ''' member label: 04 and 05, 08 to 11, 12 to 15, and 18 and 19.
        ''' </summary>
        Public ConcreteClass01 As ConcreteGrade '基礎スラブ
        Public ConcreteClass02 As ConcreteGrade '杭
        Public ConcreteClass03 As ConcreteGrade
        Public ConcreteClass04 As ConcreteGrade '柱
        Public ConcreteClass05 As ConcreteGrade '柱
        Public ConcreteClass06 As ConcreteGrade '柱フーチング
        Public ConcreteClass07 As ConcreteGrade 'pc
        Public ConcreteClass08 As ConcreteGrade '大梁
        Public ConcreteClass09 As ConcreteGrade '大梁
        Public ConcreteClass10 As ConcreteGrade '大梁
        Public ConcreteClass11 As ConcreteGrade '大梁
        Public ConcreteClass12 As ConcreteGrade '小梁
        Public ConcreteClass13 As ConcreteGrade '小梁
        Public ConcreteClass14 As ConcreteGrade '小梁
        Public ConcreteClass15 As ConcreteGrade '小梁
        Public ConcreteClass16 As ConcreteGrade 'WALLCON
        Public ConcreteClass17 As ConcreteGrade '腰壁（まぐさコン）
        Public ConcreteClass18 As ConcreteGrade '合成デック
        Public ConcreteClass19 As ConcreteGrade '合成デック
        Public VOID As ConcreteGrade 'Slab開口 象限 

        <Serializable()>
        Public Class ConcreteGrade
            Public ConcreteType As String = ""       '設定時　材料設定ﾌｧｲﾙの材料からコピーしてくる　（強度比計算もする）　　'計算時　部位別材料表最大ｘ2部位分のみ出力
            Public DesignStrength As Double = 0          '強度    （設計基準強度）

            ''' <summary>
            ''' Declaring the two-argument constructor removes the implicit parameterless one.
            ''' Without this one, the New ConcreteGrade With {...} calls in MATESTDxStructure.New no
            ''' longer compile.
            ''' </summary>
            Public Sub New()
            End Sub

            ''' <summary>
            ''' Values pass through as given, with no range check on FcValue and no check on
            ''' Shubetu.
            ''' </summary>
            Public Sub New(ByVal Shubetu As String, ByVal FcValue As Double)
                ConcreteType = Shubetu
                DesignStrength = FcValue
            End Sub

        End Class

        ''' <summary>
        ''' Makes a deep copy by serializing to memory and reading it back, so the result shares no
        ''' object with this instance and every ConcreteGrade is new. References inside the graph
        ''' keep their shape: a slot set to Nothing stays Nothing, and two slots holding one
        ''' instance still hold one instance in the copy. Constructors and field initializers do not
        ''' run on the copy, so it carries the current values, not the defaults set in New.
        ''' </summary>
        Public Function Clone() As MATESTDxStructure
            Using ms As New IO.MemoryStream()
                ' Every type reachable from the fields must carry <Serializable()>. A new field
                ' whose type lacks it makes Serialize throw at run time, not at compile time.
                ' After Serialize the stream sits at its end, so the position is reset before
                ' Deserialize, which would otherwise find no data and throw.
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                ' シリアル化.
                bf.Serialize(ms, Me)

                ' ファイル位置をもとに戻す.
                ms.Position = 0
                ' 逆シリアル化.
                Return CType(bf.Deserialize(ms), MATESTDxStructure)
            End Using
        End Function
    End Class

    '''<summary>
    '''Material Structure
    '''</summary>
    '''<remarks></remarks>
    <Serializable()>
    Public Class MATETKSTDxStructure

        Sub New()
            ' Each slot gets its own MATETKSTDxKEIMATE, so changing one slot never changes
            ' another. The two default providers are called once per slot. That is 1 special slot
            ' + 9 MemberMaterial × 3 + 8 PairedMemberMaterial × 6 + 3 trailing slots = 79 slots,
            ' so 158 calls per construction. An exception from either provider leaves New, and no
            ' instance is produced.
            SpecialMaterial = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
            ' The With block replaces the three bars that MemberMaterial creates in its own field
            ' initializers, so those are built and dropped at once. A plain New MemberMaterial
            ' keeps its own bars, which do not get the provider defaults.
            DetailClass01 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass02 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass03 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass04 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass05 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass06 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass07 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            ' Slots 08 to 15 use PairedMemberMaterial, with separate X and Y entries for main,
            ' hokyo and other bars: six per slot against three in MemberMaterial.
            DetailClass08 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass09 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass10 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass11 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass12 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass13 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass14 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass15 = New PairedMemberMaterial With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass16 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            DetailClass17 = New MemberMaterial With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            SteelClass = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
            SteelFrameClass = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
            VOID = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
        End Sub

        ''' <summary>
        ''' The labels for 01 to 17 follow the same order as the ConcreteClass fields of
        ''' MATESTDxStructure. SteelClass and SteelFrameClass carry the label that ConcreteClass18
        ''' and 19 carry there.
        ''' </summary>
        Public SpecialMaterial As MATETKSTDxKEIMATE 'TKST
        Public DetailClass01 As MemberMaterial '基礎スラブ
        Public DetailClass02 As MemberMaterial '杭
        Public DetailClass03 As MemberMaterial
        Public DetailClass04 As MemberMaterial '柱
        Public DetailClass05 As MemberMaterial '柱
        Public DetailClass06 As MemberMaterial '柱フーチング
        Public DetailClass07 As MemberMaterial 'pc
        Public DetailClass08 As PairedMemberMaterial '大梁
        Public DetailClass09 As PairedMemberMaterial '大梁
        Public DetailClass10 As PairedMemberMaterial '大梁
        Public DetailClass11 As PairedMemberMaterial '大梁
        Public DetailClass12 As PairedMemberMaterial '小梁
        Public DetailClass13 As PairedMemberMaterial '小梁
        Public DetailClass14 As PairedMemberMaterial '小梁
        Public DetailClass15 As PairedMemberMaterial '小梁
        Public DetailClass16 As MemberMaterial 'WALLCON
        Public DetailClass17 As MemberMaterial '腰壁（まぐさコン）
        Public SteelClass As MATETKSTDxKEIMATE '合成デック
        Public SteelFrameClass As MATETKSTDxKEIMATE '合成デック
        Public VOID As MATETKSTDxKEIMATE 'Slab開口 象限 

        <Serializable()>
        Public Class MATETKSTDxKEIMATE
            Public BarKei As String = ""
            Public BarMate As String = ""
        End Class

        <Serializable()>
        Public Class MemberMaterial
            Public Main As New MATETKSTDxKEIMATE
            Public Hokyo As New MATETKSTDxKEIMATE
            Public Other As New MATETKSTDxKEIMATE
        End Class

        <Serializable()>
        Public Class PairedMemberMaterial
            Public MainX As New MATETKSTDxKEIMATE
            Public MainY As New MATETKSTDxKEIMATE
            Public HokyoX As New MATETKSTDxKEIMATE
            Public HokyoY As New MATETKSTDxKEIMATE
            Public OtherX As New MATETKSTDxKEIMATE
            Public OtherY As New MATETKSTDxKEIMATE
        End Class

        ''' <summary>
        ''' Same deep copy as MATESTDxStructure.Clone. New is not run for the copy, so the default
        ''' bar diameter and material providers are not called again, and all 79 bar slots come
        ''' across as they stand.
        ''' </summary>
        Public Function Clone() As MATETKSTDxStructure
            Using ms As New IO.MemoryStream()
                ' MATETKSTDxKEIMATE, MemberMaterial and PairedMemberMaterial are all marked
                ' <Serializable()>, which this copy depends on.
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                ' シリアル化.
                bf.Serialize(ms, Me)

                ' ファイル位置をもとに戻す.
                ms.Position = 0
                ' 逆シリアル化.
                Return CType(bf.Deserialize(ms), MATETKSTDxStructure)
            End Using
        End Function
    End Class

    '''<summary>
    '''HIGHBAR mate 1
    '''</summary>
    '''<remarks></remarks>
    <Serializable()>
    Public Class HIGHBARxStructure

        Sub New()
        End Sub

        ''' <summary>
        ''' DiameterName holds the text label and Diameter7 the numeric value. They are stored
        ''' separately and nothing here keeps them in step, and the same goes for Area and Weight.
        ''' </summary>
        Public DiameterName As String = ""   '径名
        Public Diameter7 As Double = 0    '実径
        Public Mate As String = ""
        Public Area As Double = 0
        Public Weight As Double = 0
        'ver11.1.3
        Public ActiveFlag As Integer = 0 'VoidExhibit 

        ''' <summary>
        ''' Same deep copy. With only strings, doubles and an integer this amounts to a field copy,
        ''' but it still needs &lt;Serializable()&gt; on the class.
        ''' </summary>
        Public Function Clone() As HIGHBARxStructure
            Using ms As New IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                ' シリアル化.
                bf.Serialize(ms, Me)

                ' ファイル位置をもとに戻す.
                ms.Position = 0
                ' 逆シリアル化.
                Return CType(bf.Deserialize(ms), HIGHBARxStructure)
            End Using
        End Function
    End Class


    ''' <summary>
    ''' Infomation of REbar Structure
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()>
    Partial Public Class BARJOINTxStructure

        ''' <summary>
        ''' Each member kind gets its own BARJOINTxSUB instance, so joint settings for one kind can
        ''' change without touching another.
        ''' </summary>
        Public Column As New BARJOINTxSUB
        Public Post As New BARJOINTxSUB
        Public Wall As New BARJOINTxSUB
        Public Girder As New BARJOINTxSUB
        Public Beam As New BARJOINTxSUB
        Public Slab As New BARJOINTxSUB
        Public Kiso As New BARJOINTxSUB

        ''' <summary>
        ''' Same deep copy. Each of the seven BARJOINTxSUB members comes back as its own instance,
        ''' and the call throws unless BARJOINTxSUB is serializable.
        ''' </summary>
        Public Function Clone() As BARJOINTxStructure
            Using ms As New IO.MemoryStream()
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                ' シリアル化.
                bf.Serialize(ms, Me)

                ' ファイル位置をもとに戻す.
                ms.Position = 0
                ' 逆シリアル化.
                Return CType(bf.Deserialize(ms), BARJOINTxStructure)
            End Using
        End Function
    End Class

End Class
