' Defines the serializable record classes nested in FileFormat that hold 3D view and edit
' settings, detail-drawing solids, plates and points, reference-drawing geometry grouped into
' layers, edit-history entries, column-base plate and bolt data, and wall and slab reinforcement
' table rows with their control records. Most top-level classes have a Clone that deep-copies the
' object by writing it into a MemoryStream with BinaryFormatter and reading it back. Every object
' reachable from a cloned instance must therefore be marked Serializable, and the nested helper
' classes carry the attribute for that reason. Array fields start as one-element arrays holding a
' default object, not as empty arrays or Nothing, so index 0 can be read on a fresh instance.
' Container records such as REFCTRLxStructure, REFLAYERxStructure and the table control classes
' own arrays of the smaller records, so one Clone of a container copies the whole tree beneath it.
Option Strict Off
Option Explicit On

Imports System.Math
Imports SCLib4
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Partial Public Class FileFormat

    '地象面
    Partial Public Class Detail3DKisoKuiSubxStructure
        ''' <summary>
        ''' Holds a vertex list, three coordinate triples, a radius and an angle. Unlike most
        ''' classes here it has no Clone, so a copy needs either its own serialization round trip or
        ''' a field-by-field copy. The Serializable attribute still lets it travel inside a larger
        ''' serialized graph.
        ''' </summary>
        <Serializable()> _
        Public Class Detail3DKisoKuiSubxBlock
            Public BzType As Integer = 0                       '部材種類
            Public Bui As Integer = 0                     'BuiNum
            Public Ltype As Integer = 0                     'LtypeNum
            Public PointNum As Integer = 0                  '頂点数
            ''' <summary>
            ''' Starts as a one-element array whose point has x, y and z all 0, so Points(0) is
            ''' readable before any data is loaded. Nothing in this class ties PointNum to
            ''' Points.Length, so a fresh object reports PointNum 0 while still holding one element.
            ''' </summary>
            Public Points() As Detail3DPointxStructure = {New Detail3DPointxStructure}  '頂点情報
            Public X1 As Double = 0.0
            Public Y1 As Double = 0.0
            Public Z1 As Double = 0.0
            Public X2 As Double = 0.0
            Public Y2 As Double = 0.0
            Public Z2 As Double = 0.0
            Public X3 As Double = 0.0
            Public Y3 As Double = 0.0
            Public Z3 As Double = 0.0
            Public R As Double = 0.0                        '半径
            Public Deg As Double = 0.0


        End Class
    End Class

    '概形図データ構造
    <Serializable()>
    Public Class Detail3DSolidxStructure
        Public PointNum As Integer = 0                  '頂点数
        Public PointFlag As Double = 0                  ' 0.3.1.4 ->1.5.10.11    0.2.1.3-> 0.2.5.6
        Public PointNot As Double = 0                  ' 0.3.1.4 ->1.5.10.11    0.2.1.3-> 0.2.5.6
        Public Points() As Detail3DPointxStructure = {New Detail3DPointxStructure}  '頂点情報
        ''' <summary>
        ''' Serialize writes this object together with its whole Points array, and Deserialize
        ''' builds new instances from the bytes. Editing a vertex of the copy therefore leaves the
        ''' original's vertices unchanged. The assignment of Nothing is only the starting return
        ''' value. If serialization throws, the exception leaves the method and no value is
        ''' returned.
        ''' </summary>
        Public Function Clone() As Detail3DSolidxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                ' Serialize leaves the stream position at the end of the written bytes. Without
                ' rewinding to 0, Deserialize would start reading at the end and throw an
                ' end-of-stream error instead of returning a copy.
                stream.Position = 0
                ' The rebuilt object has the runtime type of Me, so the cast succeeds even when Me
                ' is a derived class. The Using block disposes the stream only after the return
                ' value has been assigned.
                Clone = CType(Formatter.Deserialize(stream), Detail3DSolidxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' This point type is the vertex element shared by solids, plates and the KisoKui block. Its
    ''' Serializable attribute is what lets those owners' Clone methods serialize their Points
    ''' arrays.
    ''' </summary>
    <Serializable()>
    Public Class Detail3DPointxStructure
        Public x As Double = 0
        Public y As Double = 0
        Public z As Double = 0
        ''' <summary>
        ''' The empty constructor has to stay declared. Declaring the three-argument constructor
        ''' removes VB's implicit parameterless one, and initializers such as {New
        ''' Detail3DPointxStructure} depend on it to create a point at 0,0,0.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal px As Double, ByVal py As Double, ByVal pz As Double)
            x = px
            y = py
            z = pz
        End Sub
        ''' <summary>
        ''' This is the same serialize-and-read-back copy used by the other Clone methods. With only
        ''' three Doubles, it gives the same values as New Detail3DPointxStructure(x, y, z), at the
        ''' cost of a full serialization pass.
        ''' </summary>
        Public Function Clone() As Detail3DPointxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), Detail3DPointxStructure)
            End Using
        End Function

    End Class

    '詳細図内部板
    <Serializable()>
    Public Class Detail3DPlatexStructrue
        Public PosFlag As Integer = 0                       'おさえ位置フラグ
        Public Kei As String = ""                           '形状
        Public PlateSize As String = ""                     '形状寸法
        ''' <summary>
        ''' A new plate starts with PlateType 2, not 0, so code that creates plates and never sets
        ''' this field gets the value listed third in the comment.
        ''' </summary>
        Public PlateType As Integer = 2                     '板種類　0:BO ,1:SP ,2:TP ,　3:除去
        Public PointNum As Integer = 0                      '頂点数
        Public Points() As Detail3DPointxStructure = {New Detail3DPointxStructure}  '頂点情報

        ''' <summary>
        ''' The copy gets new strings and a new Points array with new point objects, so the copy's
        ''' vertices can be moved without touching the source plate.
        ''' </summary>
        Public Function Clone() As Detail3DPlatexStructrue
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), Detail3DPlatexStructrue)
            End Using
        End Function
    End Class

    ''' <summary>３Ｄ初期化情報構造体</summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class ViewSetxStructure
        Public LineID As Integer = 0                                  '色番号
        Public OnOff As Integer = 0
        Public Color As Integer = 0
        Public LineKind As Integer = 0
        Public LineWidth As Double = 0
        Public FillType As Integer = 0
        Public FontName As String = ""
        Public FontSize As Double = 0.0

        ''' <summary>
        ''' Every field is a value type or a string, so this round trip gives the same field values
        ''' a MemberwiseClone would.
        ''' </summary>
        Public Function Clone() As ViewSetxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), ViewSetxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Output and display settings for the 3D views. The ViewArea and ViewXs..ViewZe range fields
    ''' appear again with the same names in EDIT3DxStructure, but the two classes are not linked.
    ''' Copying settings between them has to be done field by field.
    ''' </summary>
    <Serializable()> _
    Public Class VIEW3DxStructure
        Public ViewApp As Integer = 1                     '表示方法　　==1:xvl   ==2:DXF  ==4:VRML
        Public ViewArea As Integer = 0                    '表示エレア　==0:選択  ==1:全体 ==2:範囲
        Public ViewXs As Integer = 0                      '表示範囲　Ｘ開始通り　１オリジン
        Public ViewXe As Integer = 0                      '表示範囲　Ｘ終了通り　１オリジン
        Public ViewYs As Integer = 0                      '表示範囲　Ｙ開始通り　１オリジン
        Public ViewYe As Integer = 0                      '表示範囲　Ｙ終了通り　１オリジン
        Public ViewZs As Integer = 0                      '表示範囲　Ｚ開始通り　１オリジン
        Public ViewZe As Integer = 0                      '表示範囲　Ｚ終了通り　１オリジン
        Public DrawFlagTori As Boolean = False            '鳥瞰表示
        Public DrawFlagRC As Boolean = True               'RC使用
        Public DrawFlagS As Boolean = True                'S使用
        Public DrawFlagTekkin As Boolean = False          '鉄筋使用
        Public DrawFlagPlateBolt As Boolean = False       'プレート・ボルト使用
        Public SegFlagRC As Boolean = False               'RC分割表示
        Public SegFlagS As Boolean = False           　   'S分解表示
        Public SegFlagTekkin As Boolean = False           '鉄筋分割表示
        Public DrawFlagSinTekkin As Boolean = True        '単線鉄筋表示
        Public UseFlagMechRebar As Boolean = False        '機械式定着鉄筋を設定する
        Public DrawFlagMechRebar As Boolean = True        '機械式定着鉄筋表示
        Public SegFlagPlateBolt As Boolean = False        'プレート・ボルト分割表示
        ''' <summary>
        ''' The three transparency fields are Doubles here with defaults 1.0, 0.7 and 0.7.
        ''' EDIT3DxStructure keeps its same-named fields as Integers defaulting to 255, so values
        ''' cannot be moved between the two classes unchanged.
        ''' </summary>
        Public TransparentRC As Double = 1.0              'RC透過率･･･×0.25で使用
        Public TransparentWall As Double = 0.7            '耐力壁透過率･･･乗算せず
        Public TransparentSlab As Double = 0.7            'スラブ透過率･･･乗算せず
        Public RateKui As Double = 5.0                    '杭表示倍率
        Public RateTekkin As Double = 1.0                 'RC鉄筋表示倍率
        Public XvlApp As String = ""                      'Xvl実行ファイル
        Public XvlCircleDiv As Integer = 16               'xvl円分割
        Public FileNameXVL As String = ""                 '出力ファイル
        Public FileNameVRML As String = ""                '出力ファイル
        Public FileNameSCviewer As String = ""            '出力ファイル
        Public FileName3DDXF As String = ""                '出力ファイル

        ''' <summary>
        ''' The fields are only value types and strings, so the copy is equal field by field.
        ''' Assigning a new file name to the copy does not change the original.
        ''' </summary>
        Public Function Clone() As VIEW3DxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), VIEW3DxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Settings for the 3D edit view. It holds two independent area selections: ViewArea with its
    ''' X/Y/Z range, and RebarViewArea with its own range. Changing one selection leaves the other
    ''' as it was.
    ''' </summary>
    <Serializable()> _
    Public Class EDIT3DxStructure
        Public ViewArea As Integer = 0                    '表示エレア　==0:選択  ==1:全体 ==2:範囲
        Public ViewXs As Integer = 0                      '表示範囲　Ｘ開始通り　１オリジン
        Public ViewXe As Integer = 0                      '表示範囲　Ｘ終了通り　１オリジン
        Public ViewYs As Integer = 0                      '表示範囲　Ｙ開始通り　１オリジン
        Public ViewYe As Integer = 0                      '表示範囲　Ｙ終了通り　１オリジン
        Public ViewZs As Integer = 0                      '表示範囲　Ｚ開始通り　１オリジン
        Public ViewZe As Integer = 0                      '表示範囲　Ｚ終了通り　１オリジン
        ''' <summary>
        ''' These are Integers defaulting to 255, unlike the Double transparency fields of
        ''' VIEW3DxStructure. A value read from one class must be converted before it is stored in
        ''' the other.
        ''' </summary>
        Public TransparentRC As Integer = 255             'RC透過率
        Public TransparentWall As Integer = 255           '耐力壁透過率
        Public TransparentSlab As Integer = 255           'スラブ透過率
        Public RebarFlag As Integer = 0                   '配筋表示 ==0:FALSE  ==1:TRUE 
        ''' <summary>
        ''' These seven Rebar fields mirror ViewArea..ViewZe but are stored separately. Code that
        ''' wants the rebar range to follow the display range has to copy the values itself.
        ''' </summary>
        Public RebarViewArea As Integer = 0               '配筋表示　範囲==0:選択  ==1:全体 ==2:範囲
        Public RebarViewXs As Integer = 0                 '配筋表示　範囲Ｘ開始通り　１オリジン
        Public RebarViewXe As Integer = 0                 '配筋表示　範囲Ｘ終了通り　１オリジン
        Public RebarViewYs As Integer = 0                 '配筋表示　範囲Ｙ開始通り　１オリジン
        Public RebarViewYe As Integer = 0                 '配筋表示　範囲Ｙ終了通り　１オリジン
        Public RebarViewZs As Integer = 0                 '配筋表示　範囲Ｚ開始通り　１オリジン
        Public RebarViewZe As Integer = 0                 '配筋表示　範囲Ｚ終了通り　１オリジン

        Public Function Clone() As EDIT3DxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), EDIT3DxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A reference line kept in 2D only, with no Z coordinate. Startless and Endless are separate
    ''' flags for the two ends, and both are False on a new line.
    ''' </summary>
    <Serializable()> _
    Public Class REFLINExStructure
        Public SX As Double = 0
        Public SY As Double = 0
        Public EX As Double = 0
        Public EY As Double = 0
        Public Startless As Boolean = False
        Public Endless As Boolean = False
        Public Function Clone() As REFLINExStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), REFLINExStructure)
            End Using
        End Function
    End Class

    <Serializable()> _
    Public Class REFCIRCLExStructure
        Public CX As Double = 0
        Public CY As Double = 0
        Public Radius As Double = 0
        ''' <summary>
        ''' The start and end angles are plain Doubles. Nothing in this class fixes their unit or
        ''' enforces an order between RotS and RotE.
        ''' </summary>
        Public RotS As Double = 0
        Public RotE As Double = 0
        Public Function Clone() As REFCIRCLExStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), REFCIRCLExStructure)
            End Using
        End Function
    End Class

    <Serializable()> _
    Public Class REFPOINTxStructure
        Public PX As Double = 0
        Public PY As Double = 0
        Public Function Clone() As REFPOINTxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), REFPOINTxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A text item placed at OX, OY with an Integer Osae code, a rotation and a height. A new
    ''' instance has empty text and zero height.
    ''' </summary>
    <Serializable()> _
    Public Class REFTEXTxStructure
        Public Text As String = ""
        Public OX As Double = 0
        Public OY As Double = 0
        Public Osae As Integer = 0
        Public Rot As Double = 0
        Public Height As Double = 0
        Public Function Clone() As REFTEXTxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), REFTEXTxStructure)
            End Using
        End Function
    End Class

    <Serializable()> _
    Public Class REFLAYERxStructure
        ''' <summary>
        ''' A layer groups the four kinds of reference geometry. Each array starts with one default
        ''' element: a line from 0,0 to 0,0, a zero-radius circle, a point at 0,0 and an empty text.
        ''' A layer with no loaded geometry still reports Length 1 for every array.
        ''' </summary>
        Public LayerName As String = ""
        Public DefaultOnOff As Boolean = True
        Public Line() As REFLINExStructure = {New REFLINExStructure}
        Public Circle() As REFCIRCLExStructure = {New REFCIRCLExStructure}
        Public Point() As REFPOINTxStructure = {New REFPOINTxStructure}
        Public Text() As REFTEXTxStructure = {New REFTEXTxStructure}
        ''' <summary>
        ''' All four element classes are Serializable, so this single call copies every line,
        ''' circle, point and text object in the layer.
        ''' </summary>
        Public Function Clone() As REFLAYERxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), REFLAYERxStructure)
            End Using
        End Function
    End Class

    <Serializable()> _
    Public Class REFCTRLxStructure
        Public RefID As Integer = 0
        Public Title As String = ""
        Public FrameKind As Integer = 0
        ''' <summary>
        ''' A reference drawing owns its layers through this array. REFCTRLxStructure.Clone
        ''' therefore copies the drawing, all its layers and all their geometry in one pass.
        ''' </summary>
        Public Layer() As REFLAYERxStructure = {New REFLAYERxStructure}
        Public Function Clone() As REFCTRLxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), REFCTRLxStructure)
            End Using
        End Function
    End Class

    <Serializable()> _
    Public Class REFVIEWxStructure
        Public FrameKind As Integer = 0
        Public FrameID1 As Integer = 0
        Public FrameID2 As Integer = 0
        ''' <summary>
        ''' ViewRefID and ViewLayer each start with one element, {0} and {""}, not as empty arrays.
        ''' This class does nothing to keep their lengths equal.
        ''' </summary>
        Public ViewRefID() As Integer = {0}
        Public ViewLayer() As String = {""}
        Public Function Clone() As REFVIEWxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), REFVIEWxStructure)
            End Using
        End Function
    End Class


    <Serializable()> _
    Public Class HISTORYINFOxStructure
        ''' <summary>
        ''' The entry's coordinates are Integers, while the update time and the old and new contents
        ''' are Strings. Ordering entries by UpdateDate therefore compares text unless the caller
        ''' parses it first.
        ''' </summary>
        Public GID As Integer = 0                       'GID
        Public STX As Integer = 0                       '開始座標Ｘ・・・進行方向（X方向）
        Public STY As Integer = 0                       '開始座標Ｙ・・・進行方向（Y方向）
        Public STZ As Integer = 0                       '開始座標Ｚ・・・進行方向（Z方向）
        Public ENX As Integer = 0                       '終端座標Ｘ・・・進行方向（X方向）
        Public ENY As Integer = 0                       '終端座標Ｙ・・・進行方向（Y方向）
        Public ENZ As Integer = 0                       '終端座標Ｚ・・・進行方向（Z方向）
        Public TableName As String = ""                 'DB テーブル名
        Public ColumnName As String = ""                'DB カラム名
        Public Comment As String = ""                   'DB コメント
        Public UpdateDate As String = ""                '更新日時
        Public NickName As String = ""                  '更新者ID
        Public PcName As String = ""                    '更新MachineName
        Public OldContents As String = ""               '旧内容
        Public NewContents As String = ""               '新内容
        Public Function Clone() As HISTORYINFOxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), HISTORYINFOxStructure)
            End Using
        End Function
    End Class

    'Ver23 柱脚ベースプレートデータ
    <Serializable()> _
    Public Class ColumnBasexStructure
        Public ProductName As String = "" '鉄骨製品
        Public ModelName As String = "" '鉄骨モデルクラス
        ''' <summary>
        ''' Plate and Bolt are created together with each new object, so they are not Nothing unless
        ''' a caller assigns Nothing. Clone copies both nested objects along with the two strings.
        ''' </summary>
        Public Plate As CBPSTAxPLATE = New CBPSTAxPLATE '基礎構造
        Public Bolt As CBPSTAxBOLT = New CBPSTAxBOLT '基礎構造
        Public Function Clone() As ColumnBasexStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), ColumnBasexStructure)
            End Using
        End Function

        ''' <summary>
        ''' This class must stay Serializable, because ColumnBasexStructure.Clone serializes the
        ''' Plate field and would throw a SerializationException otherwise.
        ''' </summary>
        <Serializable()> _
        Public Class CBPSTAxPLATE
            ''' <summary>
            ''' Type is a reserved word in VB, so the brackets are what allow it as a field name.
            ''' Callers still write .Type without brackets.
            ''' </summary>
            Public [Type] As String = "" 'ベースタイプk
            Public Bx As Double = 0
            Public By As Double = 0
            Public TT As Double = 0
            Public dx As Double = 0
            Public dy As Double = 0
            Public ex As Double = 0
            Public ey As Double = 0
            Public MM As String = "" '参考文献

        End Class

        ''' <summary>
        ''' This class must stay Serializable for the same reason as CBPSTAxPLATE: it is reached
        ''' through the Bolt field when the owner is cloned.
        ''' </summary>
        <Serializable()> _
        Public Class CBPSTAxBOLT
            Public ex1 As Double = 0
            Public ex2 As Double = 0
            Public ex3 As Double = 0
            Public ey1 As Double = 0
            Public ey2 As Double = 0
            Public ey3 As Double = 0
            Public AB As String = ""
            Public LL As Double = 0
            Public LT As Double = 0
            Public MM As String = "" '参考文献

        End Class

    End Class

    ''' <summary>Tbl.ACCESS構造体</summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Class TblAccessxStructure
        Public AppName As String = ""
        Public AppVersion As String = ""
        Public UpdateDateTime As String = ""
        Public UpDateUserName As String = ""
        Public TableVersion As Integer = 0
        Public Title As String = ""
        Public Comment As String = ""
        ''' <summary>
        ''' All fields are strings plus one Integer, so the copy is a plain field-by-field
        ''' duplicate.
        ''' </summary>
        Public Function Clone() As TblAccessxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), TblAccessxStructure)
            End Using
        End Function
    End Class

    '壁配筋集計表制御構造体
    <Serializable()> _
    Public Class TblWallHaikinCtrlxStructure
        Public TblID As Integer = 0                     'ID
        Public TableName As String = ""                 'データベース　Ｔ名
        Public UseFlag As String = ""                   'テーブル使用状況 "0" 未使用　"1"使用
        ''' <summary>
        ''' The row array starts with one default row, not empty. Creating it runs that row's field
        ''' initializers, including the call that sets OIB.
        ''' </summary>
        Public TblWallHaikin() As TblWallHaikinxStructure = {New TblWallHaikinxStructure}
        ''' <summary>
        ''' Copies the control fields together with every row and each row's nested rebar objects,
        ''' so the copy can be edited freely.
        ''' </summary>
        Public Function Clone() As TblWallHaikinCtrlxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), TblWallHaikinCtrlxStructure)
            End Using
        End Function
    End Class

    <Serializable()> _
    Public Class TblWallHaikinxStructure
        Public Fugo As String = "" '符号

        ''' <summary>
        ''' This initializer calls Queries.SqlQueryText.akz() every time an instance is constructed.
        ''' BinaryFormatter deserialization does not run field initializers, so a Clone keeps this
        ''' object's current OIB and does not call akz again.
        ''' </summary>
        Public OIB As String = Queries.SqlQueryText.akz()
        Public ATU As Double = 0
        Public JYU As Double = 0
        Public HTyp As String = ""

        '壁厚

        '配筋密度(cm2/m)
        Public TOTEK As WWWSTAxTEKIN = New WWWSTAxTEKIN '配筋密度(cm2/m)
        ''' <summary>
        ''' Each of these rebar fields gets its own new object. Changing one row's TOTEK.PIT
        ''' therefore affects no other field and no other row.
        ''' </summary>
        Public YOTEK As WWWSTAxTEKIN = New WWWSTAxTEKIN '配筋密度(cm2/m)
        Public TITEK As WWWSTAxTEKIN = New WWWSTAxTEKIN '配筋密度(cm2/m)
        Public YITEK As WWWSTAxTEKIN = New WWWSTAxTEKIN '配筋密度(cm2/m)
        Public OpenTTEK As WWWSTAxOPENTEK = New WWWSTAxOPENTEK '配筋密度(cm2/m)
        Public OpenYTEK As WWWSTAxOPENTEK = New WWWSTAxOPENTEK
        Public OpenNTEK As WWWSTAxOPENTEK = New WWWSTAxOPENTEK

        Public ActiveFlag As Integer = 0

        ''' <summary>
        ''' Both nested classes are Serializable because Clone reaches them through the seven rebar
        ''' fields.
        ''' </summary>
        <Serializable()> _
        Public Class WWWSTAxTEKIN
            Public KEI1 As String = ""
            Public KEI2 As String = ""
            Public PIT As Double = 0
        End Class
        <Serializable()> _
        Public Class WWWSTAxOPENTEK
            Public NUM As Integer = 0
            Public KEI As String = ""
        End Class
        ''' <summary>
        ''' One row's copy includes new instances of all seven nested rebar objects, so the copy
        ''' shares no references with the source row.
        ''' </summary>
        Public Function Clone() As TblWallHaikinxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), TblWallHaikinxStructure)
            End Using
        End Function
    End Class

    'スラブ配筋集計表制御構造体
    <Serializable()> _
    Public Class TblSlabHaikinCtrlxStructure
        Public TblID As Integer = 0                     'ID
        Public TableName As String = ""                 'データベース　Ｔ名
        Public UseFlag As String = ""                   'テーブル使用状況 "0" 未使用　"1"使用
        ''' <summary>
        ''' As in the wall control record, the array starts with one default slab row, so index 0
        ''' exists on a new control object.
        ''' </summary>
        Public TblSlabHaikin() As TblSlabHaikinxStructure = {New TblSlabHaikinxStructure}
        ''' <summary>
        ''' Copies the control fields and every slab row together with its twelve nested rebar
        ''' objects.
        ''' </summary>
        Public Function Clone() As TblSlabHaikinCtrlxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), TblSlabHaikinCtrlxStructure)
            End Using
        End Function
    End Class


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '               スラブ
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    <Serializable()> _
    Public Class TblSlabHaikinxStructure
        Public Fugo As String = "" '符号
        Public SYU As String = ""
        Public ATU As Double = 0
        Public JYU As Double = 0
        Public HTyp As String = ""

        '0306'
        Public HOKO As String = "" '梁の場合'

        '配筋密度(cm2/m)
        Public MEUTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'ME/TL上配筋(X方向) / 端部上配筋　 (X)
        ''' <summary>
        ''' Like MEUTEK above, each of the twelve SSSSTAxTEKIN fields gets its own instance. Editing
        ''' one, for example MEDTEK.PIT, leaves the other rebar fields unchanged.
        ''' </summary>
        Public MEDTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'ME/TL下配筋(X方向) / 端部下配筋　 (X)
        Public MCUTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN '中央上配筋(X方向) ' 0309
        Public MCDTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN '中央下配筋(X方向) ' 0309
        Public MAXUTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN '最大上配筋　　　 （小梁のみ）
        Public MAXDTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN '最大下配筋　　 （小梁のみ）

        Public SEUTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'SB上配筋　〃
        Public SEDTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'SB下配筋　〃
        Public SCUTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'SB上配筋　〃　0729
        Public SCDTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'SB下配筋　〃　0729
        Public SAYUTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'SB上配筋　〃
        Public SAYDTEK As SSSSTAxTEKIN = New SSSSTAxTEKIN 'SB下配筋　〃
        Public HN1ATU As Double = 0
        Public HN1LNG As Double = 0
        Public HN2ATU As Double = 0
        Public HN2LNG As Double = 0
        Public ActiveFlag As Integer = 0
        ''' <summary>
        ''' This class has the same three fields as WWWSTAxTEKIN but is a separate type. A wall
        ''' rebar object cannot be assigned to a slab field; the values have to be copied across one
        ''' field at a time.
        ''' </summary>
        <Serializable()> _
        Public Class SSSSTAxTEKIN '(X方向)
            Public KEI1 As String = ""
            Public KEI2 As String = ""
            Public PIT As Double = 0
        End Class
        ''' <summary>
        ''' The copy gets new instances of all twelve rebar objects, so no reference is shared with
        ''' the source row.
        ''' </summary>
        Public Function Clone() As TblSlabHaikinxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), TblSlabHaikinxStructure)
            End Using
        End Function
    End Class

    '共通制御構造体
    <Serializable()> _
    Public Class TblConvComnCtrlxStructure
        Public TblID As Integer = 0                     'ID
        Public TableName As String = ""                 'データベース　Ｔ名
        Public UseFlag As String = ""                   'テーブル使用状況 "0" 未使用　"1"使用
        ''' <summary>
        ''' Unlike the wall and slab control records, this holds a single object rather than an
        ''' array. Its class must stay Serializable for the Clone below to succeed.
        ''' </summary>
        Public TblConvComn As TblConvComnxStructure = New TblConvComnxStructure
        ''' <summary>
        ''' Copies the three control fields and the nested TblConvComn object, so changes to the
        ''' copy's common data do not reach the original.
        ''' </summary>
        Public Function Clone() As TblConvComnCtrlxStructure
            Clone = Nothing
            Using stream As New MemoryStream
                Dim Formatter As New BinaryFormatter
                Formatter.Serialize(stream, Me)
                stream.Position = 0
                Clone = CType(Formatter.Deserialize(stream), TblConvComnCtrlxStructure)
            End Using
        End Function

    End Class

    '共通インターフェース構造体
    <Serializable()> _
    Partial Public Class TblConvComnxStructure

    End Class

End Class
