' Checks arrays of steel girder section records and brace section records row by row, collecting
' error and warning texts in a ReturnMessage and a per-row severity code in ErrorNo. Both checks
' skip index 0 and walk rows 1 to UBound. For each row they test the symbol, the section shape and
' its dimensions, and look up the material number in a material table that is loaded once before
' the loop. The girder check also compares each symbol with a reference list chosen by the kind of
' row 1. The brace check adds a symbol length limit and a pairwise duplicate-symbol pass after the
' loop. Each check returns 0 when nothing was reported, 1 for warnings only, 2 for errors only and
' 3 for both.
Option Strict Off
Option Explicit On

Imports SBIMtool.FileFormat

Partial Public Class DataCheck
    ''' <summary>
    ''' データチェック(SBBSGSTA)（JSON版）
    ''' </summary>
    ''' <param name="SBBSGSTA"></param>
    ''' <param name="ErrorNo"></param>
    ''' <returns></returns>
    ''' <remarks>0:ok 1:warn 2:err 3:最後にErrかあってWanあり </remarks>
    Public Shared Function CheckSBBSGSta(
ByVal SBBSGSTA As SBBSGSTAxStructure(),
Optional ByRef ErrorNo As Integer() = Nothing,
Optional ByRef ResMessage As ReturnMessage = Nothing,
Optional ByVal RefFlag As Boolean = False
) As Integer

        ' ResMessage is always replaced with a fresh instance, so anything the caller passed in is
        ' dropped and the result reflects only this call. ErrorNo is sized to match the input only
        ' when it is absent. A passed-in array is written to but not cleared, so rows without
        ' findings keep their prior values.
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(SBBSGSTA))

        Dim ResFlag As Integer '返り値フラグ
        Dim JobDb As New DB(BasicTool.JobFile, "")

        Dim FugoCollection As New List(Of String)
        Dim FugoIndexCollection As New List(Of Integer)

        Dim i As Integer
        Dim j As Integer
        Dim SS As String

        Dim SYU As Integer = 1
        SS = ""
        ' An array holding only the unused slot 0 has no rows, so the function returns 0 without
        ' loading any reference data.
        If UBound(SBBSGSTA) = 0 Then
            ResFlag = 0
        Else
            '梁符号のマクロでのKINDの判定は"KIND1"or"KIND2"
            '梁符号のJSONでのKINDの判定は"普通"or"ブレース"

            '2020/6/8 KIND比較文字列を"普通"or"ブレース"から梁符号のDicに入っている”文字列”に変更してみる

            If SBBSGSTA(1).KIND = KindName_GirderNormal Then
                ' The KIND of row 1 picks the reference list used for every row: 1 for ordinary
                ' girders, 2 for braces. If KIND matches neither, SYU stays 1 and SS stays empty,
                ' so the not-in-list warning names no list.
                SYU = 1
                SS = GirderFugoName
            ElseIf SBBSGSTA(1).KIND = KindName_GirderBrace Then
                SYU = 2
                SS = GirderBraceFugoName
            End If

            ' ShapeKeiArray lists the accepted section shapes. BunruiArray lists the accepted TYP
            ' category strings, and a TYP outside it raises only a warning.
            Dim ShapeKeiArray As String() = {KindName_H, KindName_BOX, KindName_P, KindName_T, KindName_L}
            Dim BunruiArray As String() = {"鉄骨大梁(H形鋼)", "鉄骨大梁(角形鋼管)", "鉄骨大梁(鋼管)", "鉄骨大梁(T形鋼)", "鉄骨大梁(L形鋼)"}
            Dim FKOZAI() As KOZAIxStructure = Nothing

            '断面形状、高さ、幅、腹板、フランジ、R（曲げ半径）、基準法
            Dim KEI As String
            Dim HH As Double
            Dim BB As Double
            Dim TW As Double
            Dim TF As Double
            Dim RR As Double
            Dim MM As Integer
            Dim SN As String
            Dim BN As Integer
            Dim BKEI As Integer

            Dim WarnFlag As Boolean
            Dim ErrFlag As Boolean

            'ループの中でJOBファイルを頻繁に読まないように先に読んでおく
            Dim SBBAK(0) As GGGSTAxStructure
            SBBAK(0) = New GGGSTAxStructure

            ' SBBAK and FKOZAI are filled once here, before the row loop, and both are then
            ' searched from index 1 upward for each row.
            JobDb.ReadBBBSTA(SYU, SBBAK, GG.SetGGGFileMode)
            JobDb.ReadKOZAI(FKOZAI)

            For i = 1 To UBound(SBBSGSTA)
                WarnFlag = False
                ErrFlag = False

                ' With RefFlag set, the empty-symbol error is skipped and the symbol is not
                ' gathered.
                If Not RefFlag Then
                    'SBBSGSTA(i).Fugoが空欄の場合にエラーとする
                    If SBBSGSTA(i).Fugo = "" Then
                        ResMessage.AddError(MsgNo(59) & i & MsgNo(60))
                        ErrFlag = True
                    End If

                    FugoCollection.Add(SBBSGSTA(i).Fugo)
                    FugoIndexCollection.Add(i)
                End If

                '記号が梁符号リストに含まれるか
                For j = 1 To UBound(SBBAK)
                    If SBBAK(j).Fugo = SBBSGSTA(i).Fugo Then Exit For
                Next
                ' When the search finishes without Exit For, j ends at UBound+1. For example, with
                ' three listed symbols and no match, j is 4, which is greater than 3, so the row
                ' gets a warning rather than an error.
                If j > UBound(SBBAK) Then
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(40) & SBBSGSTA(i).Fugo & MsgNo(41) & SS & MsgNo(42))
                    WarnFlag = True
                End If

                ' An unknown shape is an error and skips the dimension test below, because the
                ' required dimensions depend on the shape.
                If Not ShapeKeiArray.Contains(SBBSGSTA(i).Shape.KEI) Then
                    ResMessage.AddError(MsgNo(59) & i & MsgNo(61))
                    ErrFlag = True
                Else
                    KEI = ""
                    HH = 0.0#
                    BB = 0.0#
                    TW = 0.0#
                    TF = 0.0#
                    RR = 0.0#

                    KEI = SBBSGSTA(i).Shape.KEI
                    HH = SBBSGSTA(i).Shape.HH
                    BB = SBBSGSTA(i).Shape.BB
                    TW = SBBSGSTA(i).Shape.TW
                    TF = SBBSGSTA(i).Shape.TF
                    RR = SBBSGSTA(i).Shape.RR
                    MM = SBBSGSTA(i).Shape.MM
                    SN = ""
                    ' H, BOX and P shapes need nonzero H, B, tw and tf and a non-negative r, while
                    ' T and L shapes skip the r test. An r of zero is accepted for every shape.
                    Select Case KEI
                        Case KindName_H, KindName_BOX, KindName_P
                            If HH = 0 Then SN = SN & "、H"
                            If BB = 0 Then SN = SN & "、B"
                            If TW = 0 Then SN = SN & "、tw"
                            If TF = 0 Then SN = SN & "、tf"
                            If RR < 0 Then SN = SN & "、r"
                        Case KindName_T, KindName_L
                            If HH = 0 Then SN = SN & "、H"
                            If BB = 0 Then SN = SN & "、B"
                            If TW = 0 Then SN = SN & "、tw"
                            If TF = 0 Then SN = SN & "、tf"
                    End Select
                    If Not SN = "" Then
                        ' Each missing item adds a leading 、 separator that Substring(1) strips.
                        ' For example, HH=0 and TF=0 build 、H、tf, which is reported as H、tf.
                        ResMessage.AddError(MsgNo(59) & i & MsgNo(62) & SN.Substring(1) & MsgNo(33))
                        ErrFlag = True
                    End If
                End If

                '鉄骨材料の単位重量がわかるか
                Dim MMFlag As Boolean = False
                ' A material number with no entry in the table from index 1 on, including when the
                ' table is empty, gives only a warning.
                For j = 1 To UBound(FKOZAI)
                    If FKOZAI(j).MM = MM Then
                        MMFlag = True
                        Exit For
                    End If
                Next
                If Not MMFlag Then
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(63))
                    WarnFlag = True
                End If

                If Not BunruiArray.Contains(SBBSGSTA(i).TYP) Then
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(64))
                    WarnFlag = True
                End If

                '保有耐力横補剛情報
                BN = SBBSGSTA(i).BN
                BKEI = SBBSGSTA(i).BKEI
                Dim BND As Double = SBBSGSTA(i).BND
                SN = ""
                ' Lateral bracing data only raise warnings. A zero count or zero method is flagged
                ' as missing, but an interval of zero passes and only a negative interval is
                ' flagged.
                If BN = 0 Then SN = SN & "、補剛数"
                If BKEI = 0 Then SN = SN & "、補剛方法"
                If BND < 0.0# Then SN = SN & "、補剛間隔"

                If Not [SN] = "" Then
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(65) & SN.Substring(1) & MsgNo(33))
                    WarnFlag = True
                End If

                '○補正筋コンクリート強度
                '○補正筋鉄骨強度
                If SBBSGSTA(i).T1 < 0 Then
                    ' T1, T2 and PIT are checked for sign only, so zero passes and a negative
                    ' value is a warning.
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(66))
                    WarnFlag = True
                End If

                '○補正筋長期許容応力度
                If SBBSGSTA(i).T2 < 0 Then
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(67))
                    WarnFlag = True
                End If

                '有効率
                If SBBSGSTA(i).PIT < 0.0# Then
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(68))
                    WarnFlag = True
                End If

                ' The error code is assigned after the warning code, so a row with both ends at 2.
                If WarnFlag Then ErrorNo(i) = 1
                If ErrFlag Then ErrorNo(i) = 2
            Next

            ' The result comes from the message counts over all rows, not from ErrorNo: 0 for
            ' none, 1 for warnings only, 2 for errors only, 3 for both.
            If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
                ResFlag = 1
            ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
                ResFlag = 2
            ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
                ResFlag = 3
            Else
                ResFlag = 0
            End If
        End If

        Return ResFlag
    End Function

    ''' <summary>
    ''' データチェック(BRACSta)
    ''' </summary>
    ''' <param name="BRACSta"></param>
    ''' <param name="ErrorNo"></param>
    ''' <returns></returns>
    ''' <remarks>0:ok 1:warn 2:err 3:最後にErrかあってWanあり </remarks>
    Public Shared Function CheckBRCSta(
ByVal BRACSta As BRACSTAxStructure(),
Optional ByRef ErrorNo As Integer() = Nothing,
Optional ByRef ResMessage As ReturnMessage = Nothing,
Optional ByVal RefFlag As Boolean = False
) As Integer

        ' ResMessage and ErrorNo are handled as in the girder check. An input with only slot 0
        ' skips the loop and returns 0.
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(BRACSta))

        Dim ResFlag As Integer '返り値フラグ
        Dim JobDb As New DB(BasicTool.JobFile, "")

        'ブレース断面タイプ
        Dim ShapeKeiArray As New List(Of String)

        Dim FKOZAI() As KOZAIxStructure = Nothing

        Dim FugoArray As New List(Of String)
        Dim FugoIndexArray As New List(Of Integer)

        ' With the development flag off, eleven shapes are accepted. With it on,
        ' KindName_RECTANGLE and KindName_RoundPipeColumnCFT are added, giving thirteen.
        If BasicTool.DevelopmentFlag.BeamBraceKozaiTypeAdded = False Then
            ShapeKeiArray.AddRange(New String() {KindName_L,
                                                 KouzaiTypeName_T,
                                                 KouzaiTypeName_RECTANGLE,
                                                 KouzaiTypeName_BOX,
                                                 KouzaiTypeName_H,
                                                 KouzaiTypeName_P,
                                                 KindName_H,
                                                 KindName_T,
                                                 KouzaiTypeNameBCR_Square,
                                                 KindName_RoundPipeColumn,
                                                 KindName_SquarePipeColumn})
        Else
            ShapeKeiArray.AddRange(New String() {KindName_L,
                                                 KouzaiTypeName_T,
                                                 KouzaiTypeName_RECTANGLE,
                                                 KouzaiTypeName_BOX,
                                                 KouzaiTypeName_H,
                                                 KouzaiTypeName_P,
                                                 KindName_H,
                                                 KindName_RECTANGLE,
                                                 KindName_T,
                                                 KouzaiTypeNameBCR_Square,
                                                 KindName_RoundPipeColumn,
                                                 KindName_SquarePipeColumn,
                                                 KindName_RoundPipeColumnCFT})
        End If

        JobDb.ReadKOZAI(FKOZAI)

        For i As Integer = 1 To UBound(BRACSta)
            Dim WarnFlag As Boolean = False
            Dim ErrFlag As Boolean = False

            ' Symbols are gathered with their row numbers for the duplicate pass only when RefFlag
            ' is off, so reference input is never checked for duplicates.
            If Not RefFlag Then
                'BRACSta(i).Fugoが空欄の場合にエラーとする
                If BRACSta(i).Fugo = "" Then
                    ResMessage.AddError(MsgNo(59) & i & MsgNo(60))
                    ErrFlag = True
                End If

                FugoArray.Add(BRACSta(i).Fugo)
                FugoIndexArray.Add(i)
            End If

            ' Symbols longer than 32 characters are errors, and the limit is written into the
            ' message.
            If BRACSta(i).Fugo.Length > 32 Then
                ResMessage.AddError(MsgNo(59) & i & MsgNo(69) & 32 & MsgNo(70))
                ErrFlag = True
            End If

            '断面形状あり？
            If Not ShapeKeiArray.Contains(BRACSta(i).Shape.KEI) Then
                ' Unlike the girder check, an unlisted shape does not stop the dimension test
                ' below, which then falls through to Case Else.
                ResMessage.AddError(MsgNo(59) & i & MsgNo(18))
                ErrFlag = True
            End If

            Dim KEI As String = BRACSta(i).Shape.KEI
            Dim P1 As Double = BRACSta(i).Shape.P1
            Dim P2 As Double = BRACSta(i).Shape.P2
            Dim P3 As Double = BRACSta(i).Shape.P3
            Dim P4 As Double = BRACSta(i).Shape.P4
            Dim P5 As Double
            Dim MM As Double

            P5 = BRACSta(i).Shape.P5
            MM = BRACSta(i).Shape.MM

            Dim Msg2 As String = ""

            ' The required parameters depend on the shape. H and rectangle need P1 to P4 nonzero
            ' and P5, reported as Rx, non-negative. Round pipes need P1 and P2, BCR square only
            ' P1, and square pipe, H and P types P1 to P3. Every other shape, including unlisted
            ' ones, needs P1 to P4.
            Select Case KEI
                Case KindName_H, KindName_RECTANGLE
                    If P1 = 0 Then Msg2 = Msg2 & "、P1"
                    If P2 = 0 Then Msg2 = Msg2 & "、P2"
                    If P3 = 0 Then Msg2 = Msg2 & "、P3"
                    If P4 = 0 Then Msg2 = Msg2 & "、P4"
                    If P5 < 0 Then Msg2 = Msg2 & "、Rx"
                Case KindName_RoundPipeColumn, KindName_RoundPipeColumnCFT
                    If P1 = 0 Then Msg2 = Msg2 & "、P1"
                    If P2 = 0 Then Msg2 = Msg2 & "、P2"
                Case KouzaiTypeNameBCR_Square
                    If P1 = 0 Then Msg2 = Msg2 & "、P1"
                Case KindName_SquarePipeColumn, KouzaiTypeName_H, KouzaiTypeName_P
                    If P1 = 0 Then Msg2 = Msg2 & "、P1"
                    If P2 = 0 Then Msg2 = Msg2 & "、P2"
                    If P3 = 0 Then Msg2 = Msg2 & "、P3"
                Case Else
                    If P1 = 0 Then Msg2 = Msg2 & "、P1"
                    If P2 = 0 Then Msg2 = Msg2 & "、P2"
                    If P3 = 0 Then Msg2 = Msg2 & "、P3"
                    If P4 = 0 Then Msg2 = Msg2 & "、P4"
            End Select

            If Msg2 <> "" Then
                ' As in the girder check, the leading separator is stripped before the missing
                ' names are joined into one error.
                ResMessage.AddError(MsgNo(59) & i & MsgNo(71) & Msg2.Substring(1) & MsgNo(33))
                ErrFlag = True
            End If

            '鉄骨材料の単位重量がわかるか
            If KEI <> "" Then
                ' The material lookup is skipped for an empty shape, which has already raised the
                ' shape error. A miss here is a warning.
                Dim MMFlag As Boolean = False

                For j As Integer = 1 To UBound(FKOZAI)
                    If FKOZAI(j).MM = MM Then
                        MMFlag = True
                        Exit For
                    End If
                Next

                If Not MMFlag Then
                    ResMessage.AddWarning(MsgNo(59) & i & MsgNo(50))
                    WarnFlag = True
                End If
            End If

            If WarnFlag Then ErrorNo(i) = 1
            If ErrFlag Then ErrorNo(i) = 2
        Next

        Dim err_ As New List(Of String)
        ' Every pair of gathered symbols is compared once. Both rows of a match are forced to 2,
        ' overriding warnings, and err_ limits each symbol to one message. For example, rows 2, 5
        ' and 7 all using B1 set ErrorNo at 2, 5 and 7 and add a single error.
        For i As Integer = 0 To FugoArray.Count - 2
            For ii As Integer = i + 1 To FugoArray.Count - 1
                If FugoArray(i) = FugoArray(ii) Then
                    ErrorNo(FugoIndexArray(i)) = 2
                    ErrorNo(FugoIndexArray(ii)) = 2
                    If Not err_.Contains(FugoArray(i)) Then
                        err_.Add(FugoArray(i))
                        ResMessage.AddError(MsgNo(42) & FugoArray(i) & MsgNo(43))
                    End If
                End If
            Next
        Next

        ' The flag is computed after the duplicate pass, so duplicate errors count toward the
        ' result.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            ResFlag = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            ResFlag = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            ResFlag = 3
        Else
            ResFlag = 0
        End If

        Return ResFlag
    End Function

End Class
