' Defines the settings records for the drawing output: size groups per view, font choices split
' into Kanji and AN parts for ten text categories, Yoko/Tate offset pairs for the 火打ち views, slab
' marking settings and ROT angle ranges. Top-level records carry a TableId beside nested parts
' that their field initializers create, and several constructors then write defaults into those
' parts, so a new instance is usable before stored values are loaded. Each class offers Clone,
' which serializes the instance into a MemoryStream with BinaryFormatter and reads it back, giving
' a deep copy whose nested objects are not shared with the source. That round trip needs every
' object reachable from the instance to be marked serializable; otherwise Serialize throws a
' SerializationException.
Imports SCLib4
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Drawing

Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports SCLib4.MemberUtility

Public Partial Class FileFormat

#Region "SCADデータ構造"
    ''' <summary>
    ''' SCADデータ構造タイトルブロック用
    ''' </summary>
    Partial Public Class ScadDwMsizexTitlexStructure
        ''' <summary>
        ''' Returns a deep copy through a BinaryFormatter round trip, so every field of the instance
        ''' is copied, whichever partial declaration holds it, and each such field's object graph
        ''' must be serializable for the call to succeed.
        ''' </summary>
        Public Function Clone() As ScadDwMsizexTitlexStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                ' Serialize leaves the stream positioned at its end; rewinding to 0 lets
                ' Deserialize read the bytes just written instead of hitting end of stream.
                memStream.Position = 0
                ' Deserialize returns Object, so CType narrows it back; the rebuilt graph is new,
                ' so edits to the copy never reach the original or its nested objects.
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexTitlexStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造スケール用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexScalexStructure
        ''' <summary>
        ''' Each view group gets its own ScadDwMsizexANxStructure from its initializer, so no two
        ''' fields share an object and Clone copies each one separately.
        ''' </summary>
        Public Fuse As New ScadDwMsizexANxStructure             ' 不通り用
        Public Jiku As New ScadDwMsizexANxStructure             ' 軸側用（軸一覧？）
        Public FuseColumn As New ScadDwMsizexANxStructure       ' 不通り柱脚用（無し）
        Public JikuDetail As New ScadDwMsizexANxStructure       ' 軸詳細用（軸一覧？）
        Public List As New ScadDwMsizexANxStructure             ' 節リスト用（軸一覧？）

        ''' <summary>
        ''' The round trip copies all five groups together; a shallow copy would leave both
        ''' instances pointing at the same group objects.
        ''' </summary>
        Public Function Clone() As ScadDwMsizexScalexStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexScalexStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造通り詳細長さスパン番付用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexToriSunpoxStructure
        ''' <summary>
        ''' Holds the same four view groups as ScadDwMsizexToriFugoxStructure, without the List
        ''' group that the scale and 部材 size records carry.
        ''' </summary>
        Public Fuse As New ScadDwMsizexANxStructure             ' 不通り用
        Public Jiku As New ScadDwMsizexANxStructure             ' 軸一覧用
        Public FuseColumn As New ScadDwMsizexANxStructure       ' 不通り柱脚用（無し）
        Public JikuDetail As New ScadDwMsizexANxStructure       ' 軸詳細用（軸一覧？）
        ''' <summary>
        ''' Same serialize, rewind and deserialize sequence as the other Clone methods, producing an
        ''' independent copy of all four groups.
        ''' </summary>
        Public Function Clone() As ScadDwMsizexToriSunpoxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexToriSunpoxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造通り符号表示用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexToriFugoxStructure
        ''' <summary>
        ''' Each group is created by its initializer, so a new instance never holds Nothing in these
        ''' fields.
        ''' </summary>
        Public Fuse As New ScadDwMsizexANxStructure             ' 不通り用
        Public Jiku As New ScadDwMsizexANxStructure             ' 軸一覧用
        Public FuseColumn As New ScadDwMsizexANxStructure       ' 不通り柱脚用（無し）
        Public JikuDetail As New ScadDwMsizexANxStructure       ' 軸詳細用（軸一覧？）

        Public Function Clone() As ScadDwMsizexToriFugoxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexToriFugoxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造階符号表示用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexKaiFugoxStructure
        ''' <summary>
        ''' Unlike the other size records, this one has no Fuse or FuseColumn group, and its List
        ''' uses the Kanji/AN variant while Jiku and JikuDetail use the plain AN variant.
        ''' </summary>
        Public Jiku As New ScadDwMsizexANxStructure
        Public JikuDetail As New ScadDwMsizexANxStructure
        Public List As New ScadDwMsizexKanjiANxStructure

        ''' <summary>
        ''' Deep copy through BinaryFormatter; the mixed group types are all copied in one pass.
        ''' </summary>
        Public Function Clone() As ScadDwMsizexKaiFugoxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexKaiFugoxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造部材符号表示用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexBuzaiFugoxStructure
        ''' <summary>
        ''' Carries the same five view groups as ScadDwMsizexScalexStructure and
        ''' ScadDwMsizexBuzaiSunpoxStructure, each a separate instance.
        ''' </summary>
        Public Fuse As New ScadDwMsizexANxStructure
        Public Jiku As New ScadDwMsizexANxStructure
        Public FuseColumn As New ScadDwMsizexANxStructure
        Public JikuDetail As New ScadDwMsizexANxStructure
        Public List As New ScadDwMsizexANxStructure
        Public Function Clone() As ScadDwMsizexBuzaiFugoxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexBuzaiFugoxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造部材寸法表示用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexBuzaiSunpoxStructure
        ''' <summary>
        ''' Five independent groups; changing one view's size leaves the others untouched.
        ''' </summary>
        Public Fuse As New ScadDwMsizexANxStructure
        Public Jiku As New ScadDwMsizexANxStructure
        Public FuseColumn As New ScadDwMsizexANxStructure
        Public JikuDetail As New ScadDwMsizexANxStructure
        Public List As New ScadDwMsizexANxStructure
        Public Function Clone() As ScadDwMsizexBuzaiSunpoxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexBuzaiSunpoxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造部材表示リスト用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexBuzaiHyojixStructure
        ''' <summary>
        ''' All three groups here use the Kanji/AN variant, and only FuseColumn, JikuDetail and List
        ''' exist, with no Fuse or Jiku group.
        ''' </summary>
        Public FuseColumn As New ScadDwMsizexKanjiANxStructure
        Public JikuDetail As New ScadDwMsizexKanjiANxStructure
        Public List As New ScadDwMsizexKanjiANxStructure
        Public Function Clone() As ScadDwMsizexBuzaiHyojixStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexBuzaiHyojixStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造項目表示リスト用
    ''' </summary>
    <Serializable> Public Class ScadDwMsizexItemHyojixStructure
        ''' <summary>
        ''' A single List group in the Kanji/AN variant, created by its initializer.
        ''' </summary>
        Public List As New ScadDwMsizexKanjiANxStructure
        Public Function Clone() As ScadDwMsizexItemHyojixStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsizexItemHyojixStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造文字構造体
    ''' </summary>
    <Serializable> Public Class ScadDwMfontxStructure
        ''' <summary>
        ''' TableId starts at 0 and the constructor below leaves it unchanged; only the font groups
        ''' receive defaults.
        ''' </summary>
        Public TableId As Integer = 0
        ''' <summary>
        ''' Each of the ten categories holds separate Kanji and AN font objects built here; field
        ''' initializers run before the constructor body, so the constructor can write into them
        ''' without null checks.
        ''' </summary>
        Public Title As New ScadDwMfontxKanjiANxStructure
        Public Scale As New ScadDwMfontxKanjiANxStructure
        Public ToriSunpo As New ScadDwMfontxKanjiANxStructure
        Public ToriFugo As New ScadDwMfontxKanjiANxStructure
        Public KaiFugo As New ScadDwMfontxKanjiANxStructure
        Public BuzaiFugo As New ScadDwMfontxKanjiANxStructure
        Public BuzaiSunpo As New ScadDwMfontxKanjiANxStructure
        Public BuzaiHyoji As New ScadDwMfontxKanjiANxStructure
        Public ItemHyoji As New ScadDwMfontxKanjiANxStructure
        Public Comment As New ScadDwMfontxKanjiANxStructure

        ''' <summary>
        ''' Gives the Kanji and AN entries of all ten categories the font gcFontGothic and sets
        ''' Style, UnderLine and Strikethrough to 0. The zeros match the initial values of
        ''' ScadDwMfontxItemxStructure, so in effect only FontName changes; an entry missing from
        ''' this list would keep an empty FontName.
        ''' </summary>
        Public Sub New()
            Title.Kanji.FontName = gcFontGothic          ' 表題
            Title.Kanji.Style = 0
            Title.Kanji.UnderLine = 0
            Title.Kanji.Strikethrough = 0
            Title.AN.FontName = gcFontGothic
            Title.AN.Style = 0
            Title.AN.UnderLine = 0
            Title.AN.Strikethrough = 0
            Scale.Kanji.FontName = gcFontGothic          ' スケール
            Scale.Kanji.Style = 0
            Scale.Kanji.UnderLine = 0
            Scale.Kanji.Strikethrough = 0
            Scale.AN.FontName = gcFontGothic
            Scale.AN.Style = 0
            Scale.AN.UnderLine = 0
            Scale.AN.Strikethrough = 0
            ToriSunpo.Kanji.FontName = gcFontGothic          ' 通り寸法表示
            ToriSunpo.Kanji.Style = 0
            ToriSunpo.Kanji.UnderLine = 0
            ToriSunpo.Kanji.Strikethrough = 0
            ToriSunpo.AN.FontName = gcFontGothic
            ToriSunpo.AN.Style = 0
            ToriSunpo.AN.UnderLine = 0
            ToriSunpo.AN.Strikethrough = 0
            ToriFugo.Kanji.FontName = gcFontGothic           ' 通り符号表示
            ToriFugo.Kanji.Style = 0
            ToriFugo.Kanji.UnderLine = 0
            ToriFugo.Kanji.Strikethrough = 0
            ToriFugo.AN.FontName = gcFontGothic
            ToriFugo.AN.Style = 0
            ToriFugo.AN.UnderLine = 0
            ToriFugo.AN.Strikethrough = 0
            KaiFugo.Kanji.FontName = gcFontGothic           ' 階符号表示
            KaiFugo.Kanji.Style = 0
            KaiFugo.Kanji.UnderLine = 0
            KaiFugo.Kanji.Strikethrough = 0
            KaiFugo.AN.FontName = gcFontGothic
            KaiFugo.AN.Style = 0
            KaiFugo.AN.UnderLine = 0
            KaiFugo.AN.Strikethrough = 0
            BuzaiFugo.Kanji.FontName = gcFontGothic           ' 部材符号表示
            BuzaiFugo.Kanji.Style = 0
            BuzaiFugo.Kanji.UnderLine = 0
            BuzaiFugo.Kanji.Strikethrough = 0
            BuzaiFugo.AN.FontName = gcFontGothic
            BuzaiFugo.AN.Style = 0
            BuzaiFugo.AN.UnderLine = 0
            BuzaiFugo.AN.Strikethrough = 0
            BuzaiSunpo.Kanji.FontName = gcFontGothic           ' 部材寸法表示
            BuzaiSunpo.Kanji.Style = 0
            BuzaiSunpo.Kanji.UnderLine = 0
            BuzaiSunpo.Kanji.Strikethrough = 0
            BuzaiSunpo.AN.FontName = gcFontGothic
            BuzaiSunpo.AN.Style = 0
            BuzaiSunpo.AN.UnderLine = 0
            BuzaiSunpo.AN.Strikethrough = 0
            BuzaiHyoji.Kanji.FontName = gcFontGothic           '　部材表示リスト
            BuzaiHyoji.Kanji.Style = 0
            BuzaiHyoji.Kanji.UnderLine = 0
            BuzaiHyoji.Kanji.Strikethrough = 0
            BuzaiHyoji.AN.FontName = gcFontGothic
            BuzaiHyoji.AN.Style = 0
            BuzaiHyoji.AN.UnderLine = 0
            BuzaiHyoji.AN.Strikethrough = 0
            ItemHyoji.Kanji.FontName = gcFontGothic           ' 項目表示リスト
            ItemHyoji.Kanji.Style = 0
            ItemHyoji.Kanji.UnderLine = 0
            ItemHyoji.Kanji.Strikethrough = 0
            ItemHyoji.AN.FontName = gcFontGothic
            ItemHyoji.AN.Style = 0
            ItemHyoji.AN.UnderLine = 0
            ItemHyoji.AN.Strikethrough = 0
            ' Comment is the last of the ten blocks; a category added to the fields above needs
            ' its own block here, or its font names stay empty strings.
            Comment.Kanji.FontName = gcFontGothic           ' コメント
            Comment.Kanji.Style = 0
            Comment.Kanji.UnderLine = 0
            Comment.Kanji.Strikethrough = 0
            Comment.AN.FontName = gcFontGothic
            Comment.AN.Style = 0
            Comment.AN.UnderLine = 0
            Comment.AN.Strikethrough = 0
        End Sub

        ''' <summary>
        ''' The copy carries TableId and all twenty font entries, each as a new object.
        ''' </summary>
        Public Function Clone() As ScadDwMfontxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMfontxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造漢字文字構造体
    ''' </summary>
    <Serializable> Public Class ScadDwMfontxItemxStructure
        ''' <summary>
        ''' FontName starts as an empty string; it holds a font only after an owner such as the
        ''' ScadDwMfontxStructure constructor assigns one.
        ''' </summary>
        Public FontName As String = ""
        ''' <summary>
        ''' Style, UnderLine and Strikethrough are plain integers with no range check here, so any
        ''' value assigned is stored as given.
        ''' </summary>
        Public Style As Integer = 0
        Public UnderLine As Integer = 0
        Public Strikethrough As Integer = 0

        Public Function Clone() As ScadDwMfontxItemxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMfontxItemxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造漢字と英数字構造体
    ''' </summary>
    <Serializable> Public Class ScadDwMfontxKanjiANxStructure
        ''' <summary>
        ''' Kanji and AN are distinct objects, so a category can use different font settings for its
        ''' two parts, and changing one never alters the other.
        ''' </summary>
        Public Kanji As New ScadDwMfontxItemxStructure
        Public AN As New ScadDwMfontxItemxStructure

        Public Function Clone() As ScadDwMfontxKanjiANxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMfontxKanjiANxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造間火打ち情報
    ''' </summary>
    <Serializable> Public Class ScadDwMichixStructure
        ''' <summary>
        ''' TableId defaults to 0 and is not touched by the constructor.
        ''' </summary>
        Public TableId As Integer = 0
        Public Fuse As New ScadDwMichixFusexStructure
        Public Axis As New ScadDwMichixJikuxStructure
        Public FuseColumn As New ScadDwMichixFuseColumnxStructure
        Public JikuDetail As New ScadDwMichixJikuDetailxStructure

        ''' <summary>
        ''' Seeds Yoko/Tate pairs for each view. Fuse splits the 開先 and 割付 entries into X and Y
        ''' pairs, GX and GY at 1.2/0.2 and WX and WY at 2.3/0.2, while Axis and JikuDetail use
        ''' single G and W entries. FuseColumn gets only its C pair, at 2.5/2.5.
        ''' </summary>
        Public Sub New()
            Fuse.F.Yoko = 2.5               ' 不通り - 梁せい上端（横）
            Fuse.F.Tate = 1                       ' 不通り - 梁せい上端（高）
            Fuse.C.Yoko = 0.5                ' 不通り - 梁中心（横）
            Fuse.C.Tate = 0.5                      ' 不通り - 梁中心（高）
            Fuse.GX.Yoko = 1.2                ' 不通り - 火打ち開先（横上）
            Fuse.GX.Tate = 0.2                      ' 不通り - 火打ち開先（横下）
            Fuse.GY.Yoko = 1.2                ' 不通り - 火打ち開先（高上）
            Fuse.GY.Tate = 0.2                      ' 不通り - 火打ち開先（高下）
            Fuse.WX.Yoko = 2.3              ' 不通り - 火打ち割付（横上）
            Fuse.WX.Tate = 0.2                    ' 不通り - 火打ち割付（横下）
            Fuse.WY.Yoko = 2.3              ' 不通り - 火打ち割付（高上）
            Fuse.WY.Tate = 0.2                    ' 不通り - 火打ち割付（高下）
            ' Axis and JikuDetail receive the same eight values, for example C at 2 and 1.2 and W
            ' at 2.3 and 2.3; both blocks must be edited to change a default for both views.
            Axis.F.Yoko = 2.5               ' 軸表示 - 梁せい上端（横）
            Axis.F.Tate = 1                       ' 軸表示 - 梁せい上端（高）
            Axis.C.Yoko = 2                  ' 軸表示 - 梁中心（横）
            Axis.C.Tate = 1.2                      ' 軸表示 - 梁中心（高）
            Axis.G.Yoko = 1.2                 ' 軸表示 - 開先形状（横）
            Axis.G.Tate = 0.2                       ' 軸表示 - 開先形状（高）
            Axis.W.Yoko = 2.3             ' 軸表示 - 割付表示（横）
            Axis.W.Tate = 2.3                   ' 軸表示 - 割付表示（高）
            ' FuseColumn.C is the only pair given for that view; its class has no other members.
            FuseColumn.C.Yoko = 2.5          ' 不通り柱脚 - 柱中心（横）
            FuseColumn.C.Tate = 2.5                ' 不通り柱脚 - 柱中心（高）
            JikuDetail.F.Yoko = 2.5         ' 軸詳細表示 - 梁せい上端（横）
            JikuDetail.F.Tate = 1                 ' 軸詳細表示 - 梁せい上端（高）
            JikuDetail.C.Yoko = 2            ' 軸詳細表示 - 梁中心（横）
            JikuDetail.C.Tate = 1.2                ' 軸詳細表示 - 梁中心（高）
            JikuDetail.G.Yoko = 1.2           ' 軸詳細表示 - 開先形状（横）
            JikuDetail.G.Tate = 0.2                 ' 軸詳細表示 - 開先形状（高）
            JikuDetail.W.Yoko = 2.3       ' 軸詳細表示 - 割付表示（横）
            JikuDetail.W.Tate = 2.3             ' 軸詳細表示 - 割付表示（高）
        End Sub

        Public Function Clone() As ScadDwMichixStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMichixStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造間火打ち項目情報
    ''' </summary>
    <Serializable> Public Class ScadDwMichixItemxStructure
        ''' <summary>
        ''' Both values start at 0.0, so a pair not set by the ScadDwMichixStructure constructor, or
        ''' created on its own, reads as zero in both directions.
        ''' </summary>
        Public Yoko As Double = 0.0
        Public Tate As Double = 0.0

        Public Function Clone() As ScadDwMichixItemxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMichixItemxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造間火打ち不通りデータ
    ''' </summary>
    <Serializable> Public Class ScadDwMichixFusexStructure
        ''' <summary>
        ''' F and C match the shape of the other view classes, while G and W appear here as X and Y
        ''' variants, giving six pairs instead of four.
        ''' </summary>
        Public F As New ScadDwMichixItemxStructure
        Public C As New ScadDwMichixItemxStructure
        Public GX As New ScadDwMichixItemxStructure
        Public GY As New ScadDwMichixItemxStructure
        Public WX As New ScadDwMichixItemxStructure
        Public WY As New ScadDwMichixItemxStructure

        Public Function Clone() As ScadDwMichixFusexStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMichixFusexStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造間火打ち軸一覧データ
    ''' </summary>
    <Serializable> Public Class ScadDwMichixJikuxStructure
        ''' <summary>
        ''' Same four member names as ScadDwMichixJikuDetailxStructure but a distinct type, so an
        ''' instance of one cannot be assigned to a field of the other; moving values between them
        ''' goes member by member.
        ''' </summary>
        Public F As New ScadDwMichixItemxStructure
        Public C As New ScadDwMichixItemxStructure
        Public G As New ScadDwMichixItemxStructure
        ''' <summary>
        ''' The member is named W here but W in ScadDwMichixJikuDetailxStructure. Code
        ''' copying between the two must map one name to the other by hand.
        ''' </summary>
        Public W As New ScadDwMichixItemxStructure

        Public Function Clone() As ScadDwMichixJikuxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMichixJikuxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造間火打ち不通り柱脚用データ
    ''' </summary>
    <Serializable> Public Class ScadDwMichixFuseColumnxStructure
        ''' <summary>
        ''' A single C pair, which the ScadDwMichixStructure constructor sets to 2.5 in both Yoko
        ''' and Tate.
        ''' </summary>
        Public C As New ScadDwMichixItemxStructure

        Public Function Clone() As ScadDwMichixFuseColumnxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMichixFuseColumnxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造間火打ち軸詳細用データ
    ''' </summary>
    <Serializable> Public Class ScadDwMichixJikuDetailxStructure
        ''' <summary>
        ''' Receives the same defaults as the Axis entry of ScadDwMichixStructure, yet remains a
        ''' separate object graph from it.
        ''' </summary>
        Public F As New ScadDwMichixItemxStructure
        Public C As New ScadDwMichixItemxStructure
        Public G As New ScadDwMichixItemxStructure
        Public W As New ScadDwMichixItemxStructure

        Public Function Clone() As ScadDwMichixJikuDetailxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMichixJikuDetailxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' SCADデータ構造スラブ情報
    ''' </summary>
    <Serializable> Public Class ScadDwMsltxStructure
        ''' <summary>
        ''' TableId defaults to 0, and SlitMark and FontName start as the shared constants
        ''' gcMarkSlab and gcFontGothic, so a new record carries a mark and font without further
        ''' setup.
        ''' </summary>
        Public TableId As Integer = 0
        Public SlitMark As String = gcMarkSlab                  ' 略号
        ''' <summary>
        ''' Default sizes 3.0 and 85.0; no range checks are applied to them here.
        ''' </summary>
        Public SizeTate As Double = 3.0
        Public SizeHi As Double = 85.0
        Public FontName As String = gcFontGothic                ' フォント名

        ''' <summary>
        ''' Style, UnderLine and Strikethrough are independent fields; setting one does not update
        ''' the others.
        ''' </summary>
        Public Style As Integer = 0                             ' 文字スタイル（太字:0　斜体:1　下線:2　打ち消し線:3）
        Public UnderLine As Integer = 0                         ' 下線（有：1、無：0）
        Public Strikethrough As Integer = 0                     ' 打ち消し線（有：1、無：0）

        Public Function Clone() As ScadDwMsltxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMsltxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' 2.0 - SCAD ROTデータ構造体
    ''' </summary>
    <Serializable> Public Class ScadDwMrotxStructure
        Public TableId As Integer = 0
        Public RotOnOff As Integer = 1              ' ROT出力（1:出力する　0:出力しない）

        ''' <summary>
        ''' RecNum starts at 1, matching the single area the constructor places in RotArea.
        ''' </summary>
        Public RecNum As Integer = 1
        ''' <summary>
        ''' RotArea(1) declares two slots, indexes 0 and 1; the constructor fills only index 1, so
        ''' index 0 holds Nothing in a new instance and any code reading it must allow for that.
        ''' </summary>
        Public RotArea(1) As ScadDwMrotAreaxStructure

        Public Sub New()
            ' Default range runs from 132.7 to 224.4, a span of 91.7 between EndAngle and
            ' StartAngle.
            RotArea(1) = New ScadDwMrotAreaxStructure(132.7, 224.4)
        End Sub

        ''' <summary>
        ''' The Nothing at index 0 is serialized as null and comes back as Nothing, so the copy
        ''' keeps the same array layout as the original.
        ''' </summary>
        Public Function Clone() As ScadDwMrotxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMrotxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' ROTデータ構造体::角度範囲
    ''' </summary>
    <Serializable> Public Class ScadDwMrotAreaxStructure
        ''' <summary>
        ''' Both angles default to 0.0 with the parameterless constructor, so StartAngle equals
        ''' EndAngle until set.
        ''' </summary>
        Public StartAngle As Double = 0.0
        Public EndAngle As Double = 0.0

        ''' <summary>
        ''' Declaring any constructor removes the implicit parameterless one in VB, so New
        ''' ScadDwMrotAreaxStructure() compiles only because of this empty declaration.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Stores SR as StartAngle and ER as EndAngle unchanged, with no check that SR is below ER
        ''' and no normalization of either value.
        ''' </summary>
        Public Sub New(SR As Double, ER As Double)
            StartAngle = SR
            EndAngle = ER
        End Sub

        Public Function Clone() As ScadDwMrotAreaxStructure
            Using memStream As MemoryStream = New MemoryStream()
                Dim binaryFormatter As BinaryFormatter = New BinaryFormatter()
                binaryFormatter.Serialize(memStream, Me)
                memStream.Position = 0
                Return CType(binaryFormatter.Deserialize(memStream), ScadDwMrotAreaxStructure)
            End Using
        End Function
    End Class

#End Region

End Class
