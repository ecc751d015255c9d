' Holds table and setting records as serializable classes nested in the partial FileFormat class.
' They cover H, channel and angle section rows, material, plate and rebar-length tables, joint
' dimension rows, and drawing text sizes with hole-mark shapes. Most tables pair a "Ctrl" header
' class (TblID, TableName, UseFlag) with an array of row objects, and the header's constructor
' seeds that array with one default row. Each class has a Clone that writes itself through a
' BinaryFormatter into a MemoryStream, rewinds, and reads a new graph back, so arrays and nested
' rows are duplicated rather than shared. Because BinaryFormatter needs it, every type reached
' from a cloned object's fields must carry Serializable for that copy to complete.
Option Explicit On
Partial Public Class FileFormat

    '2017/02/17 --------------------------------------------------------------------->
    'sim データモーデル改造

    Partial Public Class TblConvComnxStructure
        '柱継手変換法情報 | ------------------------------------------------------------------->

        Public GGGHaraOnOff As Integer = 1
        ''' <summary>
        ''' Each of the four joint-position arrays is paired with an Integer switch that starts at
        ''' 1. Each array starts with one element: New HarakinxStructure(0) gives an upper bound of
        ''' 0, and the initializer fills that slot, so index 0 is usable right after construction.
        ''' </summary>
        Public GGGHara() As HarakinxStructure = New HarakinxStructure(0) {New HarakinxStructure}   '高加工費梁継手位置切り変更

        Public FGGHaraOnOff As Integer = 1
        Public FGGHara() As HarakinxStructure = New HarakinxStructure(0) {New HarakinxStructure}   '普通高力梁継手位置切り変更

        Public BBBHaraOnOff As Integer = 1
        Public BBBHara() As HarakinxStructure = New HarakinxStructure(0) {New HarakinxStructure}   '普通梁継手位置切り変更

        Public FBBHaraOnOff As Integer = 1
        Public FBBHara() As HarakinxStructure = New HarakinxStructure(0) {New HarakinxStructure}   '角形鋼管梁継手位置切り変更

        ''' <summary>
        ''' TblConvComnxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As TblConvComnxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ' Serialize leaves the stream positioned after the last byte written, so it has to
                ' be rewound to 0 before Deserialize reads from it. Otherwise Deserialize starts
                ' at the end of the stream and fails.
                ms.Position = 0
                ' Assigning to the function name sets the return value, and the Using block still
                ' disposes the MemoryStream when it exits.
                Clone = CType(bf.Deserialize(ms), TblConvComnxStructure)
            End Using
        End Function

        ''' <summary>
        ''' One row of joint-position data, with defaults of 0, 0 and an empty string, so a row made
        ''' with no arguments never holds a Nothing string.
        ''' </summary>
        <System.Serializable()> Public Class HarakinxStructure
            Public DD As Double = 0
            Public HARD As Integer = 0
            Public HARK As String = ""

            ''' <summary>
            ''' Once the three-argument overload exists, VB no longer supplies an implicit
            ''' parameterless constructor. This empty one is what lets the initializers New
            ''' HarakinxStructure at the four array fields above compile.
            ''' </summary>
            Public Sub New()
            End Sub

            ''' <summary>
            ''' Arguments map by position: HariD to DD, Dan to HARD, Kei to HARK.
            ''' </summary>
            Public Sub New(ByVal HariD As Double, ByVal Dan As Integer, ByVal Kei As String)
                DD = HariD
                HARD = Dan
                HARK = Kei
            End Sub
        End Class
    End Class
    '2017.02.15 ADD SIMデータモデル<---------------------------------------------

    '2015/12/07 作図・見積範囲 ----------------------------------------------------------->
    <System.Serializable()> Public Class DataCheckxStructure
        '作図・見積範囲 | ------------------------------------------------------------------------->
        Public CheckExport As Integer = 1    '---外部入出力---0:not Export, 1:Export
        Public Check3D As Integer = 1   '------３D-----------0:not 3D, 1:3D
        Public CheckDraw As Integer = 1   '----断面図--------0:not Draw, 1:Draw
        Public CheckEstm As Integer = 1    '---部材表--------0:部材表, 1:詳細設計

        ''' <summary>
        ''' The formatter writes the four Integer flags into the stream and reads them back into a
        ''' separate instance. With only value fields here, the result matches a member-wise copy,
        ''' and changing one object's flags leaves the other's alone.
        ''' </summary>
        Public Function Clone() As DataCheckxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), DataCheckxStructure)
            End Using
        End Function
    End Class
    '2015/12/07 作図・見積範囲 -----------------------------------------------------------<

    '2017.03.22 ADD SIMデータモデル ---------------start
    <System.Serializable()> Public Class RolHCtrlxStructure
        ''' <summary>
        ''' TblID, TableName and UseFlag make up the header repeated on every Ctrl class in this
        ''' file. UseFlag is a String, and the only value the shown code gives it is an empty
        ''' string.
        ''' </summary>
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        ''' <summary>
        ''' Row array for this table. The constructor leaves it with exactly one element, index 0.
        ''' </summary>
        Public TblRolH() As RolHxStructure

        '2017/02/23 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            ' ReDim TblRolH(0) creates a one-element array whose slot is Nothing. The next line
            ' fills it, so code reading TblRolH(0) straight after construction gets zeroed values
            ' instead of a null reference.
            ReDim TblRolH(0)
            TblRolH(0) = New RolHxStructure
        End Sub
        '2017/02/23 -----------------------------------------------------------<

        ''' <summary>
        ''' RolHCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RolHCtrlxStructure
            ' The serialized graph includes the TblRolH array and every RolHxStructure in it. The
            ' copy therefore gets its own rows, and editing copy.TblRolH(0).KEI leaves the
            ' original's row unchanged.
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), RolHCtrlxStructure)
            End Using
        End Function
    End Class


    ''' <summary>
    ''' A single table row of one String, five Doubles and one Integer. The constructor sets them
    ''' all explicitly, and KEI becomes an empty string rather than Nothing.
    ''' </summary>
    <System.Serializable()> Public Class RolHxStructure
        Public KEI As String
        Public HH As Double
        Public BB As Double
        Public TW As Double
        Public TF As Double
        Public RR As Double
        Public Category As Integer

        '2017/02/23 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            KEI = ""
            HH = 0
            BB = 0
            TW = 0
            TF = 0
            RR = 0
            Category = 0
        End Sub
        '2017/02/23 -----------------------------------------------------------<
        ''' <summary>
        ''' RolHxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RolHxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), RolHxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Same header-plus-rows shape as RolHCtrlxStructure, but the rows are BldHxStructure, with a
    ''' TblBldH array seeded the same way.
    ''' </summary>
    <System.Serializable()> Public Class BldHCtrlxStructure
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        Public TblBldH() As BldHxStructure

        '2017/02/23 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            ' One-element array, filled on the next line so that index 0 is never Nothing after
            ' construction.
            ReDim TblBldH(0)
            TblBldH(0) = New BldHxStructure
        End Sub
        '2017/02/23 -----------------------------------------------------------<
        ''' <summary>
        ''' BldHCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As BldHCtrlxStructure
            ' The copy includes the TblBldH array and each row it holds, so the copy and the
            ' original share no row objects.
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), BldHCtrlxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Same layout as RolHxStructure apart from the HH and BB names, and the same zero
    ''' defaults.
    ''' </summary>
    <System.Serializable()> Public Class BldHxStructure
        ''' <summary>
        ''' Field for field, this matches RolHxStructure except that the fifth Double is named
        ''' RootRadius where RolHxStructure names it RR. Code that moves values between the two
        ''' types has to map that field by name.
        ''' </summary>
        Public KEI As String
        Public HH As Double
        Public BB As Double
        Public TW As Double
        Public TF As Double
        Public RootRadius As Double
        Public Category As Integer

        '2017/02/23 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            KEI = ""
            HH = 0
            BB = 0
            TW = 0
            TF = 0
            RootRadius = 0
            Category = 0
        End Sub
        '2017/02/23 -----------------------------------------------------------<
        ''' <summary>
        ''' BldHxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As BldHxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), BldHxStructure)
            End Using
        End Function
    End Class
    '2017.03.22 ADD SIMデータモデル ---------------end


    <System.Serializable()> Public Class RolCCtrlxStructure
        ''' <summary>
        ''' Same header-plus-rows pattern as the H tables, except that the constructor takes its
        ''' initial TableName from Queries.SqlQueryText.DefaultTableName() instead of an empty
        ''' string.
        ''' </summary>
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        Public TblRolC() As RolCxStructure

        '2017/02/15 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            TblID = 0
            ' The initial table name depends on the shared query helper, so a change there changes
            ' the name every new RolCCtrlxStructure starts with.
            TableName = Queries.SqlQueryText.DefaultTableName()
            UseFlag = ""
            ReDim TblRolC(0)
            ' One default channel row, so TblRolC(0) exists right after construction.
            TblRolC(0) = New RolCxStructure
        End Sub
        '2017/02/15 -----------------------------------------------------------<

        ''' <summary>
        ''' RolCCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RolCCtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                ' Deserializing builds a new TblRolC array and a new RolCxStructure for each
                ' element, and each copied row keeps the Designation string it held when cloned.
                Clone = CType(bf.Deserialize(ms), RolCCtrlxStructure)
            End Using
        End Function
    End Class


    ''' <summary>
    ''' A channel-style row with eight fields. Designation is filled by a query helper, and all
    ''' numeric fields start at 0.
    ''' </summary>
    <System.Serializable()> Public Class RolCxStructure
        Public Designation As String
        Public Depth As Double
        Public Width10 As Double
        Public FlangeThickness As Double
        Public WebThickness As Double
        Public RootRadius As Double
        Public ToeRadius As Double
        Public Category As Integer

        '2017/02/15 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            ' Designation comes from Queries.SqlQueryText.ChannelDesignation() rather than a
            ' literal, and both constructors use the same call.
            Designation = Queries.SqlQueryText.ChannelDesignation()
            Depth = 0
            Width10 = 0
            FlangeThickness = 0
            WebThickness = 0
            RootRadius = 0
            ToeRadius = 0
            Category = 0
        End Sub

        ''' <summary>
        ''' Arguments map by position to Depth, Width10, FlangeThickness, WebThickness, RootRadius
        ''' and ToeRadius, and Category is fixed at 0. The two Integers and four Singles widen to
        ''' Double on assignment. For example, (150, 75, 6.5F, 10F, 10F, 5F) stores Depth 150.0,
        ''' Width10 75.0 and FlangeThickness 6.5. A Single such as 0.1F widens to about
        ''' 0.100000001490116, not 0.1.
        ''' </summary>
        Public Sub New(ByVal ParaAA As Integer, ByVal ParaBB As Integer, ByVal ParaT1 As Single, ByVal ParaT2 As Single, ByVal ParaR1 As Single, ByVal ParaR2 As Single)
            Designation = Queries.SqlQueryText.ChannelDesignation()
            Depth = ParaAA
            Width10 = ParaBB
            FlangeThickness = ParaT1
            WebThickness = ParaT2
            RootRadius = ParaR1
            ToeRadius = ParaR2
            Category = 0
        End Sub
        '2017/02/15 -----------------------------------------------------------<

        ''' <summary>
        ''' RolCxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RolCxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), RolCxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Angle table header. Like RolCCtrlxStructure, its initial TableName comes from
    ''' DefaultTableName() and it starts with one default row.
    ''' </summary>
    <System.Serializable()> Public Class RolLCtrlxStructure
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        Public TblRolL() As RolLxStructure

        '2017/02/23 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            TblID = 0
            TableName = Queries.SqlQueryText.DefaultTableName()
            UseFlag = ""
            ReDim TblRolL(0)
            ' Fills the single slot created by ReDim so that TblRolL(0) is never Nothing after
            ' construction.
            TblRolL(0) = New RolLxStructure
        End Sub
        '2017/02/23 -----------------------------------------------------------<

        ''' <summary>
        ''' RolLCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RolLCtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), RolLCtrlxStructure)
            End Using
        End Function
    End Class
    ''' <summary>
    ''' An angle-style row: the Designation string, five Doubles for the leg and radius dimensions,
    ''' and an Integer Category.
    ''' </summary>
    <System.Serializable()> Public Class RolLxStructure
        Public Designation As String
        Public LegLength As Double
        Public LegWidth As Double
        Public Thickness As Double
        Public RootRadius As Double
        Public ToeRadius As Double
        Public Category As Integer

        '2017/02/23 ----------------------------------------------------------->
        '                               シムデータモデル追加
        Public Sub New()
            ' Designation is set from Queries.SqlQueryText.AngleDesignation() by both
            ' constructors.
            Designation = Queries.SqlQueryText.AngleDesignation()
            LegLength = 0
            LegWidth = 0
            Thickness = 0
            RootRadius = 0
            ToeRadius = 0
            Category = 0
        End Sub

        ''' <summary>
        ''' Arguments map in order to LegLength, LegWidth, Thickness, RootRadius and ToeRadius.
        ''' Category is not assigned, so it keeps the Integer default of 0, the same value the
        ''' parameterless constructor gives it. For example, (65, 65, 6F, 8.5F, 4F) stores LegLength
        ''' 65.0, LegWidth 65.0 and Thickness 6.0.
        ''' </summary>
        Public Sub New(ByVal ParaAA As Integer, ByVal ParaBB As Integer, ByVal ParaTT As Single, ByVal ParaR1 As Single, ByVal ParaR2 As Single)
            Designation = Queries.SqlQueryText.AngleDesignation()
            LegLength = ParaAA
            LegWidth = ParaBB
            Thickness = ParaTT
            RootRadius = ParaR1
            ToeRadius = ParaR2
        End Sub
        '2017/02/23 -----------------------------------------------------------<

        ''' <summary>
        ''' RolLxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RolLxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), RolLxStructure)
            End Using
        End Function
    End Class


    '2017.02.23 ADD SIMデータモデル
    <System.Serializable()> Public Class MateFcCtrlxStructure
        ''' <summary>
        ''' Unlike the other Ctrl classes, this one holds a single MATESTDxStructure rather than an
        ''' array of rows.
        ''' </summary>
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        Public MateFC As MATESTDxStructure

        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            ' MateFC is never Nothing after construction. Because Clone serializes the whole
            ' graph, copying works only if MATESTDxStructure is itself marked Serializable.
            MateFC = New MATESTDxStructure
        End Sub

        ''' <summary>
        ''' MateFcCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As MateFcCtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), MateFcCtrlxStructure)
            End Using
        End Function
    End Class

    '2017.02.23 ADD SIMデータモデル
    <System.Serializable()> Public Class MateTkCtrlxStructure
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        ''' <summary>
        ''' Array of MATETKSTDxStructure rows, seeded with one element by the constructor.
        ''' </summary>
        Public MateTKStd() As MATETKSTDxStructure

        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            ' ReDim gives upper bound 0, and the next line fills that slot so that MateTKStd(0)
            ' can be read at once.
            ReDim MateTKStd(0)
            MateTKStd(0) = New MATETKSTDxStructure
        End Sub

        ''' <summary>
        ''' MateTkCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As MateTkCtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), MateTkCtrlxStructure)
            End Using
        End Function
    End Class
    ''' <summary>
    ''' Rebar-length table header. Besides the usual three header fields it has the La2010 switch,
    ''' and its rows are RebarL1L2xStructure.
    ''' </summary>
    <System.Serializable()> Public Class RebarL1L2CtrlxStructure                 '2012/03/02
        Public TblID As Integer                                                 'テーブル番号:整数
        Public TableName As String                                              'テーブルの説明(日本語)
        Public UseFlag As String                                                'テーブルの使用.
        Public La2010 As Integer                                                'データ保存 0:H9.5 1:2010
        Public TblRebarL1L2() As RebarL1L2xStructure

        '2017/02/25 ------------------------------------------------------------
        '                       シムデータモデル追加
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            La2010 = 0
            ' One default row. Because that row's constructor also fills its nested arrays, a new
            ' header is usable down to TblRebarL1L2(0).LevelSpecs(1).
            ReDim TblRebarL1L2(0)
            TblRebarL1L2(0) = New RebarL1L2xStructure
        End Sub
        '2017/02/25 ------------------------------------------------------------<
        ''' <summary>
        ''' RebarL1L2CtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RebarL1L2CtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), RebarL1L2CtrlxStructure)
            End Using
        End Function

    End Class

    ''' <summary>
    ''' One rebar-length row: two concrete strengths, the BarMate string array, and two LevelSpecs
    ''' entries that each hold a full set of L values.
    ''' </summary>
    <System.Serializable()> Public Class RebarL1L2xStructure                     '2012/03/02
        Public ConcreteStrength1 As Double                                      '旧コンクリート強度treebcut2で使用
        Public ConcreteStrength2 As Double                                      '新コンクリート強度treebcut2で使用
        Public BarMate() As String                                              '主筋の種類
        ''' <summary>
        ''' Declaring LevelSpecs(1) gives indices 0 and 1, two elements, but both start as Nothing
        ''' until the constructor assigns them.
        ''' </summary>
        Public LevelSpecs(1) As L123xStructure                                  'L1,L2,L3を格納

        '2017/02/25 ------------------------------------------------------------
        '                       シムデータモデル追加
        Public Sub New()
            ConcreteStrength1 = 0
            ConcreteStrength2 = 0
            ' ReDim BarMate(5) gives six slots, 0 to 5, and only 1 to 5 are set to empty strings
            ' below. BarMate(0) stays Nothing, so a loop starting at 0 meets a null string.
            ReDim BarMate(5)
            BarMate(1) = ""
            BarMate(2) = ""
            BarMate(3) = ""
            BarMate(4) = ""
            BarMate(5) = ""
            ' Both LevelSpecs entries are created here. Without these lines, reading
            ' LevelSpecs(0).L1 would throw a NullReferenceException.
            LevelSpecs(0) = New L123xStructure
            LevelSpecs(1) = New L123xStructure
        End Sub
        '2017/02/25 ------------------------------------------------------------<
        ''' <summary>
        ''' RebarL1L2xStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As RebarL1L2xStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                ' Nested L123xStructure objects have no Clone of their own. They are copied here
                ' because they are part of this row's serialized graph.
                Clone = CType(bf.Deserialize(ms), RebarL1L2xStructure)
            End Using
        End Function

        ''' <summary>
        ''' Nested type, referred to from outside as RebarL1L2xStructure.L123xStructure. Of its
        ''' eight fields, L3Sm and L3Vm are Double and the other six are Integer, and the
        ''' constructor sets every one to 0.
        ''' </summary>
        <System.Serializable()> Public Class L123xStructure
            Public L1 As Integer
            Public L2 As Integer
            Public L3B As Integer
            Public L3Sd As Integer
            Public L3Sm As Double
            Public L2V As Integer
            Public L3Vd As Integer
            Public L3Vm As Double
            '2017/02/25 ------------------------------------------------------------
            '                       シムデータモデル追加
            Public Sub New()
                L1 = 0
                L2 = 0
                L3B = 0
                L3Sd = 0
                L3Sm = 0
                L2V = 0
                L3Vd = 0
                L3Vm = 0
            End Sub
            '2017/02/25 ------------------------------------------------------------<
        End Class
    End Class

    ''' <summary>
    ''' Plate table header, seeded with one TkPlatexStructure row like the other Ctrl classes.
    ''' </summary>
    <System.Serializable()> Public Class TkPlateCtrlxStructure
        Public TblID As Integer
        Public TableName As String
        Public UseFlag As String
        Public TblTkPlate() As TkPlatexStructure

        '2017/02/27 ------------------------------------------------------------
        '                       シムデータモデル追加
        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            ReDim TblTkPlate(0)
            ' Without this assignment, TblTkPlate(0) would be Nothing after the ReDim above.
            TblTkPlate(0) = New TkPlatexStructure
        End Sub
        '2017/02/27 ------------------------------------------------------------<

        ''' <summary>
        ''' TkPlateCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As TkPlateCtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), TkPlateCtrlxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Plate row of nine Doubles. Designation is a Double here, while most other row types in this
    ''' file use a String Designation, so lookups on it compare numbers, not text.
    ''' </summary>
    <System.Serializable()> Public Class TkPlatexStructure
        Public Designation As Double
        Public RootRadius As Double
        Public Width16 As Double
        Public Clearance4 As Double
        Public Thickness As Double
        Public StraightLength As Double
        Public StraightNetLength As Double
        Public TotalLength As Double
        Public TotalNetLength As Double

        '2017/02/23 ------------------------------------------------------------
        '                       シムデータモデル追加
        Public Sub New()
            Designation = 0
            RootRadius = 0
            Width16 = 0
            Clearance4 = 0
            Thickness = 0
            StraightLength = 0
            StraightNetLength = 0
            TotalLength = 0
            TotalNetLength = 0
        End Sub
        '2017/02/23 ------------------------------------------------------------<
        ''' <summary>
        ''' TkPlatexStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As TkPlatexStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), TkPlatexStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A joint dimension row of 21 fields. Five of them are Integer (BoltK, RowCount, ColumnCount,
    ''' WeldColumnCount, WeldRowCount), and the rest, including PitchCount, are Double.
    ''' </summary>
    <System.Serializable()> Public Class CG400490520xStructure '2012/06/20                                             '柱継手変換法情報
        Public Height6 As Double
        Public Width3 As Double
        Public WebThickness As Double
        Public FlangeThickness As Double
        Public BoltK As Integer
        Public RowCount As Integer
        Public ColumnCount As Integer
        Public EdgeDistance1 As Double
        Public EdgeDistance2 As Double
        Public OuterAnchorDepth As Double
        Public OuterAnchorLength As Double
        Public InnerAnchorDepth As Double
        Public InnerAnchorHeight As Double
        Public WeldColumnCount As Integer
        Public WeldRowCount As Integer
        Public PitchCount As Double
        Public WeldA As Double
        Public WeldHeight As Double
        Public WeldLength As Double
        Public FlangeKnee As Double
        Public WebKnee As Double

        '2017/02/27 ------------------------------------------------------------
        '                           シムデータモデル追加
        Public Sub New()
            Height6 = 0
            Width3 = 0
            WebThickness = 0
            FlangeThickness = 0
            BoltK = 0
            RowCount = 0
            ColumnCount = 0
            EdgeDistance1 = 0
            EdgeDistance2 = 0
            OuterAnchorDepth = 0
            OuterAnchorLength = 0
            InnerAnchorDepth = 0
            InnerAnchorHeight = 0
            WeldColumnCount = 0
            WeldRowCount = 0
            PitchCount = 0
            WeldA = 0
            WeldHeight = 0
            WeldLength = 0
            FlangeKnee = 0
            WebKnee = 0
        End Sub

        ''' <summary>
        ''' The parameters follow the field declaration order one to one. Note the pairing: vNf goes
        ''' to RowCount and vMf to ColumnCount, while vmW goes to WeldColumnCount and vnW to
        ''' WeldRowCount. So the m and n letters swap between the bolt pair and the weld pair, and
        ''' callers must pass arguments by position, not by letter.
        ''' </summary>
        Public Sub New(ByVal vHH As Double, _
                           ByVal vBB As Double, _
                           ByVal vTW As Double, _
                           ByVal vTF As Double, _
                           ByVal vM As Integer, _
                           ByVal vNf As Integer, _
                           ByVal vMf As Integer, _
                           ByVal vg1 As Double, _
                           ByVal vg2 As Double, _
                           ByVal vOA As Double, _
                           ByVal vOL As Double, _
                           ByVal vIA As Double, _
                           ByVal vIH As Double, _
                           ByVal vmW As Integer, _
                           ByVal vnW As Integer, _
                           ByVal vPc As Double, _
                           ByVal vWA As Double, _
                           ByVal vWH As Double, _
                           ByVal vWL As Double, _
                           ByVal vFK As Double, _
                           ByVal vWK As Double)
            Height6 = vHH
            Width3 = vBB
            WebThickness = vTW
            FlangeThickness = vTF
            BoltK = vM
            RowCount = vNf
            ColumnCount = vMf
            EdgeDistance1 = vg1
            EdgeDistance2 = vg2
            OuterAnchorDepth = vOA
            OuterAnchorLength = vOL
            InnerAnchorDepth = vIA
            InnerAnchorHeight = vIH
            WeldColumnCount = vmW
            WeldRowCount = vnW
            PitchCount = vPc
            WeldA = vWA
            WeldHeight = vWH
            WeldLength = vWL
            FlangeKnee = vFK
            WebKnee = vWK
        End Sub
        '2017/02/27 ------------------------------------------------------------<

        ''' <summary>
        ''' CG400490520xStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As CG400490520xStructure
            ' A flat row of value fields, so the serialized copy is equivalent to copying each of
            ' the 21 fields.
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), CG400490520xStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Same shape as the first part of RebarL1L2xStructure: two strengths, named Fc1 and Fc2 here,
    ''' the same BarMate array, and a single Integer BarLength in place of the LevelSpecs array.
    ''' </summary>
    <System.Serializable()> Public Class BarLAxStructure                        '2012/08/08 RebarL1L2CtrlxStructureから　『 MM　Ver1010』を削除した
        Public Fc1 As Double                                                    '旧コンクリート強度treebcut2で使用
        Public Fc2 As Double                                                    '新コンクリート強度treebcut2で使用
        Public BarMate() As String                                              '主筋の種類
        Public BarLength As Integer                                             'データ保存 0:H9.5 1:2010    2012/02/23
        '2017/02/25 ------------------------------------------------------------
        '                       シムデータモデル追加

        Public Sub New()
            Fc1 = 0
            Fc2 = 0
            ' Six slots, 0 to 5, with only 1 to 5 set to empty strings, so BarMate(0) stays
            ' Nothing here too.
            ReDim BarMate(5)
            BarMate(1) = ""
            BarMate(2) = ""
            BarMate(3) = ""
            BarMate(4) = ""
            BarMate(5) = ""
            BarLength = 0
        End Sub
        '2017/02/25 ------------------------------------------------------------<
        ''' <summary>
        ''' BarLAxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As BarLAxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), BarLAxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' A section row of one String and five Doubles, all set to empty or 0 by the constructor.
    ''' </summary>
    <System.Serializable()> Public Class HYsteelxStructure                       '2012/09/22 Add
        Public Designation As String
        Public Height10 As Double
        Public Width9 As Double
        Public WebThickness As Double
        Public FlangeThickness As Double
        Public RootRadius As Double

        '2017/02/24 ----------------------------------------------------------->
        Public Sub New()
            Designation = ""
            Height10 = 0
            Width9 = 0
            WebThickness = 0
            FlangeThickness = 0
            RootRadius = 0

        End Sub
        '2017/02/24 -----------------------------------------------------------<

        ''' <summary>
        ''' HYsteelxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As HYsteelxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), HYsteelxStructure)
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Same six-field shape as HYsteelxStructure under different names: WallThickness and
    ''' CornerRadius take the places of WebThickness and RootRadius.
    ''' </summary>
    <System.Serializable()> Public Class SHsteelxStructure                       '2012/09/22 Add
        Public Designation As String
        Public Height13 As Double
        Public Width13 As Double
        Public WallThickness As Double
        Public FlangeThickness As Double
        Public CornerRadius As Double

        '2017/02/14 ----------------------------------------------------------->
        Public Sub New()
            Designation = ""
            Height13 = 0
            Width13 = 0
            WallThickness = 0
            FlangeThickness = 0
            CornerRadius = 0

        End Sub
        '2017/02/14 -----------------------------------------------------------<

        ''' <summary>
        ''' SHsteelxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As SHsteelxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), SHsteelxStructure)
            End Using
        End Function
    End Class


    '---表示用文字情報---Str---------------------------------------------------------------------------2012/8/01追加

#Region "見積用表示文字情報 StructureExtension"

    '============================================================================--見積用文字コントロール構造体
    <System.Serializable()> Public Class EstMojiCtrlxStructure
        ''' <summary>
        ''' Text-settings header. It holds one EstMojixStructure instead of an array of rows.
        ''' </summary>
        Public TblID As Integer                             ' テーブル番号:整数
        Public TableName As String                          ' テーブルの説明(日本語)
        Public UseFlag As String                            ' テーブルの使用
        Public Moji As EstMojixStructure

        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            Moji = New EstMojixStructure
        End Sub

        ''' <summary>
        ''' Sets the header from the arguments. Moji is still built with the parameterless
        ''' EstMojixStructure constructor, so it gets an empty FontName and HoopStpSizeRatio 90, not
        ''' the 100 the font-name overload would set.
        ''' </summary>
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TblID = no
            TableName = TblName
            UseFlag = use
            Moji = New EstMojixStructure
        End Sub

        ''' <summary>
        ''' EstMojiCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As EstMojiCtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), EstMojiCtrlxStructure)
            End Using
        End Function
    End Class

    '============================================================================--見積用文字構造体
    <System.Serializable()> Public Class EstMojixStructure
        ''' <summary>
        ''' Drawing text settings: a font name, seven text heights and two hole-mark settings.
        ''' </summary>
        Public FontName As String                           ' フォント名称
        Public MHTitle As Double                            ' 文字高さ[TITLE]             2013/10/25 Update
        Public MHScale As Double                            ' 文字高さ[SCALE]             2013/10/25 Update
        Public KanjiHeight As Double                        ' 文字高さ[回り番号]
        Public SymbolHeight As Double                       ' 文字高さ[符号]
        Public MHSunpo As Double                            ' 文字高さ[寸法]
        Public MHItem As Double                             ' 文字高さ[項目]
        Public MHValue As Double                            ' 文字高さ[数値]
        Public HoopStpSizeRatio As Double                   ' さく孔径サイズ比率　2015.06.25 Add
        Public HoopStpMarkType As Integer                   ' さく孔定着形状タイプ　2016.07.14 

        ''' <summary>
        ''' Defaults: title 4, scale 3.5, and every other height 3. HoopStpSizeRatio starts at 90
        ''' here.
        ''' </summary>
        Public Sub New()
            FontName = ""
            MHTitle = 4
            MHScale = 3.5
            KanjiHeight = 3
            SymbolHeight = 3
            MHSunpo = 3
            MHItem = 3
            MHValue = 3
            HoopStpSizeRatio = 90           '2015.07.08
            HoopStpMarkType = 1             '2016.07.14   デフォルトは旧型　左右一体型
        End Sub

        ''' <summary>
        ''' Differs from the parameterless constructor only in FontName and HoopStpSizeRatio. New
        ''' EstMojixStructure(name) yields a ratio of 100, while New EstMojixStructure() yields 90,
        ''' so the overload chosen changes that default.
        ''' </summary>
        Public Sub New(ByVal FntName As String)
            FontName = FntName
            MHTitle = 4
            MHScale = 3.5
            KanjiHeight = 3
            SymbolHeight = 3
            MHSunpo = 3
            MHItem = 3
            MHValue = 3
            HoopStpSizeRatio = 100          '2015.06.25
            HoopStpMarkType = 1             '2016.07.14  デフォルトは旧型　左右一体型
        End Sub

        ''' <summary>
        ''' EstMojixStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As EstMojixStructure
            ' All fields are values or strings, so the copy needs no extra handling for nested
            ' objects.
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), EstMojixStructure)
            End Using
        End Function
    End Class

#End Region


#Region "スプライス孔記号定義情報 StructureExtension 2014/02/20"

    '************************************************************************************
    '　　　　　　　　　←--さく孔　H---→
    '               ....
    '         OX :  BH|  :(OY≒BW)
    '          ,-----------
    '        BW|   ○   |
    '          |　　       |
    '   ← OX →'-----------'
    '
    '   ・円　孔径LD　は、さく孔寸法とイコール
    '************************************************************************************

    '============================================================================--スプライス孔記号定義情報（円）構造体コントロール
    <System.Serializable()> Public Class EstTmarkCtrlxStructure
        ''' <summary>
        ''' Header for the hole-mark definitions, holding an array of EstTmarkxStructure entries in
        ''' Diameter.
        ''' </summary>
        Public TblID As Integer                             ' テーブル番号:整数
        Public TableName As String                          ' テーブルの説明(日本語)
        Public UseFlag As String                            ' テーブルの使用
        ''' <summary>
        ''' The second constructor does not assign TableVersion, so it keeps the Integer default of
        ''' 0, the same value the parameterless constructor gives it explicitly.
        ''' </summary>
        Public TableVersion As Integer                      ' 0:初期の定義   2014/05/24 データバージョンチェック時に使用

        Public Diameter() As EstTmarkxStructure             ' 部材外形断面構造体

        Public Sub New()
            TblID = 0
            TableName = ""
            UseFlag = ""
            TableVersion = 0
            ' One default mark definition, so Diameter(0) exists right after construction.
            ReDim Diameter(0)
            Diameter(0) = New EstTmarkxStructure
        End Sub

        ''' <summary>
        ''' Sets the header from the arguments and seeds Diameter exactly as the parameterless
        ''' constructor does.
        ''' </summary>
        Public Sub New(ByVal no As Integer, ByVal TblName As String, ByVal use As String)
            TblID = no
            TableName = TblName
            UseFlag = use
            ReDim Diameter(0)
            Diameter(0) = New EstTmarkxStructure
        End Sub

        ''' <summary>
        ''' EstTmarkCtrlxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As EstTmarkCtrlxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                ' Copies the Diameter array together with each mark's Line and Circle arrays, so
                ' shape edits on the copy stay separate from the original.
                Clone = CType(bf.Deserialize(ms), EstTmarkCtrlxStructure)
            End Using
        End Function
    End Class

    '============================================================================--スプライス孔記号定義情報（円）構造体
    <System.Serializable()> Public Class EstTmarkxStructure
        ''' <summary>
        ''' One hole-mark definition: a designation, a size and offset, and separate arrays of line
        ''' and arc elements that make up the symbol.
        ''' </summary>
        Public Designation As String                    ' 径
        Public DrawSize As Double                       ' 記号長　（当長さを２等分した半径とする）
        Public MarkOffset As Double                     ' 記号高さオフセット     Add 2014/5/12

        ''' <summary>
        ''' Every constructor gives Line and Circle one default element each. That default line runs
        ''' from (0,0) to (0,0), and the default arc has radius 0.
        ''' </summary>
        Public Line() As EstTmarkLinexStructure           ' ライン要素
        Public Circle() As EstTmarkCirclexStructure      ' 円弧要素

        Public CornerRemove As Integer                 ' CornerRemove    Add 2017/07/07

        ''' <summary>
        ''' DrawSize defaults to 1, the only non-zero numeric default in this class.
        ''' </summary>
        Public Sub New()
            Designation = ""
            DrawSize = 1
            MarkOffset = 0          ' Add 2014/5/12
            CornerRemove = 0        ' Add 2017/07/07
            ReDim Line(0)
            Line(0) = New EstTmarkLinexStructure
            ReDim Circle(0)
            Circle(0) = New EstTmarkCirclexStructure
        End Sub

        ''' <summary>
        ''' Leaves CornerRemove unassigned, so it keeps the Integer default of 0, the same as the
        ''' parameterless constructor. MarkOffset is set to 0 explicitly.
        ''' </summary>
        Public Sub New(ByVal Tkei As String, ByVal Size As Double)
            Designation = Tkei
            DrawSize = Size
            MarkOffset = 0          ' Add 2014/5/12
            ReDim Line(0)
            Line(0) = New EstTmarkLinexStructure
            ReDim Circle(0)
            Circle(0) = New EstTmarkCirclexStructure
        End Sub

        ''' <summary>
        ''' Like the two-argument overload but with an explicit offset. For example, ("D10", 6, 1.5)
        ''' stores DrawSize 6.0 and MarkOffset 1.5, and CornerRemove stays 0.
        ''' </summary>
        Public Sub New(ByVal Tkei As String, ByVal Size As Double, ByVal Offset As Double)
            Designation = Tkei
            DrawSize = Size
            MarkOffset = Offset
            ReDim Line(0)
            Line(0) = New EstTmarkLinexStructure
            ReDim Circle(0)
            Circle(0) = New EstTmarkCirclexStructure
        End Sub

        ''' <summary>
        ''' EstTmarkxStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As EstTmarkxStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                ' The copy carries both element arrays, so adding or changing lines on the copy
                ' leaves the original mark unchanged.
                Clone = CType(bf.Deserialize(ms), EstTmarkxStructure)
            End Using
        End Function
    End Class

    ' =========================================================================--ラインデータ
    <System.Serializable()> Public Class EstTmarkLinexStructure
        ''' <summary>
        ''' One straight segment of a mark, stored as start and end coordinates.
        ''' </summary>
        Public StartX As Double                          ' スタート座標Ｘ(Ｍｍ）
        Public StartY As Double                          ' スタート座標Ｙ(Ｍｍ）
        Public EndX As Double                            ' エンド座標Ｘ(Ｍｍ)
        Public EndY As Double                            ' エンド座標Ｙ（Ｍｍ）

        Public Sub New()
            StartX = 0
            StartY = 0
            EndX = 0
            EndY = 0
        End Sub

        ''' <summary>
        ''' Arguments map in order to StartX, StartY, EndX and EndY. For example, (0, -3, 0, 3)
        ''' stores a vertical segment 6 units long.
        ''' </summary>
        Public Sub New(ByVal xs As Double, ByVal ys As Double, ByVal xe As Double, ByVal ye As Double)
            StartX = xs
            StartY = ys
            EndX = xe
            EndY = ye
        End Sub

        ''' <summary>
        ''' EstTmarkLinexStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As EstTmarkLinexStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = CType(bf.Deserialize(ms), EstTmarkLinexStructure)
            End Using
        End Function
    End Class

    ' =====================================================================--円弧データ
    <System.Serializable()> Public Class EstTmarkCirclexStructure
        ''' <summary>
        ''' One arc or circle of a mark: a centre, a radius, and start and end angles.
        ''' </summary>
        Public CenterX As Double                        ' 中心座標Ｘ（ｍｍ）
        Public CenterY As Double                        ' 中心座標Ｙ（ｍｍ）

        Public Radius As Double                         ' 半径
        Public RotS As Double                           ' 開始角度（Ｄｅｇ）
        Public RotE As Double                           ' 終了角度（Ｄｅｇ）

        Public Sub New()
            CenterX = 0
            CenterY = 0
            Radius = 0
            RotS = 0
            RotE = 0
        End Sub

        ''' <summary>
        ''' Leaves RotS and RotE both at 0, so an element built this way has equal start and end
        ''' angles. Only the five-argument overload sets a span.
        ''' </summary>
        Public Sub New(ByVal xc As Double, ByVal yc As Double, ByVal rad As Double)
            CenterX = xc
            CenterY = yc
            Radius = rad
            RotS = 0
            RotE = 0
        End Sub

        ''' <summary>
        ''' Sets every field. For example, (0, 0, 5, 0, 90) stores radius 5 with RotS 0 and RotE 90.
        ''' </summary>
        Public Sub New(ByVal xc As Double, ByVal yc As Double, ByVal rad As Double, ByVal rs As Double, ByVal re As Double)
            CenterX = xc
            CenterY = yc
            Radius = rad
            RotS = rs
            RotE = re
        End Sub

        ''' <summary>
        ''' EstTmarkCirclexStructureのディープコピーを作る
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As EstTmarkCirclexStructure
            Using ms = New System.IO.MemoryStream()
                Dim bf = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                bf.Serialize(ms, Me)
                ms.Position = 0
                ' A flat set of Doubles, so the deserialized copy equals a field-by-field copy.
                Clone = CType(bf.Deserialize(ms), EstTmarkCirclexStructure)
            End Using
        End Function
    End Class

#End Region

End Class
