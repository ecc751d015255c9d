' Validates the rows of a column-base joint table and collects Japanese-text errors and warnings
' for each row. Rows are checked one by one, from index 1 to the upper bound. Each row is checked
' for its symbol, its type code, the shape codes allowed for that type, the section dimensions and
' the material numbers. For types C, F and K, the flange and web joint data of each axis that has
' a shape is also checked. After all rows are done, a second pass flags rows that share the same
' symbol. The per-row outcome is recorded in ErrorNo and the overall outcome is returned as a
' code.
Option Strict Off
Option Explicit On
Partial Public Class DataCheck
    '柱脚II型の実務結果一覧表の検定項目(曲げ)
    Public Shared Function CheckCJJSta(ByVal CJJSta As FileFormat.CJJSTAxStructure(),
                    Optional ByRef ErrorNo As Integer() = Nothing,
                    Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing,
                    Optional RefFlag As Boolean = False) As Integer
        ' Checks rows 1 to UBound(CJJSta) of the column-base joint table; element 0 is never read.
        ' Errors and warnings go into a new ReturnMessage, so anything passed in through
        ' ResMessage is discarded. ErrorNo is written at the row index, so a passed array must
        ' have room for index UBound(CJJSta). Returns 0 when nothing was found, 1 for warnings
        ' only, 2 for errors only and 3 for both.
        ResMessage = New DataCheck.ReturnMessage
        ' When no array is passed in, it is sized so that index UBound(CJJSta) exists. Index 0
        ' stays unused, matching CJJSta(0). All entries start at 0, which stands for a row with no
        ' finding.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(CJJSta))
        Dim ret As Integer
        ' The DB object is opened on the current job file and is used below only to load the
        ' material table.
        Dim dbAccess As DB = New DB(BasicTool.JobFile, "")

        ' These are the accepted type codes. A row whose PAT is not in this list gets a single
        ' error, and its shape, dimension, material and joint checks are all skipped.
        Dim iList As New List(Of String)({di.RCDJ.C, di.RCDJ.D, di.RCDJ.E, di.RCDJ.K, di.RCDJ.F})
        ' These shape codes are accepted on a steel axis for types C, K and F. The constant C is
        ' used both as a type code and as a shape code.
        Dim kList As New List(Of String)({di.RCDJ.C, di.RCDJ.G, di.RCDJ.H, di.RCDJ.C_H})
        ' For type K, these shape codes pair with a kList code on the other axis.
        Dim jList As New List(Of String)({di.RCDJ.A, di.RCDJ.AW})
        ' The only shape code accepted for type D.
        Dim lList As New List(Of String)({di.RCDJ.D})
        ' The only shape code accepted for type E.
        Dim mList As New List(Of String)({di.RCDJ.E})

        ' ReadKOZAI fills this table. Each row's X and Y material numbers are searched in it,
        ' starting from index 1.
        Dim Material As FileFormat.KOZAIxStructure() = Nothing
        ' Holds the symbols collected for the duplicate pass at the end. Position k here matches
        ' position k in kouFugoList.
        Dim FugoList As New List(Of String)
        Dim LineList As New List(Of Integer)

        ' Holds the row number of each collected symbol, so that a duplicate found at list
        ' position k can be mapped back to ErrorNo(kouFugoList(k)).
        Dim kouFugoList As New List(Of Integer)

        dbAccess.ReadKOZAI(Material)

        ' Each row is judged on its own, and its findings are turned into ErrorNo(i) at the bottom
        ' of the loop. Duplicates across rows are handled only after the loop.
        For i = 1 To UBound(CJJSta)
            ' EFlag marks an error in this row and WFlag marks a warning. They are reset for every
            ' row.
            Dim EFlag As Boolean = False
            Dim WFlag As Boolean = False

            '符号
            If RefFlag = False Then
                ' With RefFlag False, an empty symbol is an error and every symbol is collected
                ' for the duplicate check. With RefFlag True, neither happens, so those rows may
                ' repeat symbols without complaint.
                If (CJJSta(i).Fugo = "") Then
                    ResMessage.AddError(di.ItemNo + CStr(i) + di.ComErr.NoDATA)
                    EFlag = True
                End If
                ' Empty symbols are collected too, so two rows with empty symbols also count as a
                ' duplicate pair in the final pass.
                FugoList.Add(CJJSta(i).Fugo)
                kouFugoList.Add(i)
            End If

            ' The 32-character limit is applied whatever RefFlag is. The number 32 is built into
            ' the message text as well.
            If CJJSta(i).Fugo.Length > 32 Then
                ResMessage.AddError(di.ItemNo + CStr(i) + di.MojiLengthNashi.MojiRDA + CStr(32) + di.MojiLengthNashi.MojiRDB)
                EFlag = True
            End If

            ' Every later check for the row sits in the Else branch, so an unknown type produces
            ' exactly one error for the row.
            If Not iList.Contains(CJJSta(i).PAT) Then
                '型式
                ResMessage.AddError(di.ItemNo + CStr(i) + di.RCDJ.SAT)
                EFlag = True
            Else

                ' These are local copies of both axes' shape records. Positions 1 to 5 hold HH,
                ' BB, TW, TF and RR, and position 6 holds the integer material number MM.
                Dim PAT As String = ""
                Dim XGrade As String = ""
                Dim YGrade As String = ""

                Dim Xa1 As Double = 0
                Dim Xa2 As Double = 0
                Dim Xa3 As Double = 0
                Dim Xa4 As Double = 0
                Dim Xa5 As Double = 0
                Dim Xa6 As Integer = 0

                Dim Ya1 As Double = 0
                Dim Ya2 As Double = 0
                Dim Ya3 As Double = 0
                Dim Ya4 As Double = 0
                Dim Ya5 As Double = 0
                Dim Ya6 As Integer = 0


                PAT = CJJSta(i).PAT

                ' An empty shape code means the axis has no section. Many of the checks below are
                ' skipped for such an axis.
                XGrade = CJJSta(i).XShape.KEI
                Xa1 = CJJSta(i).XShape.HH
                Xa2 = CJJSta(i).XShape.BB
                Xa3 = CJJSta(i).XShape.TW
                Xa4 = CJJSta(i).XShape.TF
                Xa5 = CJJSta(i).XShape.RR
                Xa6 = CJJSta(i).XShape.MM

                YGrade = CJJSta(i).YShape.KEI
                Ya1 = CJJSta(i).YShape.HH
                Ya2 = CJJSta(i).YShape.BB
                Ya3 = CJJSta(i).YShape.TW
                Ya4 = CJJSta(i).YShape.TF
                Ya5 = CJJSta(i).YShape.RR
                Ya6 = CJJSta(i).YShape.MM

                ' The type decides which shape codes each axis may carry. Each branch reports at
                ' most one shape error per row.
                Select Case PAT
                    ' Type C needs only one steel axis. X is checked if it is filled; otherwise Y
                    ' is checked. When X is filled, Y is not examined at all. If both are empty,
                    ' GisouFE2 is reported.
                    Case di.RCDJ.C
                        If (XGrade <> "") Then
                            If kList.Contains(XGrade) = False Then
                                '形状記号
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE)
                                EFlag = True
                            End If
                        ElseIf YGrade <> "" Then
                            If kList.Contains(YGrade) = False Then
                                '形状記号
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFF)
                                EFlag = True
                            End If
                        Else
                            '形状記号
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE2)
                            EFlag = True
                        End If
                    ' Same order as type C, but the only shape accepted is D.
                    Case di.RCDJ.D
                        If (XGrade <> "") Then
                            If lList.Contains(XGrade) = False Then
                                '形状記号
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE)
                                EFlag = True
                            End If
                        ElseIf YGrade <> "" Then
                            If lList.Contains(YGrade) = False Then
                                '形状記号
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFF)
                                EFlag = True
                            End If
                        Else
                            '形状記号
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE2)
                            EFlag = True
                        End If
                    ' Type E looks only at X, which must be E. The Y shape code is ignored here.
                    Case di.RCDJ.E
                        If (XGrade <> "") Then
                            If mList.Contains(XGrade) = False Then
                                '形状記号
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE)
                                EFlag = True
                            End If
                        Else
                            '形状記号
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE2)
                            EFlag = True
                        End If
                    ' Type K needs one axis from kList and the other from jList, in either order.
                    ' For example, X=G with Y=A passes, while X=G with Y=H fails with GisouFF
                    ' because H is not in jList.
                    Case di.RCDJ.K
                        If kList.Contains(XGrade) = True Then
                            If jList.Contains(YGrade) = False Then
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFF)
                                EFlag = True
                            End If
                        ElseIf jList.Contains(XGrade) = True Then
                            If kList.Contains(YGrade) = False Then
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFF)
                                EFlag = True
                            End If
                        Else
                            If kList.Contains(YGrade) = True Or jList.Contains(YGrade) = True Then
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE)
                                EFlag = True
                            Else
                                ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFFG)
                                EFlag = True
                            End If
                        End If
                    ' Type F needs both axes from kList. The branch order gives one message:
                    ' GisouFFG when both are wrong, otherwise the message for whichever axis is
                    ' wrong.
                    Case di.RCDJ.F
                        If kList.Contains(XGrade) = False And kList.Contains(YGrade) = False Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFFG)
                            EFlag = True
                        ElseIf kList.Contains(XGrade) = False Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFE)
                            EFlag = True
                        ElseIf kList.Contains(YGrade) = False Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.GisouFF)
                            EFlag = True
                        End If
                End Select

                '形状様式選択のエラー判定
                Dim ChkStr1 As String = ""
                Dim ChkStr2 As String = ""

                Select Case XGrade
                    ' A zero height, width, web thickness or flange thickness counts as missing.
                    ' RR fails only when it is negative, so an RR of 0 is accepted.
                    Case di.RCDJ.C, di.RCDJ.A, di.RCDJ.G, di.RCDJ.H, di.RCDJ.D
                        '正規断面
                        '形状寸法
                        If Xa1 = 0.0 Then
                            ChkStr1 += di.KanketuHH
                        End If

                        If Xa2 = 0.0 Then
                            ChkStr1 += di.KanketuBB
                        End If

                        If Xa3 = 0.0 Then
                            ChkStr1 += di.KanketuTW
                        End If

                        If Xa4 = 0.0 Then
                            ChkStr1 += di.KanketuTF
                        End If

                        If Xa5 < 0.0 Then
                            ChkStr1 += di.KanketuRR2
                        End If
                    ' Shape E requires only HH and TW. BB, TF and RR are not checked.
                    Case di.RCDJ.E
                        '正規断面
                        '形状寸法
                        If Xa1 = 0.0 Then
                            ChkStr1 += di.KanketuHH
                        End If

                        If Xa3 = 0.0 Then
                            ChkStr1 += di.KanketuTW
                        End If
                    ' These shapes require the four main dimensions, and RR is not checked.
                    Case di.RCDJ.C_H, di.RCDJ.AW
                        '正規断面
                        '形状寸法
                        If Xa1 = 0.0 Then
                            ChkStr1 += di.KanketuHH
                        End If

                        If Xa2 = 0.0 Then
                            ChkStr1 += di.KanketuBB
                        End If

                        If Xa3 = 0.0 Then
                            ChkStr1 += di.KanketuTW
                        End If

                        If Xa4 = 0.0 Then
                            ChkStr1 += di.KanketuTF
                        End If
                    Case Else

                End Select

                ' The Y side follows the same rules as X.
                Select Case YGrade
                    Case di.RCDJ.C, di.RCDJ.A, di.RCDJ.G, di.RCDJ.H, di.RCDJ.D
                        '正規断面
                        '形状寸法
                        If Ya1 = 0.0 Then
                            ChkStr2 += di.KanketuHH
                        End If

                        If Ya2 = 0.0 Then
                            ChkStr2 += di.KanketuBB
                        End If

                        If Ya3 = 0.0 Then
                            ChkStr2 += di.KanketuTW
                        End If

                        If Ya4 = 0.0 Then
                            ChkStr2 += di.KanketuTF
                        End If

                        If Ya5 < 0.0 Then
                            ChkStr2 += di.KanketuRR2
                        End If
                    Case di.RCDJ.E
                        '正規断面
                        '形状寸法
                        If Ya1 = 0.0 Then
                            ChkStr2 += di.KanketuHH
                        End If

                        If Ya3 = 0.0 Then
                            ChkStr2 += di.KanketuTW
                        End If
                    Case di.RCDJ.C_H, di.RCDJ.AW
                        '正規断面
                        '形状寸法
                        If Ya1 = 0.0 Then
                            ChkStr2 += di.KanketuHH
                        End If

                        If Ya2 = 0.0 Then
                            ChkStr2 += di.KanketuBB
                        End If

                        If Ya3 = 0.0 Then
                            ChkStr2 += di.KanketuTW
                        End If

                        If Ya4 = 0.0 Then
                            ChkStr2 += di.KanketuTF
                        End If

                    Case Else
                End Select

                ' Substring(1) drops the first character of the joined fragments, so each fragment
                ' is expected to start with a one-character separator. For example, if HH and TF
                ' are zero, the text is KanketuHH & KanketuTF minus its first character, wrapped
                ' between KanketuHH_X and DATTO.
                If ChkStr1 <> "" Then
                    ResMessage.AddError(di.ItemNo + CStr(i) + di.KanketuHH_X + ChkStr1.Substring(1) + di.DATTO)
                    EFlag = True
                End If
                If ChkStr2 <> "" Then
                    ResMessage.AddError(di.ItemNo + CStr(i) + di.KanketuHH_Y + ChkStr2.Substring(1) + di.DATTO)
                    EFlag = True
                End If


                ' The material number is checked only for an axis that has a shape. A miss is only
                ' a warning, so a row with no other finding ends with ErrorNo 1.
                If XGrade <> "" Then

                    '形状寸法が材料構造から選択される場合の断面が存在するか検定
                    Dim SyuFlag = False
                    ' This is a linear search that skips index 0 of the material table. If the
                    ' table has nothing beyond index 0, the loop never runs and every axis with a
                    ' shape gets the warning.
                    For j = 1 To UBound(Material)
                        If (Material(j).MM = Xa6) Then
                            SyuFlag = True
                            Exit For
                        End If
                    Next
                    If SyuFlag = False Then
                        'X方向の条項符号の材料記号が存在しません
                        ResMessage.AddWarning(di.ItemNo + CStr(i) + di.MaterialXErr)
                        WFlag = True
                    End If
                End If
                ' The same material lookup for Y, using Ya6.
                If YGrade <> "" Then

                    '形状寸法が材料構造から選択される場合の断面が存在するか検定
                    Dim SyuFlag = False
                    For j = 1 To UBound(Material)
                        If (Material(j).MM = Ya6) Then
                            SyuFlag = True
                            Exit For
                        End If
                    Next
                    If SyuFlag = False Then
                        'Y方向の条項符号の材料記号が存在しません
                        ResMessage.AddWarning(di.ItemNo + CStr(i) + di.MaterialYErr)
                        WFlag = True
                    End If
                End If

                '柱脚Ⅱ型の鉄骨柱
                If (CJJSta(i).PAT = di.RCDJ.C) Or (CJJSta(i).PAT = di.RCDJ.F) Or (CJJSta(i).PAT = di.RCDJ.K) Then

                    ' ChkStr collects the Y flange findings. The X flange and all web parts use
                    ' their own strings.
                    Dim ChkStr As String = ""

                    ' These locals are shared by the X and Y blocks. Each block loads every field
                    ' it tests before testing it, so no value carries over from X into Y.
                    Dim FNN As Integer = 0 'フランジ当て板枚数
                    Dim FBN As Integer = 0 'フランジボルト本数
                    Dim FBKEI As String = "" 'フランジ接合用ボルトの等級
                    Dim FlaBH As Double = 0.0 'フランジ接合用ボルトのサイズ
                    Dim FT1 As Double = 0.0 'フランジのスチフナーのリブ厚
                    Dim FT2 As Double = 0.0 'フランジ当て板の厚さ
                    Dim FlaPN As Integer = 0 'フランジ当て板の枚数
                    Dim FlaPP As Double = 0.0 'フランジの当て板のピッチ
                    Dim FlaPE As Double = 0.0 'フランジの当て板の縁端距離
                    Dim FlaPES As Double = 0.0 'フランジの当て板のせん断縁端距離
                    Dim FlaGN As Integer = 0 'フランジの詰め板の枚数
                    Dim FlaGP As Double = 0.0 'フランジの詰め板のピッチ
                    Dim FlaGE As Double = 0.0 'フランジの詰め板の縁端距離
                    Dim FlaGES As Double = 0.0 'フランジの詰め板のせん断縁端距離

                    Dim W1N As Integer = 0 ' ウェブの切り取り長さ1の枚数
                    Dim W1H3 As Double = 0.0 '切り取り長さ1
                    Dim W1BN As Integer = 0 ' ウェブの切り取り長さ1のボルト本数
                    Dim W1BKei As String = "" '		ウェブの切り取り長さ1のボルトの等級
                    Dim Web1BH As Double = 0.0 ' ウェブの切り取り長さ1のボルトサイズ
                    Dim W1P3 As Double = 0.0 ' ウェブの切り取り長さ1の当て板のピッチ
                    Dim W1T3 As Double = 0.0 ' ウェブの切り取り長さ1の当て板の長さ
                    Dim Web1PN As Integer = 0 ' ウェブ接合用の当て板の枚数
                    Dim Web1PP As Double = 0.0 ' ウェブ接合用の当て板のピッチ
                    Dim Web1PE As Double = 0.0 ' ウェブ接合用の当て板の縁端距離
                    Dim Web1PES As Double = 0.0 ' ウェブ接合用の当て板のせん断縁端距離
                    Dim Web1GN As Integer = 0 ' ウェブ接合用の詰め板の詰め板の枚数
                    Dim Web1GP As Double = 0.0 ' ウェブ接合用の詰め板の詰板のピッチ
                    Dim Web1GE As Double = 0.0 ' ウェブ接合用の詰め板の詰板の縁端距離
                    Dim Web1GES As Double = 0.0 ' ウェブ接合用の詰め板の詰板のせん断縁端距離

                    Dim W2N As Integer = 0    ' ウェブの切り取り長さ2の枚数
                    Dim W2H4 As Double = 0.0   '切り取り長さ2
                    Dim W2BN As Integer = 0   ' ウェブの切り取り長さ2のボルト本数
                    Dim W2BKei As String = "" '		ウェブの切り取り長さ2のボルトの等級
                    Dim Web2BH As Double = 0.0   ' ウェブの切り取り長さ2のボルトサイズ
                    Dim W2P4 As Double = 0.0   ' ウェブの切り取り長さ2の当て板のピッチ
                    Dim W2T4 As Double = 0.0   ' ウェブの切り取り長さ2の当て板の長さ
                    Dim W2T5 As Double = 0.0   ' ウェブの切り取り長さ2の当て板の長さ
                    Dim Web2PN As Integer = 0    ' ウェブ接合用の当て板の枚数
                    Dim Web2PP As Double = 0.0   ' ウェブ接合用の当て板のピッチ
                    Dim Web2PE As Double = 0.0   ' ウェブ接合用の当て板の縁端距離
                    Dim Web2PES As Double = 0.0  ' ウェブ接合用の当て板のせん断縁端距離
                    Dim Web2GN As Integer = 0    ' ウェブ接合用の詰め板の詰め板の枚数
                    Dim Web2GP As Double = 0.0   ' ウェブ接合用の詰め板の詰板のピッチ
                    Dim Web2GE As Double = 0.0   ' ウェブ接合用の詰め板の詰板の縁端距離
                    Dim Web2GES As Double = 0.0  ' ウェブ接合用の詰め板の詰板のせん断縁端距離

                    '柱脚部の形状(X)
                    If XGrade <> "" Then

                        FNN = CJJSta(i).XJOIN.FNN
                        FBN = CJJSta(i).XJOIN.FBN
                        FBKEI = CJJSta(i).XJOIN.FBKEI
                        FlaBH = CJJSta(i).XJOIN.FlaBH
                        FT1 = CJJSta(i).XJOIN.FT1
                        FT2 = CJJSta(i).XJOIN.FT2
                        FlaPN = CJJSta(i).XJOIN.FlaPN
                        FlaPP = CJJSta(i).XJOIN.FlaPP
                        FlaPE = CJJSta(i).XJOIN.FlaPE
                        FlaPES = CJJSta(i).XJOIN.FlaPES
                        FlaGN = CJJSta(i).XJOIN.FlaGN
                        FlaGP = CJJSta(i).XJOIN.FlaGP
                        FlaGE = CJJSta(i).XJOIN.FlaGE
                        FlaGES = CJJSta(i).XJOIN.FlaGES

                        Dim ChkStr_FL_X As String = ""

                        ' Counts, bolt grade, bolt size and the two thicknesses must be nonzero.
                        ' Plate and filler counts, pitches and edge distances may be zero but not
                        ' negative.
                        If FNN = 0 Then
                            ChkStr_FL_X += di.ClearNN
                        End If
                        If FBN = 0 Then
                            ChkStr_FL_X += di.ClearBN
                        End If
                        If FBKEI = "" Then
                            ChkStr_FL_X += di.ClearBKEI
                        End If
                        If FlaBH = 0.0 Then
                            ChkStr_FL_X += di.ClearH1
                        End If
                        If FT1 = 0 Then
                            ChkStr_FL_X += di.ClearT1
                        End If
                        If FT2 = 0 Then
                            ChkStr_FL_X += di.ClearT2
                        End If
                        If FlaPN < 0 Then
                            ChkStr_FL_X += di.ClearPN
                        End If
                        If FlaPP < 0.0 Then
                            ChkStr_FL_X += di.ClearPP
                        End If
                        If FlaPE < 0.0 Then
                            ChkStr_FL_X += di.ClearPE
                        End If
                        If FlaPES < 0.0 Then
                            ChkStr_FL_X += di.ClearPES
                        End If
                        If FlaGN < 0 Then
                            ChkStr_FL_X += di.ClearGN
                        End If
                        If FlaGP < 0.0 Then
                            ChkStr_FL_X += di.ClearGP
                        End If
                        If FlaGE < 0.0 Then
                            ChkStr_FL_X += di.ClearGE
                        End If
                        If FlaGES < 0.0 Then
                            ChkStr_FL_X += di.ClearPES
                        End If

                        ' All flange findings for X are joined into one error, using the same
                        ' separator-dropping Substring(1) as the dimension checks.
                        If ChkStr_FL_X <> "" Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.RCDJ.FLJ_ERR_X + ChkStr_FL_X.Substring(1) + di.DATTO)
                            EFlag = True
                        End If

                    End If

                    ' The Y flange is checked with the same rules, reading from YJOIN.
                    If YGrade <> "" Then

                        FNN = CJJSta(i).YJOIN.FNN
                        FBN = CJJSta(i).YJOIN.FBN
                        FBKEI = CJJSta(i).YJOIN.FBKEI
                        FlaBH = CJJSta(i).YJOIN.FlaBH
                        FT1 = CJJSta(i).YJOIN.FT1
                        FT2 = CJJSta(i).YJOIN.FT2
                        FlaPN = CJJSta(i).YJOIN.FlaPN
                        FlaPP = CJJSta(i).YJOIN.FlaPP
                        FlaPE = CJJSta(i).YJOIN.FlaPE
                        FlaPES = CJJSta(i).YJOIN.FlaPES
                        FlaGN = CJJSta(i).YJOIN.FlaGN
                        FlaGP = CJJSta(i).YJOIN.FlaGP
                        FlaGE = CJJSta(i).YJOIN.FlaGE
                        FlaGES = CJJSta(i).YJOIN.FlaGES

                        ' ChkStr is cleared before use because it is declared outside the axis
                        ' blocks.
                        ChkStr = ""
                        If FNN = 0 Then
                            ChkStr += di.ClearNN
                        End If
                        If FBN = 0 Then
                            ChkStr += di.ClearBN
                        End If
                        If FBKEI = "" Then
                            ChkStr = ChkStr + di.ClearBKEI
                        End If
                        If FlaBH = 0.0 Then
                            ChkStr += di.ClearH1
                        End If
                        If FT1 = 0 Then
                            ChkStr = ChkStr + di.ClearT1
                        End If
                        If FT2 = 0 Then
                            ChkStr += di.ClearT2
                        End If
                        If FlaPN < 0 Then
                            ChkStr += di.ClearPN
                        End If
                        If FlaPP < 0.0 Then
                            ChkStr += di.ClearPP
                        End If
                        If FlaPE < 0.0 Then
                            ChkStr += di.ClearPE
                        End If
                        If FlaPES < 0.0 Then
                            ChkStr += di.ClearPES
                        End If
                        If FlaGN < 0 Then
                            ChkStr += di.ClearGN
                        End If
                        If FlaGP < 0.0 Then
                            ChkStr += di.ClearGP
                        End If
                        If FlaGE < 0.0 Then
                            ChkStr += di.ClearGE
                        End If
                        If FlaGES < 0.0 Then
                            ChkStr += di.ClearPES
                        End If
                        If ChkStr <> "" Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.RCDJ.FLJ_ERR_Y + ChkStr.Substring(1) + di.DATTO)
                            EFlag = True
                        End If
                    End If

                    ChkStr = ""
                    ' Web part 1 on X is checked for every type in C, F and K, as long as X has a
                    ' shape.
                    If XGrade <> "" Then

                        W1N = CJJSta(i).XJOIN.W1N
                        W1H3 = CJJSta(i).XJOIN.W1H3
                        W1BN = CJJSta(i).XJOIN.W1BN
                        W1BKei = CJJSta(i).XJOIN.W1BKei
                        Web1BH = CJJSta(i).XJOIN.Web1BH
                        W1P3 = CJJSta(i).XJOIN.W1P3
                        W1T3 = CJJSta(i).XJOIN.W1T3
                        Web1PN = CJJSta(i).XJOIN.Web1PN
                        Web1PP = CJJSta(i).XJOIN.Web1PP
                        Web1PE = CJJSta(i).XJOIN.Web1PE
                        Web1PES = CJJSta(i).XJOIN.Web1PES
                        Web1GN = CJJSta(i).XJOIN.Web1GN
                        Web1GP = CJJSta(i).XJOIN.Web1GP
                        Web1GE = CJJSta(i).XJOIN.Web1GE
                        Web1GES = CJJSta(i).XJOIN.Web1GES

                        Dim ChkStr_WEB_X As String = ""

                        ' The cut length W1H3 is reported with wkera. W1P3 may be zero but not
                        ' negative, and W1T3 must be nonzero. The plate and filler fields follow
                        ' the flange rule.
                        If W1N = 0 Then
                            ChkStr_WEB_X += di.ClearNN
                        End If
                        If W1H3 = 0.0 Then
                            ChkStr_WEB_X += di.wkera
                        End If
                        If W1BN = 0 Then
                            ChkStr_WEB_X += di.ClearBN
                        End If
                        If W1BKei = "" Then
                            ChkStr_WEB_X += di.ClearBKEI
                        End If
                        If Web1BH = 0.0 Then
                            ChkStr_WEB_X += di.ClearH1
                        End If
                        If W1P3 < 0.0 Then
                            ChkStr_WEB_X += di.ClearP2
                        End If
                        If W1T3 = 0.0 Then
                            ChkStr_WEB_X += di.ClearT3
                        End If
                        If Web1PN < 0 Then
                            ChkStr_WEB_X += di.ClearPN
                        End If
                        If Web1PP < 0.0 Then
                            ChkStr_WEB_X += di.ClearPP
                        End If
                        If Web1PE < 0.0 Then
                            ChkStr_WEB_X += di.ClearPE
                        End If
                        If Web1PES < 0.0 Then
                            ChkStr_WEB_X += di.ClearPES
                        End If
                        If Web1GN < 0 Then
                            ChkStr_WEB_X += di.ClearGN
                        End If
                        If Web1GP < 0.0 Then
                            ChkStr_WEB_X += di.ClearGP
                        End If
                        If Web1GE < 0.0 Then
                            ChkStr_WEB_X += di.ClearGE
                        End If
                        If Web1GES < 0.0 Then
                            ChkStr_WEB_X += di.ClearPES
                        End If
                        ' One error per axis names every missing web part 1 field.
                        If ChkStr_WEB_X <> "" Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.RCDJ.WEB_ERR_X1 + ChkStr_WEB_X.Substring(1) + di.DATTO)
                            EFlag = True
                        End If
                    End If

                    ' Web part 1 on Y is checked with the same rules, reading from YJOIN.
                    If YGrade <> "" Then

                        W1N = CJJSta(i).YJOIN.W1N
                        W1H3 = CJJSta(i).YJOIN.W1H3
                        W1BN = CJJSta(i).YJOIN.W1BN
                        W1BKei = CJJSta(i).YJOIN.W1BKei
                        Web1BH = CJJSta(i).YJOIN.Web1BH
                        W1P3 = CJJSta(i).YJOIN.W1P3
                        W1T3 = CJJSta(i).YJOIN.W1T3
                        Web1PN = CJJSta(i).YJOIN.Web1PN
                        Web1PP = CJJSta(i).YJOIN.Web1PP
                        Web1PE = CJJSta(i).YJOIN.Web1PE
                        Web1PES = CJJSta(i).YJOIN.Web1PES
                        Web1GN = CJJSta(i).YJOIN.Web1GN
                        Web1GP = CJJSta(i).YJOIN.Web1GP
                        Web1GE = CJJSta(i).YJOIN.Web1GE
                        Web1GES = CJJSta(i).YJOIN.Web1GES

                        Dim ChkStr_WEB_Y As String = ""
                        If W1N = 0 Then
                            ChkStr_WEB_Y += di.ClearNN
                        End If
                        If W1H3 = 0.0 Then
                            ChkStr_WEB_Y += di.wkera
                        End If
                        If W1BN = 0 Then
                            ChkStr_WEB_Y += di.ClearBN
                        End If
                        If W1BKei = "" Then
                            ChkStr_WEB_Y += di.ClearBKEI
                        End If
                        If Web1BH = 0.0 Then
                            ChkStr_WEB_Y += di.ClearH1
                        End If
                        If W1P3 < 0.0 Then
                            ChkStr_WEB_Y += di.ClearP2
                        End If
                        If W1T3 = 0.0 Then
                            ChkStr_WEB_Y += di.ClearT3
                        End If
                        If Web1PN < 0 Then
                            ChkStr_WEB_Y += di.ClearPN
                        End If
                        If Web1PP < 0.0 Then
                            ChkStr_WEB_Y += di.ClearPP
                        End If
                        If Web1PE < 0.0 Then
                            ChkStr_WEB_Y += di.ClearPE
                        End If
                        If Web1PES < 0.0 Then
                            ChkStr_WEB_Y += di.ClearPES
                        End If
                        If Web1GN < 0 Then
                            ChkStr_WEB_Y += di.ClearGN
                        End If
                        If Web1GP < 0.0 Then
                            ChkStr_WEB_Y += di.ClearGP
                        End If
                        If Web1GE < 0.0 Then
                            ChkStr_WEB_Y += di.ClearGE
                        End If
                        If Web1GES < 0.0 Then
                            ChkStr_WEB_Y += di.ClearPES
                        End If
                        If ChkStr_WEB_Y <> "" Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.RCDJ.WEB_ERR_Y1 + ChkStr_WEB_Y.Substring(1) + di.DATTO)
                            EFlag = True
                        End If
                    End If

                    ' Web part 2 is checked only for types F and K, because C is excluded here and
                    ' D and E never reach this point. It is also limited to axes whose shape is
                    ' not A or AW. For example, type K with X=G and Y=A checks X's web part 2 and
                    ' skips Y's.
                    If CJJSta(i).PAT <> di.RCDJ.C And XGrade <> "" And Not (XGrade = di.RCDJ.A Or XGrade = di.RCDJ.AW) Then
                        Dim ChkStr_WEB_X2 As String = ""

                        W2N = CJJSta(i).XJOIN.W2N
                        W2H4 = CJJSta(i).XJOIN.W2H4
                        W2BN = CJJSta(i).XJOIN.W2BN
                        W2BKei = CJJSta(i).XJOIN.W2BKei
                        Web2BH = CJJSta(i).XJOIN.Web2BH
                        W2P4 = CJJSta(i).XJOIN.W2P4
                        W2T4 = CJJSta(i).XJOIN.W2T4
                        W2T5 = CJJSta(i).XJOIN.W2T5
                        Web2PN = CJJSta(i).XJOIN.Web2PN
                        Web2PP = CJJSta(i).XJOIN.Web2PP
                        Web2PE = CJJSta(i).XJOIN.Web2PE
                        Web2PES = CJJSta(i).XJOIN.Web2PES
                        Web2GN = CJJSta(i).XJOIN.Web2GN
                        Web2GP = CJJSta(i).XJOIN.Web2GP
                        Web2GE = CJJSta(i).XJOIN.Web2GE
                        Web2GES = CJJSta(i).XJOIN.Web2GES

                        ' These follow the web part 1 rules, except that the cut length is
                        ' reported with wkerb and both W2T4 and W2T5 must be nonzero.
                        If W2N = 0 Then
                            ChkStr_WEB_X2 += di.ClearNN
                        End If
                        If W2H4 = 0.0 Then
                            ChkStr_WEB_X2 += di.wkerb
                        End If
                        If W2BN = 0 Then
                            ChkStr_WEB_X2 += di.ClearBN
                        End If
                        If W2BKei = "" Then
                            ChkStr_WEB_X2 += di.ClearBKEI
                        End If
                        If Web2BH = 0.0 Then
                            ChkStr_WEB_X2 += di.ClearH1
                        End If
                        If W2P4 < 0.0 Then
                            ChkStr_WEB_X2 += di.ClearP2
                        End If
                        If W2T4 = 0.0 Then
                            ChkStr_WEB_X2 += di.ClearT4
                        End If
                        If W2T5 = 0.0 Then
                            ChkStr_WEB_X2 += di.ClearT5
                        End If
                        If Web2PN < 0 Then
                            ChkStr_WEB_X2 += di.ClearPN
                        End If
                        If Web2PP < 0.0 Then
                            ChkStr_WEB_X2 += di.ClearPP
                        End If
                        If Web2PE < 0.0 Then
                            ChkStr_WEB_X2 += di.ClearPE
                        End If
                        If Web2PES < 0.0 Then
                            ChkStr_WEB_X2 += di.ClearPES
                        End If
                        If Web2GN < 0 Then
                            ChkStr_WEB_X2 += di.ClearGN
                        End If
                        If Web2GP < 0.0 Then
                            ChkStr_WEB_X2 += di.ClearGP
                        End If
                        If Web2GE < 0.0 Then
                            ChkStr_WEB_X2 += di.ClearGE
                        End If
                        If Web2GES < 0.0 Then
                            ChkStr_WEB_X2 += di.ClearPES
                        End If
                        If ChkStr_WEB_X2 <> "" Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.RCDJ.WEB_ERR_X2 + ChkStr_WEB_X2.Substring(1) + di.DATTO)
                            EFlag = True
                        End If

                    End If

                    ' Web part 2 on Y uses the same gate and rules as X.
                    If CJJSta(i).PAT <> di.RCDJ.C And YGrade <> "" And Not (YGrade = di.RCDJ.A Or YGrade = di.RCDJ.AW) Then

                        Dim ChkStr_WEB_Y2 As String = ""

                        W2N = CJJSta(i).YJOIN.W2N
                        W2H4 = CJJSta(i).YJOIN.W2H4
                        W2BN = CJJSta(i).YJOIN.W2BN
                        W2BKei = CJJSta(i).YJOIN.W2BKei
                        Web2BH = CJJSta(i).YJOIN.Web2BH
                        W2P4 = CJJSta(i).YJOIN.W2P4
                        W2T4 = CJJSta(i).YJOIN.W2T4
                        W2T5 = CJJSta(i).YJOIN.W2T5
                        Web2PN = CJJSta(i).YJOIN.Web2PN
                        Web2PP = CJJSta(i).YJOIN.Web2PP
                        Web2PE = CJJSta(i).YJOIN.Web2PE
                        Web2PES = CJJSta(i).YJOIN.Web2PES
                        Web2GN = CJJSta(i).YJOIN.Web2GN
                        Web2GP = CJJSta(i).YJOIN.Web2GP
                        Web2GE = CJJSta(i).YJOIN.Web2GE
                        Web2GES = CJJSta(i).YJOIN.Web2GES

                        If W2N = 0 Then
                            ChkStr_WEB_Y2 += di.ClearNN
                        End If

                        If W2H4 = 0 Then
                            ChkStr_WEB_Y2 += di.wkerb
                        End If
                        If W2BN = 0 Then
                            ChkStr_WEB_Y2 += di.ClearBN
                        End If
                        If W2BKei = "" Then
                            ChkStr_WEB_Y2 += di.ClearBKEI
                        End If
                        If Web2BH = 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearH1
                        End If
                        If W2P4 < 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearP2
                        End If
                        If W2T4 = 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearT4
                        End If
                        If W2T5 = 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearT5
                        End If
                        If Web2PN < 0 Then
                            ChkStr_WEB_Y2 += di.ClearPN
                        End If
                        If Web2PP < 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearPP
                        End If
                        If Web2PE < 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearPE
                        End If
                        If Web2PES < 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearPES
                        End If
                        If Web2GN < 0 Then
                            ChkStr_WEB_Y2 += di.ClearGN
                        End If
                        If Web2GP < 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearGP
                        End If
                        If Web2GE < 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearGE
                        End If
                        If Web2GES < 0.0 Then
                            ChkStr_WEB_Y2 += di.ClearPES
                        End If
                        If ChkStr_WEB_Y2 <> "" Then
                            ResMessage.AddError(di.ItemNo + CStr(i) + di.RCDJ.WEB_ERR_Y2 + ChkStr_WEB_Y2.Substring(1) + di.DATTO)
                            EFlag = True
                        End If

                    End If

                End If

            End If

            ' An error overrides a warning: WFlag writes 1 and EFlag then writes 2. A row with
            ' neither flag keeps whatever value ErrorNo already held there, which matters when the
            ' caller passes in a filled array.
            If WFlag = True Then
                ErrorNo(i) = 1
            End If
            If EFlag = True Then
                ErrorNo(i) = 2
            End If
        Next

        ' FugoChkList makes sure each repeated symbol produces one message, even when it occurs
        ' three or more times.
        Dim FugoChkList As New List(Of String)
        ' Every pair is compared once. With RefFlag True both lists are empty, the range runs from
        ' 0 to -2 and nothing happens. Example: symbols A, B, A, A in rows 1 to 4 mark rows 1, 3
        ' and 4 as 2 and add one message for A.
        For k = 0 To FugoList.Count - 2
            For l = k + 1 To FugoList.Count - 1
                If (FugoList(k) = FugoList(l)) Then
                    ' Both rows of a duplicate pair are set to 2, which overrides a 0 or a 1 left
                    ' by the per-row pass.
                    ErrorNo(kouFugoList(k)) = 2
                    ErrorNo(kouFugoList(l)) = 2

                    If FugoChkList.Contains(FugoList(k)) = False Then
                        FugoChkList.Add(FugoList(k))
                        ResMessage.AddError(di.JPNB + FugoList(k) + di.JPNC)
                    End If
                End If
            Next
        Next

        ' The return code is based only on the message counts, so duplicate-symbol messages count
        ' as errors. ErrorNo is not consulted here.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            ret = 1
        ElseIf (ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0) Then
            ret = 2
        ElseIf (ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0) Then
            ret = 3
        Else
            ret = 0
        End If
        Return ret
    End Function

End Class
