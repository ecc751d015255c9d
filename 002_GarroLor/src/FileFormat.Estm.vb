' Serializable data holders for the estimation side of FileFormat: a settings tree for concrete,
' rebar and steel quantities, switches for listing sheets, a record of management table names, and
' per-member concrete, rebar and steel records with their nested breakdowns. The constructors
' shown fill every field, so a new object holds empty strings, zeros or fresh nested objects
' instead of Nothing, except for the empty first slot of the concrete Open array. The outer record
' types each have a Clone that writes the whole object graph to a MemoryStream with
' BinaryFormatter and reads it back. That produces a deep copy. The nested classes shown have no
' Clone of their own and are copied only through their parent, so every type reachable from a
' cloned object must be serializable.
Option Strict On
Option Explicit On

Partial Public Class FileFormat

    Partial Public Class EstOutJwcxStructure

        '複製メソッド
        Public Function Clone() As EstOutJwcxStructure
            ' The result starts as Nothing, but this value never reaches a caller: if Serialize or
            ' Deserialize throws, the exception leaves the method. Serialize raises
            ' SerializationException when this class, or any object reachable from its fields, is
            ' not marked serializable.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstOutJwcxStructure)
            End Using

        End Function

    End Class


    ''' <summary>
    ''' A row of output layer settings made of two names that identify the row, a layer name and two
    ''' Integer numbers. LineNo is filled from the constructor argument named LineStyle.
    ''' </summary>
    <Serializable()> _
    Public Class EstOutJwcLayerxStructure

        Public ItemName As String
        Public GroupName As String
        Public LayerName As String
        Public ColorNo As Integer
        Public LineNo As Integer

        ''' <summary>
        ''' Strings start empty and numbers at 0, so a row made this way has no Nothing fields until
        ''' a caller assigns one.
        ''' </summary>
        Public Sub New()
            ItemName = ""
            GroupName = ""
            LayerName = ""
            ColorNo = 0
            LineNo = 0
        End Sub

        ''' <summary>
        ''' The arguments are taken in the order item, group, layer, color, line style and stored
        ''' without checks, so Nothing strings or negative numbers pass through unchanged.
        ''' </summary>
        Public Sub New(Item As String, Group As String, Layer As String, ColNo As Integer, LineStyle As Integer)
            ItemName = Item
            GroupName = Group
            LayerName = Layer
            ColorNo = ColNo
            LineNo = LineStyle
        End Sub

        '複製メソッド
        Public Function Clone() As EstOutJwcLayerxStructure
            ' All five fields are strings or Integers, so the round trip through the stream gives
            ' an independent copy that can be edited without touching this row.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstOutJwcLayerxStructure)
            End Using

        End Function

    End Class

    ''' <summary>
    ''' A record for one management table: an ID, a version number, name, comment and a string
    ''' in-use flag, followed by a set of database name strings, one for each kind of data or
    ''' output. UseFlag is a String, not a Boolean, so the values it takes are decided by the code
    ''' that fills it.
    ''' </summary>
    <Serializable()> _
    Public Class SakuzuTableMgrxStructure

        Public ID As Integer
        Public TableVersion As Integer   'テーブルバージョン
        Public MgrTableName As String   '管理テーブル名
        Public Comment As String        'コメント
        Public UseFlag As String        '使用中フラグ
        Public UseNameEstMoji As String '積算時使用データベース名(図面文字)
        Public UseNameEstTmark As String '積算時使用データベース名(TMARK)
        Public UseNameEstDanList As String '積算時使用データベース名(段リスト)
        Public UseNameEstMojiList As String '積算時使用データベース名(文字リスト)
        Public UseNameEstKozo As String         '積算時使用データベース名(構造)
        Public UseNameEstSeko As String         '積算時使用データベース名(施工)
        Public UseNameEstSekoTag As String          '積算時使用データベース名(施工タグ)
        Public UseNameEstOutDxf As String          '積算時使用データベース名(DXF出力)
        Public UseNameEstOutDracad As String          '積算時使用データベース名(ドラキャド出力)
        Public UseNameEstOutJwcad As String          '積算時使用データベース名(JWCAD出力)
        Public UseNameScadSakuzuTable As String

        ''' <summary>
        ''' TableVersion starts at 1 here, while every other field starts empty or at 0.
        ''' </summary>
        Public Sub New()
            ID = 0
            TableVersion = 1
            MgrTableName = ""
            Comment = ""
            UseFlag = ""
            UseNameEstMoji = ""
            UseNameEstTmark = ""
            UseNameEstDanList = ""
            UseNameEstMojiList = ""
            UseNameEstKozo = ""
            UseNameEstSeko = ""
            UseNameEstSekoTag = ""
            UseNameEstOutDxf = ""
            UseNameEstOutDracad = ""
            UseNameEstOutJwcad = ""
            UseNameScadSakuzuTable = ""
        End Sub

        ''' <summary>
        ''' Only ID, name, comment, flag and version come from the arguments; all the database name
        ''' fields are reset to empty. TblVer defaults to 0, so New(5, "T", "", "1") gives
        ''' TableVersion 0 while New() gives 1, and callers that rely on version 1 must pass it.
        ''' </summary>
        Public Sub New(no As Integer, MgrTblName As String, Comnt As String, use As String, Optional TblVer As Integer = 0)

            ID = no
            MgrTableName = MgrTblName
            Comment = Comnt
            UseFlag = use
            TableVersion = TblVer

            UseNameEstMoji = ""
            UseNameEstTmark = ""
            UseNameEstDanList = ""
            UseNameEstMojiList = ""
            UseNameEstKozo = ""
            UseNameEstSeko = ""
            UseNameEstSekoTag = ""
            UseNameEstOutDxf = ""
            UseNameEstOutDracad = ""
            UseNameEstOutJwcad = ""
            UseNameScadSakuzuTable = ""


        End Sub


        '複製メソッド
        Public Function Clone() As SakuzuTableMgrxStructure
            ' Copies the ID, the version and every name string, so fields such as MgrTableName can
            ' be changed on the copy without altering the original.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), SakuzuTableMgrxStructure)
            End Using

        End Function

    End Class

    ''' <summary>
    ''' Root of the estimation settings tree. It has three branches, for concrete, rebar and steel,
    ''' and each is a nested class that builds its own defaults. Clone on this root copies all three
    ''' branches together; none of the branch classes has a Clone.
    ''' </summary>
    <Serializable()> _
    Public Class EstmSetxStructure

        Public Conc As EstmSetxConcxStructure   '形状コンクリート
        Public Rebar As EstmSetxRebarxStructure '形状鉄筋
        Public Steel As EstmSetxSteelxStructure '形状鉄骨

        ''' <summary>
        ''' All three branches are created up front. That way, reading for example
        ''' Conc.Hasi.HariDuplicateArea on a new object gives 1.0 instead of a null reference.
        ''' </summary>
        Public Sub New()
            Conc = New EstmSetxConcxStructure
            Rebar = New EstmSetxRebarxStructure
            Steel = New EstmSetxSteelxStructure

        End Sub

        '複製メソッド
        Public Function Clone() As EstmSetxStructure
            ' The copy reaches down to the joint and fixed-length rebar entries. A change such as
            ' setting Rebar.Tugite.GGG.FutoLength on the copy leaves the original tree unchanged.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstmSetxStructure)
            End Using

        End Function

        ''' <summary>
        ''' Concrete settings grouped by element. Hasi and Hari hold flag-and-width pairs for places
        ''' where elements overlap, and KabeFormwork and KabeVolume hold the wall opening settings
        ''' for area and for volume.
        ''' </summary>
        <Serializable()> _
        Public Class EstmSetxConcxStructure

            Public Hasi As EstmSetxConcxHasixStructure
            Public Hari As EstmSetxConcxHarixStructure
            Public KabeFormwork As EstmSetxConcxKabeFormworkxStructure
            Public KabeVolume As EstmSetxConcxKabeVolumexStructure


            Public Sub New()
                Hasi = New EstmSetxConcxHasixStructure
                Hari = New EstmSetxConcxHarixStructure
                KabeFormwork = New EstmSetxConcxKabeFormworkxStructure
                KabeVolume = New EstmSetxConcxKabeVolumexStructure

            End Sub

            ''' <summary>
            ''' Each overlap rule is an Integer flag plus a Double width. Flags start at 0 and
            ''' widths at 1.0, and the width keeps its value whatever the flag holds.
            ''' </summary>
            <Serializable()> _
            Public Class EstmSetxConcxHasixStructure
                Public HariDuplicateFlag As Integer     'コン計上箇所重複時梁控除フラグ
                Public HariDuplicateArea As Double      '梁控除幅(デフォルト1m）
                Public KabeDuplicateFlag As Integer     'コン計上箇所重複時壁控除フラグ
                Public KabeDuplicateArea As Double '壁控除幅(デフォルト1m）

                Public Sub New()
                    HariDuplicateFlag = 0
                    HariDuplicateArea = 1.0#
                    KabeDuplicateFlag = 0
                    KabeDuplicateArea = 1.0#
                End Sub
            End Class

            ''' <summary>
            ''' Same flag-plus-width shape as the Hasi settings, here for overlaps with walls and
            ''' with slabs, with the same defaults of 0 and 1.0.
            ''' </summary>
            <Serializable()> _
            Public Class EstmSetxConcxHarixStructure
                Public KabeDuplicateFlag As Integer     'コン計上箇所重複時壁控除フラグ
                Public KabeDuplicateArea As Double      '壁控除幅(デフォルト1m)
                Public SlabDuplicateFlag As Integer     'コン計上箇所重複時スラブ控除フラグ
                Public SlabDuplicateArea As Double      'スラブ控除幅(デフォルト1m）

                Public Sub New()
                    KabeDuplicateFlag = 0
                    KabeDuplicateArea = 1.0#
                    SlabDuplicateFlag = 0
                    SlabDuplicateArea = 1.0#
                End Sub
            End Class

            ''' <summary>
            ''' Pairs an Integer switch with an area value in square metres. The 0.5 default is
            ''' present even while the switch is 0.
            ''' </summary>
            <Serializable()> _
            Public Class EstmSetxConcxKabeFormworkxStructure
                Public OpenFlag As Integer     '開口面積控除(20191029)
                Public OpenArea As Double   '開口控除面積 デフォルト0.5m2
                Public Sub New()

                    OpenFlag = 0
                    OpenArea = 0.5
                End Sub
            End Class

            ''' <summary>
            ''' Volume counterpart of the formwork opening setting. OpenVolume defaults to 0.05
            ''' cubic metres and the switch to 0.
            ''' </summary>
            <Serializable()> _
            Public Class EstmSetxConcxKabeVolumexStructure
                Public OpenFlag As Integer     '開口体積控除(20191029)
                Public OpenVolume As Double   '開口控除体積 デフォルト0.05m3
                Public Sub New()

                    OpenFlag = 0
                    OpenVolume = 0.05
                End Sub
            End Class
        End Class

        ''' <summary>
        ''' Rebar settings: fixed-length bar sizes, a hoop end-shape type, joint settings per
        ''' element kind, and a cap-bar usage type. HoopStpType starts at 1 and CapUseType at 0.
        ''' Both are plain Integers with no range check here.
        ''' </summary>
        <Serializable()> _
        Public Class EstmSetxRebarxStructure

            Public Teishaku As EstmSetxRebarxTeishakuxStructure   '定尺鉄筋
            Public HoopStpType As Integer   'フープ先端形状設定 デフォルト1
            Public Tugite As EstmSetxRebarxTugitexStructure
            Public CapUseType As Integer   'Cap鉄筋の使用設定 デフォルト0

            Public Sub New()
                Teishaku = New EstmSetxRebarxTeishakuxStructure
                HoopStpType = 1
                Tugite = New EstmSetxRebarxTugitexStructure
                CapUseType = 0
            End Sub

            ''' <summary>
            ''' KEI is a diameter label held as a string, not a number. Length1 and Length2 default
            ''' to 7000 and 6000.
            ''' </summary>
            <Serializable()> _
            Public Class EstmSetxRebarxTeishakuxStructure

                Public KEI As String       '径
                Public Length1 As Double   '長さ1
                Public Length2 As Double   '長さ2

                Public Sub New()
                    ' The default diameter is fetched from Queries.SqlQueryText.DefaultRebarSize
                    ' each time an instance is constructed, including when a new EstmSetxStructure
                    ' builds its tree. BinaryFormatter does not run constructors, so Clone copies
                    ' KEI as stored without calling the helper again.
                    KEI = Queries.SqlQueryText.DefaultRebarSize()
                    Length1 = 7000.0#
                    Length2 = 6000.0#
                End Sub
            End Class

            ''' <summary>
            ''' Joint settings for main bars. Default_, GGG and FGG use the Tugite1 shape, while BBB
            ''' and FBB use Tugite2, which lacks OneNum, LengLength and LengNum. The five entries
            ''' are separate objects, so changing Default_ after construction does not change the
            ''' others.
            ''' </summary>
            <Serializable()> _
            Public Class EstmSetxRebarxTugitexStructure
                ''' <summary>
                ''' Default is a reserved word in VB, so this field carries a trailing underscore.
                ''' </summary>
                Public Default_ As EstmSetxRebarxTugite1xStructure    '主筋デフォルト設定
                Public GGG As EstmSetxRebarxTugite1xStructure
                Public FGG As EstmSetxRebarxTugite1xStructure
                Public BBB As EstmSetxRebarxTugite2xStructure
                Public FBB As EstmSetxRebarxTugite2xStructure

                Public Sub New()
                    Default_ = New EstmSetxRebarxTugite1xStructure
                    GGG = New EstmSetxRebarxTugite1xStructure
                    FGG = New EstmSetxRebarxTugite1xStructure
                    BBB = New EstmSetxRebarxTugite2xStructure
                    FBB = New EstmSetxRebarxTugite2xStructure
                End Sub

                ''' <summary>
                ''' OneNum and LengNum start at 0.5 and LengLength at 5000. The Futo and Hoso groups
                ''' each hold a length and a count, starting at 7000 and 6000 with a count of 1.0.
                ''' The counts are Doubles, so fractional values such as 0.5 can be stored.
                ''' </summary>
                <Serializable()> _
                Public Class EstmSetxRebarxTugite1xStructure
                    Public OneNum As Double
                    Public LengLength As Double
                    Public LengNum As Double
                    Public FutoKEI As String       'デフォルト主筋
                    Public FutoLength As Double
                    Public FutoNum As Double
                    Public HosoLength As Double
                    Public HosoNum As Double

                    Public Sub New()
                        OneNum = 0.5
                        LengLength = 5000
                        LengNum = 0.5
                        ' FutoKEI takes the same helper default as Teishaku.KEI, so both start
                        ' with the same diameter label.
                        FutoKEI = Queries.SqlQueryText.DefaultRebarSize()
                        FutoLength = 7000.0#
                        HosoLength = 6000.0#
                        FutoNum = 1.0#
                        HosoNum = 1.0#
                    End Sub
                End Class

                ''' <summary>
                ''' Same Futo and Hoso fields and defaults as Tugite1, without the three leading
                ''' fields. The two classes are not related by inheritance, so code that handles
                ''' both has to treat each type on its own.
                ''' </summary>
                <Serializable()> _
                Public Class EstmSetxRebarxTugite2xStructure

                    Public FutoKEI As String       'デフォルト主筋
                    Public FutoLength As Double
                    Public FutoNum As Double
                    Public HosoLength As Double
                    Public HosoNum As Double

                    Public Sub New()
                        FutoKEI = Queries.SqlQueryText.DefaultRebarSize()
                        FutoLength = 7000.0#
                        HosoLength = 6000.0#
                        FutoNum = 1.0#
                        HosoNum = 1.0#
                    End Sub
                End Class
            End Class
        End Class

        ''' <summary>
        ''' Steel settings made of two Integer switches, both starting at 1.
        ''' </summary>
        <Serializable()> _
        Public Class EstmSetxSteelxStructure

            Public HariOsae As Integer     '梁抑え
            Public KobariOsae As Integer   '小梁抑え

            Public Sub New()
                HariOsae = 1
                KobariOsae = 1

            End Sub

        End Class

    End Class

    ''' <summary>
    ''' Settings for the estimate listing: header text such as title, structure kind and floor
    ''' count, several areas as Doubles, foundation and pile descriptions, a table type, and one
    ''' Integer switch per output sheet. Values such as Kaisu and AvrHeight are strings, so they are
    ''' kept as entered and not checked as numbers.
    ''' </summary>
    <Serializable()> _
    Public Class EstmListSetxStructure

        Public FirstFlag As Integer     'Load時の設定読み込み

        Public Title As String          '標題
        Public KozoKind As String      '構造種類
        Public KozoType As String      '構造形式
        Public Kaisu As String          '階数
        Public AvrHeight As String    '平均高さ
        Public BuildArea As Double    '建築面積
        Public FloorArea As Double    '各種算定面積_延床面積
        Public FoundArea As Double    '各種算定面積_基礎面積
        Public UnderArea As Double    '各種算定面積_下屋面積
        Public GroundArea As Double   '各種算定面積_土間面積
        Public SpanName As String     '履行期間
        Public FoundType As String    '基礎の構造・種類
        Public FoundDepth As String   '基礎根入れ深さ
        Public KUIType As String       'くいの構造・種類
        Public HirituTableType As Integer     '壁の表
        ''' <summary>
        ''' Sheet switches are separate numbered Integer fields rather than an array, so adding a
        ''' sheet means adding a field and a constructor line, and Clone picks the new field up
        ''' without changes.
        ''' </summary>
        Public SheetOnOff1 As Integer
        Public SheetOnOff2 As Integer
        Public SheetOnOff3 As Integer
        Public SheetOnOff4 As Integer
        Public SheetOnOff5 As Integer
        Public SheetOnOff6 As Integer
        Public SheetOnOff7 As Integer
        Public SheetOnOff8 As Integer
        Public SheetOnOff9 As Integer
        Public SheetOnOff10 As Integer
        Public SheetOnOff11 As Integer
        Public SheetOnOff12 As Integer
        Public SheetOnOff13 As Integer
        Public SheetOnOff14 As Integer
        Public SheetOnOff15 As Integer
        Public SheetOnOff16 As Integer
        ''' <summary>
        ''' The Conc, Rebar and Steel switches here are numbered 1 to 3, 1 to 3 and 1 to 9.
        ''' KonkyoListSetxStructure continues the same names from 4, 4 and 10, so the two classes
        ''' together hold one numbered range per material.
        ''' </summary>
        Public SheetOnOffConc1 As Integer
        Public SheetOnOffConc2 As Integer
        Public SheetOnOffConc3 As Integer
        Public SheetOnOffRebar1 As Integer
        Public SheetOnOffRebar2 As Integer
        Public SheetOnOffRebar3 As Integer
        Public SheetOnOffSteel1 As Integer
        Public SheetOnOffSteel2 As Integer
        Public SheetOnOffSteel3 As Integer
        Public SheetOnOffSteel4 As Integer
        Public SheetOnOffSteel5 As Integer
        Public SheetOnOffSteel6 As Integer
        Public SheetOnOffSteel7 As Integer
        Public SheetOnOffSteel8 As Integer
        Public SheetOnOffSteel9 As Integer

        ''' <summary>
        ''' Every sheet switch starts at 1. Text fields start empty, areas at 0.0, and
        ''' HirituTableType and FirstFlag at 0.
        ''' </summary>
        Public Sub New()

            FirstFlag = 0
            Title = ""
            KozoKind = ""
            KozoType = ""
            Kaisu = ""
            AvrHeight = ""
            BuildArea = 0.0#
            FloorArea = 0.0#
            FoundArea = 0.0#
            UnderArea = 0.0#
            GroundArea = 0.0#
            SpanName = ""
            FoundType = ""
            FoundDepth = ""
            KUIType = ""
            HirituTableType = 0
            SheetOnOff1 = 1
            SheetOnOff2 = 1
            SheetOnOff3 = 1
            SheetOnOff4 = 1
            SheetOnOff5 = 1
            SheetOnOff6 = 1
            SheetOnOff7 = 1
            SheetOnOff8 = 1
            SheetOnOff9 = 1
            SheetOnOff10 = 1
            SheetOnOff11 = 1
            SheetOnOff12 = 1
            SheetOnOff13 = 1
            SheetOnOff14 = 1
            SheetOnOff15 = 1
            SheetOnOff16 = 1
            SheetOnOffConc1 = 1
            SheetOnOffConc2 = 1
            SheetOnOffConc3 = 1
            SheetOnOffRebar1 = 1
            SheetOnOffRebar2 = 1
            SheetOnOffRebar3 = 1
            SheetOnOffSteel1 = 1
            SheetOnOffSteel2 = 1
            SheetOnOffSteel3 = 1
            SheetOnOffSteel4 = 1
            SheetOnOffSteel5 = 1
            SheetOnOffSteel6 = 1
            SheetOnOffSteel7 = 1
            SheetOnOffSteel8 = 1
            SheetOnOffSteel9 = 1

        End Sub

        '複製メソッド
        Public Function Clone() As EstmListSetxStructure
            ' All fields are value types or strings, so the copy is a full, independent snapshot
            ' of the listing settings.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstmListSetxStructure)
            End Using
        End Function


    End Class

    ''' <summary>
    ''' Second group of sheet switches plus ZeroViewFlag. As in EstmListSetxStructure, each switch
    ''' is a separate Integer field.
    ''' </summary>
    <Serializable()> _
    Public Class KonkyoListSetxStructure

        Public FirstFlag As Integer     'Load時の設定読み込み


        Public SheetOnOffConc4 As Integer
        Public SheetOnOffConc5 As Integer
        Public SheetOnOffConc6 As Integer
        Public SheetOnOffConc7 As Integer
        Public SheetOnOffConc8 As Integer
        Public SheetOnOffConc9 As Integer
        Public SheetOnOffConc10 As Integer
        Public SheetOnOffConc11 As Integer
        Public SheetOnOffConc12 As Integer
        Public SheetOnOffConc13 As Integer
        Public SheetOnOffConc14 As Integer
        Public SheetOnOffConc15 As Integer
        Public SheetOnOffRebar4 As Integer
        Public SheetOnOffRebar5 As Integer
        Public SheetOnOffRebar6 As Integer
        Public SheetOnOffRebar7 As Integer
        Public SheetOnOffRebar8 As Integer
        Public SheetOnOffRebar9 As Integer
        Public SheetOnOffRebar10 As Integer
        Public SheetOnOffRebar11 As Integer
        Public SheetOnOffRebar12 As Integer
        Public SheetOnOffRebar13 As Integer
        Public SheetOnOffRebar14 As Integer
        Public SheetOnOffRebar15 As Integer
        Public SheetOnOffRebar16 As Integer
        Public SheetOnOffRebar17 As Integer
        Public SheetOnOffRebar18 As Integer
        Public SheetOnOffRebar19 As Integer
        Public SheetOnOffRebar20 As Integer
        Public SheetOnOffRebar21 As Integer
        Public SheetOnOffSteel10 As Integer
        Public SheetOnOffSteel11 As Integer
        Public SheetOnOffSteel12 As Integer
        Public SheetOnOffSteel13 As Integer
        Public SheetOnOffSteel14 As Integer
        Public SheetOnOffSteel15 As Integer
        Public SheetOnOffSteel16 As Integer
        Public ZeroViewFlag As Integer 'ゼロ数量を表示 デフォルト1

        ''' <summary>
        ''' FirstFlag starts at 0; every other field, ZeroViewFlag included, starts at 1.
        ''' </summary>
        Public Sub New()

            FirstFlag = 0
            SheetOnOffConc4 = 1
            SheetOnOffConc5 = 1
            SheetOnOffConc6 = 1
            SheetOnOffConc7 = 1
            SheetOnOffConc8 = 1
            SheetOnOffConc9 = 1
            SheetOnOffConc10 = 1
            SheetOnOffConc11 = 1
            SheetOnOffConc12 = 1
            SheetOnOffConc13 = 1
            SheetOnOffConc14 = 1
            SheetOnOffConc15 = 1
            SheetOnOffRebar4 = 1
            SheetOnOffRebar5 = 1
            SheetOnOffRebar6 = 1
            SheetOnOffRebar7 = 1
            SheetOnOffRebar8 = 1
            SheetOnOffRebar9 = 1
            SheetOnOffRebar10 = 1
            SheetOnOffRebar11 = 1
            SheetOnOffRebar12 = 1
            SheetOnOffRebar13 = 1
            SheetOnOffRebar14 = 1
            SheetOnOffRebar15 = 1
            SheetOnOffRebar16 = 1
            SheetOnOffRebar17 = 1
            SheetOnOffRebar18 = 1
            SheetOnOffRebar19 = 1
            SheetOnOffRebar20 = 1
            SheetOnOffRebar21 = 1
            SheetOnOffSteel10 = 1
            SheetOnOffSteel11 = 1
            SheetOnOffSteel12 = 1
            SheetOnOffSteel13 = 1
            SheetOnOffSteel14 = 1
            SheetOnOffSteel15 = 1
            SheetOnOffSteel16 = 1
            ZeroViewFlag = 1

        End Sub

        '複製メソッド
        Public Function Clone() As KonkyoListSetxStructure
            ' Like the listing settings, this class holds only Integers, so the copied object
            ' shares no state with the original.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), KonkyoListSetxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' One concrete member record: type, symbol, floor, Integer grid coordinates with Double
    ''' offsets, dimensions and lengths, an area, a volume breakdown, wall openings and formwork
    ''' figures. The nested Volume_ and Katawaku objects and the Volume and KatawakuArea totals are
    ''' separate fields. Nothing here computes one from the other, so they agree only if the code
    ''' that fills the record sets both.
    ''' </summary>
    <Serializable()> _
    Public Class EstmConcxStructure

        Public ID As Integer

        Public BuzaiType As Integer     'コンクリート CFT
        Public Fugo As String
        Public Floor As Integer           '階
        Public X1 As Integer            '座標X1
        Public Y1 As Integer            '座標Y1
        Public X2 As Integer            '座標X2
        Public Y2 As Integer            '座標Y2
        ''' <summary>
        ''' Offset uses EstmConcxStructure.OffsetxStructure. The rebar and steel records declare
        ''' their own OffsetxStructure with the same four fields, and the three are different types
        ''' that cannot be assigned to one another.
        ''' </summary>
        Public Offset As OffsetxStructure

        Public Width5 As Double
        Public Depth As Double
        Public Height1 As Double
        Public Height2 As Double
        Public Leng As Double
        Public LengHan As Double
        Public LengDeltGGG As Double
        Public AREA As Double

        ''' <summary>
        ''' Volume_ with the underscore is the breakdown object, while Volume further down is the
        ''' Double total; the two names differ only by that underscore.
        ''' </summary>
        Public Volume_ As VolumexStructure
        Public OpenArea As Double   '開口面積'20190906
        Public OpenNum As Integer   '開口数'20190909
        Public Open As EstmConcOpenxStructure() '開口用配列
        Public Volume As Double     ' 体積
        Public Katawaku As KatawakuxStructure
        Public KatawakuArea As Double
        Public ConcreteStrength As String

        Public Sub New()
            ID = 0
            BuzaiType = 0
            Fugo = ""
            Floor = 0
            X1 = 0
            Y1 = 0
            X2 = 0
            Y2 = 0
            Offset = New OffsetxStructure
            Width5 = 0.0#
            Depth = 0.0#
            Height1 = 0.0#
            Height2 = 0.0#
            Leng = 0.0#
            LengHan = 0.0#
            LengDeltGGG = 0.0#
            AREA = 0.0#
            Volume_ = New VolumexStructure
            OpenArea = 0.0# '開口面積'20190906
            OpenNum = 0
            ' ReDim Open(0) makes a one-element array whose only slot is Nothing. A new record
            ' therefore has Open.Length 1 and OpenNum 0, and code reading Open must allow for
            ' Nothing elements.
            ReDim Open(0)
            Volume = 0.0#
            Katawaku = New KatawakuxStructure
            KatawakuArea = 0.0#
            ConcreteStrength = ""

        End Sub
        '複製メソッド
        Public Function Clone() As EstmConcxStructure
            ' The copy duplicates the Open array and its opening objects, the nested Volume_ with
            ' its DupFFF array, Offset and Katawaku. Changes to clone.Open(0) or
            ' clone.Volume_.DupFFF(0) therefore do not reach the original.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstmConcxStructure)
            End Using

        End Function

        ''' <summary>
        ''' Double offsets that sit beside the parent's Integer coordinates X1 to Y2; all four start
        ''' at 0.0.
        ''' </summary>
        <Serializable()> _
        Public Class OffsetxStructure
            Public X1 As Double
            Public Y1 As Double
            Public X2 As Double
            Public Y2 As Double
            Public Sub New()
                X1 = 0.0#
                Y1 = 0.0#
                X2 = 0.0#
                Y2 = 0.0#
            End Sub
        End Class

        ''' <summary>
        ''' Volume breakdown: Fks, Han, DeltCFT and DeltFGG as Doubles, plus the DupFFF array of
        ''' overlapping members with its separate count DupFFFNum.
        ''' </summary>
        <Serializable()> _
        Public Class VolumexStructure
            Public Fks As Double
            Public Han As Double
            Public DeltCFT As Double
            Public DupFFFNum As Integer
            Public DupFFF As EstmConcDupFxStructure()
            Public DeltFGG As Double
            Public Sub New()
                Fks = 0.0#
                Han = 0.0#
                DeltCFT = 0.0#
                DupFFFNum = 0
                ' Unlike Open in the parent, DupFFF(0) is filled with an empty
                ' EstmConcDupFxStructure. A new record thus has DupFFF.Length 1, DupFFFNum 0 and a
                ' first element that is not Nothing.
                ReDim DupFFF(0)
                DupFFF(0) = New EstmConcDupFxStructure

                DeltFGG = 0.0#
            End Sub
        End Class

        ''' <summary>
        ''' Formwork figures for the member: L and H plus several deduction and beam-related
        ''' Doubles, all 0.0 on construction. The parent's KatawakuArea is a separate field that is
        ''' not derived from these.
        ''' </summary>
        <Serializable()> _
        Public Class KatawakuxStructure
            Public L As Double
            Public H As Double
            Public DeltFFFG As Double
            Public DeltCCC As Double
            Public GGGt1 As Double
            Public GGGt2 As Double
            Public DeltGGG As Double
            Public GGGLD As Double
            Public GGGLB As Double
            Public Han As Double

            Public Sub New()
                L = 0.0#
                H = 0.0#
                DeltFFFG = 0.0#
                DeltCCC = 0.0#
                GGGt1 = 0.0#
                GGGt2 = 0.0#
                DeltGGG = 0.0#
                GGGLD = 0.0#
                GGGLB = 0.0#
                Han = 0.0#

            End Sub
        End Class

    End Class

    ''' <summary>
    ''' One opening of a concrete member. ID identifies the opening, L and H give its size, and
    ''' DelAreaFlag and DelVolFlag are two independent Integer flags, both 0 by default.
    ''' </summary>
    <Serializable()> _
    Public Class EstmConcOpenxStructure
        Public ConcID As Integer    'コン縁切りデータの親ID
        Public ID As Integer
        Public Fugo As String
        Public L As Double
        Public H As Double
        Public DelAreaFlag As Integer   '20191022
        Public DelVolFlag As Integer   '20191022

        Public Sub New()
            ConcID = 0
            ID = 0
            Fugo = ""
            L = 0.0#
            H = 0.0#
            DelAreaFlag = 0   '20191022
            DelVolFlag = 0   '20191022
        End Sub
        '複製メソッド
        Public Function Clone() As EstmConcOpenxStructure
            ' Copies one opening on its own, without its parent. ConcID is copied as is, so the
            ' copy still refers to the same parent ID.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstmConcOpenxStructure)
            End Using

        End Function

    End Class

    ''' <summary>
    ''' One overlapping member recorded in a concrete volume breakdown: a symbol, widths B1 and B2,
    ''' depth D and length, with ConcID tying it to the parent record as for openings.
    ''' </summary>
    <Serializable()> _
    Public Class EstmConcDupFxStructure
        Public ConcID As Integer    'コン縁切りデータの親ID
        Public ID As Integer
        Public DupFFFFugo As String
        Public DupFFFB1 As Double
        Public DupFFFB2 As Double
        Public DupFFFD As Double
        Public DupFFFLeng As Double
        Public Sub New()
            ConcID = 0
            ID = 0
            DupFFFFugo = ""
            DupFFFB1 = 0.0#
            DupFFFB2 = 0.0#
            DupFFFD = 0.0#
            DupFFFLeng = 0.0#
        End Sub
        '複製メソッド
        Public Function Clone() As EstmConcDupFxStructure
            ' ID and ConcID are copied unchanged, so a copy placed beside the original carries the
            ' same IDs.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstmConcDupFxStructure)
            End Using

        End Function

    End Class

    ''' <summary>
    ''' One rebar record: symbol FugoR, floor Kai, grid coordinates and offsets, then LL and NN,
    ''' unit, per-bar and total weights, a pattern, a material, joint diameter and material, bars
    ''' per joint, and an Asetu block of beam rebar counts. The three weights are stored separately,
    ''' and nothing in this class computes one from another.
    ''' </summary>
    <Serializable()> _
    Public Class EstmRebarxStructure

        Public ID As Integer

        Public BuzaiType As Integer      '鉄筋
        Public FugoR As String
        Public Kai As Integer           '階
        Public X1 As Integer            '座標X1
        Public Y1 As Integer            '座標Y1
        Public X2 As Integer            '座標X2
        Public Y2 As Integer            '座標Y2
        Public Offset As OffsetxStructure

        Public Category As String
        Public LL As Double
        Public NN As Double
        Public WeightUnit As Double             '単位重量
        Public WeightHon As Double              '1本当たりの重量
        Public Weight As Double                 '重量
        Public Pat As String
        Public BarMate As String            '材質
        Public Setuzoku_KEI As String       '接続用径
        Public Setuzoku_BarMate As String   '接続用材質
        Public Tugi_Num As Double           '継ぎ手1ヶ所当たりの本数

        Public Asetu As AsetuxStructure

        Public Sub New()
            ID = 0
            BuzaiType = 0
            FugoR = ""
            Kai = 0
            X1 = 0
            Y1 = 0
            X2 = 0
            Y2 = 0
            Offset = New OffsetxStructure

            Category = ""
            LL = 0.0#
            NN = 0.0#
            WeightUnit = 0.0#
            WeightHon = 0.0#
            Weight = 0.0#
            Pat = ""
            BarMate = ""
            Setuzoku_KEI = ""
            Setuzoku_BarMate = ""
            Tugi_Num = 0.0#

            Asetu = New AsetuxStructure

        End Sub

        '複製メソッド
        Public Function Clone() As EstmRebarxStructure
            ' The copy includes the nested Offset and Asetu objects, so the rebar counts in Asetu
            ' can be edited on the copy without affecting this record.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstmRebarxStructure)
            End Using

        End Function

        ''' <summary>
        ''' Separate from EstmConcxStructure.OffsetxStructure despite having identical fields, so
        ''' values have to be copied field by field between the two.
        ''' </summary>
        <Serializable()> _
        Public Class OffsetxStructure
            Public X1 As Double
            Public Y1 As Double
            Public X2 As Double
            Public Y2 As Double
            Public Sub New()
                X1 = 0.0#
                Y1 = 0.0#
                X2 = 0.0#
                Y2 = 0.0#
            End Sub
        End Class

        ''' <summary>
        ''' Beam rebar counts for the ends and middle, web bars and stirrups are Integers; beam
        ''' length, base width, ratio, two coefficients and the resulting count are Doubles. All
        ''' start at zero, and Bikou starts empty.
        ''' </summary>
        <Serializable()> _
        Public Class AsetuxStructure
            Public MainTan1Num As Integer   '主筋端部の数量
            Public MainNakaNum As Integer   '主筋中央の数量
            Public MainTan2Num As Integer   '主筋端部の数量
            Public ToshiNum As Integer       '腹筋数量
            Public SpanNum As Integer       'あばら筋数量
            Public HariLeng As Double       '梁の長さ
            Public KijyunLeng As Double     '算定基準幅
            Public Rate As Double           '割合
            Public Keisu1 As Double         '計算用係数1
            Public Keisu2 As Double         '計算用係数2
            Public Num As Double            '本数
            Public Bikou As String          'アバラの備考

            Public Sub New()
                MainTan1Num = 0

                MainNakaNum = 0

                MainTan2Num = 0
                ToshiNum = 0
                SpanNum = 0
                HariLeng = 0.0#
                KijyunLeng = 0.0#
                Rate = 0.0#
                Keisu1 = 0.0#
                Keisu2 = 0.0#
                Num = 0.0#
                Bikou = ""
            End Sub
        End Class

    End Class

    <Serializable()> _
    Partial Public Class EstmSteelxStructure

        ''' <summary>
        ''' One steel member record: symbol, floor, grid coordinates and offsets, section shape and
        ''' size, section area, material, length, count and weights, plus the Sigu setting and three
        ''' joint objects.
        ''' </summary>
        Public ID As Integer

        Public BuzaiType As Integer    '鉄骨
        Public Fugo As String
        Public Kai As Integer           '階
        Public X1 As Integer            '座標X1
        Public Y1 As Integer            '座標Y1
        Public X2 As Integer            '座標X2
        Public Y2 As Integer            '座標Y2
        Public Offset As OffsetxStructure

        Public Danmen_Keijyo As String
        Public Danmen_Sunpo As String
        ''' <summary>
        ''' The field notes give area in cm2, length in mm and unit weight in kg/m. Any product of
        ''' WeightUnit and Leng therefore needs Leng divided by 1000; for example, 10 kg/m over 6000
        ''' mm is 60 kg.
        ''' </summary>
        Public Danmen_Area As Double    'DBの断面積（単位：cm2)
        Public Mate As String           '材質名
        Public Leng As Double           'L長さ（mm)
        Public LLFlag As Integer
        ''' <summary>
        ''' NN is an Integer here but a Double in EstmRebarxStructure. Under Option Strict, moving a
        ''' value from the rebar record into this one needs an explicit conversion.
        ''' </summary>
        Public NN As Integer            'nの数
        Public WeightUnit As Double      '単位重量（kg/m)
        Public WeightHon As Double       '一本の重量(kg)
        Public Weight As Double         '重量

        ''' <summary>
        ''' Sigu and the three joint objects are all created in the constructor, so none of them is
        ''' Nothing on a new record.
        ''' </summary>
        Public Sigu As SiguxStructure
        Public TugiteBozai As TugiteBozaixStructure   '継ぎ手の母材
        Public TugitePlate As TugitePlatexStructure    '継ぎ手のプレート
        Public TugiteBolt As TugiteBoltxStructure     '継ぎ手のボルト

        Public Sub New()
            ID = 0
            BuzaiType = 0
            Fugo = ""
            Kai = 0
            X1 = 0
            Y1 = 0
            X2 = 0
            Y2 = 0
            Offset = New OffsetxStructure

            Danmen_Keijyo = ""
            Danmen_Sunpo = ""
            Danmen_Area = 0.0#
            Mate = ""
            Leng = 0.0#
            LLFlag = 0
            NN = 0
            WeightUnit = 0.0#
            WeightHon = 0.0#
            Weight = 0.0#

            Sigu = New SiguxStructure

            TugiteBozai = New TugiteBozaixStructure
            TugitePlate = New TugitePlatexStructure
            TugiteBolt = New TugiteBoltxStructure
        End Sub

        '複製メソッド
        Public Function Clone() As EstmSteelxStructure
            ' BinaryFormatter walks every field, including the three joint objects. Each of their
            ' types must carry the Serializable attribute, or this Clone throws
            ' SerializationException.
            Clone = Nothing

            'MemoryStreamクラスのインスタンスを作成する
            Using ms As New IO.MemoryStream()
                'BinaryFormatterオブジェクトを作成する
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()

                'オブジェクトをストリームにシリアル化する
                bf.Serialize(ms, Me)

                '保存しているストリームの位置を戻す
                ms.Position = 0

                'ストリームから読み込み逆シリアル化して、新しいインスタンスを取得する
                Clone = DirectCast(bf.Deserialize(ms), EstmSteelxStructure)
            End Using

        End Function

        ''' <summary>
        ''' A third copy of the offset shape. It is a distinct type from the concrete and rebar
        ''' versions, with the same four Double fields starting at 0.0.
        ''' </summary>
        <Serializable()> _
        Public Class OffsetxStructure
            Public X1 As Double
            Public Y1 As Double
            Public X2 As Double
            Public Y2 As Double
            Public Sub New()
                X1 = 0.0#
                Y1 = 0.0#
                X2 = 0.0#
                Y2 = 0.0#
            End Sub
        End Class

        ''' <summary>
        ''' S and E are Integer settings that both start at 0, which the note on S marks as the
        ''' not-added state.
        ''' </summary>
        <Serializable()> _
        Public Class SiguxStructure

            Public S As Integer     '(0):加算しない

            Public E As Integer

            Public Sub New()
                S = 0
                E = 0

            End Sub
        End Class

        <Serializable()> _
        Partial Public Class TugiteBozaixStructure

        End Class

    End Class


End Class
