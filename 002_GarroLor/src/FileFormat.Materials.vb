Partial Public Class FileFormat
    ''' <summary>
    ''' Information of Structure
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class BLDSTDxStructure
        Partial Public Class BLDSTDxFUKASIxHOKYO
            Public Atu1 As Double = 70        'Idsh
            Public Atu2 As Double = 200        'Isnl
            Public KEI1 As Integer = 0        'Narid
            Public Pitch1 As Double = 0        'Isaid
            Public KEI2 As Integer = 0        'Iside
            Public Pitch2 As Double = 0        'Isaside
            Public Kei3 As Integer = 0        'Idhx
            Public Pitch3 As Double = 0        'Isadh

            ''' <summary>
            ''' Both this record and BLDSTDxFUKASIxSUB start with TeiType 1, but the anchorage
            ''' defaults differ: 20 and 320 here against 15 and 200 there.
            ''' </summary>
            Public TeiType As Integer = 1     '定着位置 0:上枠上筋中心 1:上枠下面 2:スラブ上下端 3:指定
            Public TeiD As Double = 20    '基礎からの定着開始
            Public TeiMM As Double = 320         '定着長さ
        End Class

        <Serializable()>
        Public Class BLDSTDxFUKASIxSUB
            Public KeiFlag As Integer = 0       '径の設定 0:自動 1:設定
            Public KEI As Integer = 0        'Nard
            Public PitchFlag As Integer = 0       'ピッチ設定 0:自動 1:設定
            Public Pitch As Double = 0       'Sapt 
            Public TeiType As Integer = 1      '定着のタイプ
            Public TeiD As Double = 15
            Public TeiMM As Double = 200          '定着長さ
            ''' <summary>
            ''' Has no initializer, so unlike the other fields it starts at 0 rather than at a
            ''' chosen default.
            ''' </summary>
            Public Kaburi As Double
        End Class

        <Serializable()>
        Public Class BLDSTDxFUKASIxHARA
            Public KeiFlag As Integer = 0
            Public KEI As Integer = 0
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
            ''' TeiD 15 and TeiMM 200.
            ''' </summary>
            Public Hokyo As New BLDSTDxFUKASIxHOKYO
            Public Stp As New BLDSTDxFUKASIxSUB
            Public Hara As New BLDSTDxFUKASIxHARA
        End Class

        <Serializable()>
        Public Class BLDSTDxBARJOINT
            Public KEI1 As Integer = 19
            Public KEI2 As Integer = 41
            Public Rank As Integer = 7
        End Class

        <Serializable()>
        Public Class BLDSTDxGBTMANC
            Public Top As Integer = 0
            Public Btm As Integer = 0
        End Class

        <Serializable()>
        Public Class BLDSTDxHARIHAIKIN
            <Serializable()>
            Public Class BLDSTDxHARIHAIKINxNIGE
                Public U1 As Double
                Public U2 As Double
                Public U3 As Double
                Public D1 As Double
                Public D2 As Double
                Public D3 As Double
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
        ''' Every slot gets its own MATESTDxFC, so editing one grade never changes another. The
        ''' With block sets Fc to 24 after the parameterless constructor has left it at
        ''' 0. A MATESTDxFC made any other way starts at 0 unless it is given a value.
        ''' </summary>
        Sub New()
            FFF = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            KUI = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            NNN = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            CCC = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            CFT = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            FCC = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            PPP = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            GGG = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            FGG = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            CGG = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            CFG = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            BBB = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            FBB = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            CBB = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            CFB = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            WWW = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            BWW = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            SSS = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            SSF = New MATESTDxFC With {.FcShu = "", .Fc = 24}
            VOID = New MATESTDxFC With {.FcShu = "", .Fc = 24}
        End Sub

        ''' <summary>
        ''' Slots are told apart by number, not by label, since several numbers carry the same
        ''' member label: 04 and 05, 08 to 11, 12 to 15, and 18 and 19.
        ''' </summary>
        Public FFF As MATESTDxFC '基礎スラブ
        Public KUI As MATESTDxFC '杭
        Public NNN As MATESTDxFC
        Public CCC As MATESTDxFC '柱
        Public CFT As MATESTDxFC '柱
        Public FCC As MATESTDxFC '柱フーチング
        Public PPP As MATESTDxFC 'pc
        Public FGG As MATESTDxFC '大梁
        Public CFG As MATESTDxFC '大梁
        Public GGG As MATESTDxFC '大梁
        Public CGG As MATESTDxFC '大梁
        Public FBB As MATESTDxFC '小梁
        Public CFB As MATESTDxFC '小梁
        Public BBB As MATESTDxFC '小梁
        Public CBB As MATESTDxFC '小梁
        Public WWW As MATESTDxFC 'WALLCON
        Public BWW As MATESTDxFC '腰壁（まぐさコン）
        Public SSS As MATESTDxFC '合成デック
        Public SSF As MATESTDxFC '合成デック
        Public VOID As MATESTDxFC 'Slab開口 象限 

        <Serializable()>
        Public Class MATESTDxFC
            Public FcShu As String = ""       '設定時　材料設定ﾌｧｲﾙの材料からコピーしてくる　（強度比計算もする）　　'計算時　部位別材料表最大ｘ2部位分のみ出力
            Public Fc As Double = 0          '強度    （設計基準強度）

            ''' <summary>
            ''' Declaring the two-argument constructor removes the implicit parameterless one.
            ''' Without this one, the New MATESTDxFC With {...} calls in MATESTDxStructure.New no
            ''' longer compile.
            ''' </summary>
            Public Sub New()
            End Sub

            ''' <summary>
            ''' Values pass through as given, with no range check on FcValue and no check on
            ''' Shubetu.
            ''' </summary>
            Public Sub New(ByVal Shubetu As String, ByVal FcValue As Double)
                FcShu = Shubetu
                Fc = FcValue
            End Sub

        End Class

        ''' <summary>
        ''' Makes a deep copy by serializing to memory and reading it back, so the result shares no
        ''' object with this instance and every MATESTDxFC is new. References inside the graph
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
            ' + 9 MATETKSTDxBUI1 × 3 + 8 MATETKSTDxBUI2 × 6 + 3 trailing slots = 79 slots,
            ' so 158 calls per construction. An exception from either provider leaves New, and no
            ' instance is produced.
            TKSTD = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
            ' The With block replaces the three bars that MATETKSTDxBUI1 creates in its own field
            ' initializers, so those are built and dropped at once. A plain New MATETKSTDxBUI1
            ' keeps its own bars, which do not get the provider defaults.
            FFF = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            KUI = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            NNN = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            CCC = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            CFT = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            FCC = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            PPP = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            ' Slots 08 to 15 use MATETKSTDxBUI2, with separate X and Y entries for main,
            ' hokyo and other bars: six per slot against three in MATETKSTDxBUI1.
            GGG = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            FGG = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            CGG = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            CFG = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            BBB = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            FBB = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            CBB = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            CFB = New MATETKSTDxBUI2 With {.MainX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .MainY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .HokyoY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherX = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .OtherY = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            WWW = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            BWW = New MATETKSTDxBUI1 With {.Hokyo = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Main = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}, .Other = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}}
            SSS = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
            SSF = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
            VOID = New MATETKSTDxKEIMATE With {.BarKei = Queries.SqlQueryText.DefaultBarDiameter(), .BarMate = Queries.SqlQueryText.DefaultBarMaterial()}
        End Sub

        ''' <summary>
        ''' The labels for 01 to 17 follow the same order as the ConcreteClass fields of
        ''' MATESTDxStructure. SSS and SSF carry the label that SSS
        ''' and 19 carry there.
        ''' </summary>
        Public TKSTD As MATETKSTDxKEIMATE 'TKST
        Public FFF As MATETKSTDxBUI1 '基礎スラブ
        Public KUI As MATETKSTDxBUI1 '杭
        Public NNN As MATETKSTDxBUI1
        Public CCC As MATETKSTDxBUI1 '柱
        Public CFT As MATETKSTDxBUI1 '柱
        Public FCC As MATETKSTDxBUI1 '柱フーチング
        Public PPP As MATETKSTDxBUI1 'pc
        Public FGG As MATETKSTDxBUI2 '大梁
        Public CFG As MATETKSTDxBUI2 '大梁
        Public GGG As MATETKSTDxBUI2 '大梁
        Public CGG As MATETKSTDxBUI2 '大梁
        Public FBB As MATETKSTDxBUI2 '小梁
        Public CFB As MATETKSTDxBUI2 '小梁
        Public BBB As MATETKSTDxBUI2 '小梁
        Public CBB As MATETKSTDxBUI2 '小梁
        Public WWW As MATETKSTDxBUI1 'WALLCON
        Public BWW As MATETKSTDxBUI1 '腰壁（まぐさコン）
        Public SSS As MATETKSTDxKEIMATE '合成デック
        Public SSF As MATETKSTDxKEIMATE '合成デック
        Public VOID As MATETKSTDxKEIMATE 'Slab開口 象限 

        <Serializable()>
        Public Class MATETKSTDxKEIMATE
            Public BarKei As String = ""
            Public BarMate As String = ""
        End Class

        <Serializable()>
        Public Class MATETKSTDxBUI1
            Public Main As New MATETKSTDxKEIMATE
            Public Hokyo As New MATETKSTDxKEIMATE
            Public Other As New MATETKSTDxKEIMATE
        End Class

        <Serializable()>
        Public Class MATETKSTDxBUI2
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
                ' MATETKSTDxKEIMATE, MATETKSTDxBUI1 and MATETKSTDxBUI2 are all marked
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
        ''' KeiM holds the text label and KeiS the numeric value. They are stored
        ''' separately and nothing here keeps them in step, and the same goes for Area and Weight.
        ''' </summary>
        Public KeiM As String = ""   '径名
        Public KeiS As Double = 0    '実径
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
