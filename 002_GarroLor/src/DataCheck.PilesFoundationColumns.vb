' Validates 1-based arrays of structure records before they are used and records both a per-row
' severity and a set of collected messages. Both shared functions walk their input from index 1
' and add errors or warnings to a newly created ReturnMessage. Each sets ErrorNo(i) to 1 or 2 for
' flagged rows, then marks rows whose symbol repeats across the array. Finally each reduces the
' error and warning counts to a return code of 0 to 3. Both read data through a DB opened on
' BasicTool.JobFile and match diameter strings against BasicTool.RebarDiameterList. CheckKU2Sta
' also looks up each symbol among the FFFSTA rows, while CheckFCCSta widens its hoop diameter list
' with HIGHBAR entries.
Partial Public Class DataCheck

    ''' <summary>
    ''' 崎国舗判イ鵜
    ''' </summary>
    Public Shared Function CheckKU2Sta(ByVal KUISTA() As FileFormat.KUISTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer
        ' CheckKU2Sta validates KUISTA rows 1 to UBound, and element 0 is never read. Per row,
        ' ErrorNo gets 1 when any check set AddFlg and 2 when Before was set or the row's symbol
        ' is duplicated. The result is 0 when no message was added, 1 for warnings only, 2 for
        ' errors only and 3 for both. The caller reads the message texts from ResMessage.
        Dim RtnCode As Integer
        ' ResMessage is replaced, not appended to, so messages passed in by the caller are dropped
        ' and the return code reflects this call alone.
        ResMessage = New ReturnMessage
        ' A caller-supplied ErrorNo is used as is, so rows with no finding keep their earlier
        ' value, and it must be at least as long as KUISTA or the writes below go out of range. A
        ' newly allocated array starts all zero.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(KUISTA))

        ' Here the DB is used only to read FFFSTA rows for the symbol lookup.
        Dim PDB As New DB(BasicTool.JobFile, "")
        ' Every diameter check in this function is an exact string match against this list.
        Dim RebarDiaList() As String = BasicTool.RebarDiameterList(False).ToArray

        Dim IsCCC As Boolean
        Dim FugoList As New List(Of String)
        Dim Position As New List(Of Integer)

        ' Seeded with one element so the array is not Nothing before ReadFFFSTA fills it; the
        ' lookup below starts at index 1.
        Dim FFFCOL() As FileFormat.FFFSTAxStructure = {New FileFormat.FFFSTAxStructure}
        PDB.ReadFFFSTA(FFFCOL)

        Dim i, j As Integer
        Dim Before, AddFlg As Boolean
        Dim Kno As Integer

        ' 占印姥鮖,示,音,炎鯉
        For i = 1 To UBound(KUISTA)
            Before = False
            AddFlg = False
            ' With RefFlag True the empty-symbol check is skipped and no symbols are gathered, so
            ' the duplicate pass after the loop has nothing to compare.
            If RefFlag = False Then
                '占印姥鮖
                If KUISTA(i).Fugo = "" Then
                    ResMessage.AddError(MSG_00_01 & i & MSG_00_02)
                    Before = True
                End If

                ' Empty symbols are gathered too, so two rows with empty symbols also count as
                ' duplicates of each other.
                FugoList.Add(KUISTA(i).Fugo)
                Position.Add(i)
            End If

            '子全柴示士
            For Kno = 1 To UBound(FFFCOL)
                If FFFCOL(Kno).Fugo = KUISTA(i).Fugo Then
                    Exit For
                End If
            Next
            ' When the search runs to the end without Exit For, Kno finishes at UBound(FFFCOL) +
            ' 1, so this test means "not found". For example, with three FFFSTA rows and no match
            ' Kno is 4, and with no rows at all Kno is 1 against an upper bound of 0. This is a
            ' warning, not an error.
            If Kno > UBound(FFFCOL) Then
                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_21 & KUISTA(i).Fugo & MSG_00_30)
                AddFlg = True
            End If

            ' 協音辛祉鐚含崑醇何
            If KUISTA(i).KuiType = 12 Or KUISTA(i).KuiType = 13 Or KUISTA(i).KuiType = 14 Then
                IsCCC = True
            Else
                IsCCC = False
            End If

            '尖協音&辛祉葎猟峪
            If KUISTA(i).KuiType < 10 Or KUISTA(i).KuiType > 15 Then
                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_21 & KUISTA(i).Fugo & MSG_00_30)
                AddFlg = True
            End If

            '胸恰
            'TB 恰
            If KUISTA(i).TBMat = "" Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_05)
                Before = True
            End If
            'TB pt
            If KUISTA(i).TBpt = 0.0 Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_06)
                AddFlg = True
            End If
            'TB pl
            If KUISTA(i).TBpl = 0.0 Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_07)
                AddFlg = True
            End If
            'T 跡滴
            If KUISTA(i).TLeng = 0.0 Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_08)
                AddFlg = True
            End If
            'T 懐呎
            If KUISTA(i).TKEI = 0.0 Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_09)
                AddFlg = True
            End If

            If IsCCC Then
                'C 跡滴
                If KUISTA(i).CLeng = 0.0 Then
                    ResMessage.AddError(MSG_00_01 & i & MSG_00_10)
                    AddFlg = True
                End If
                'C 懐呎
                If KUISTA(i).CKEI = 0.0 Then
                    ResMessage.AddError(MSG_00_01 & i & MSG_00_11)
                    AddFlg = True
                End If
                'B 跡滴
                If KUISTA(i).BLeng = 0.0 Then
                    ResMessage.AddError(MSG_00_01 & i & MSG_00_12)
                    AddFlg = True
                End If
                'B 懐呎
                If KUISTA(i).BKEI = 0.0 Then
                    ResMessage.AddError(MSG_00_01 & i & MSG_00_13)
                    AddFlg = True
                End If

                'BS 懐呎
                If KUISTA(i).BSKEI = 0.0 Then
                    ResMessage.AddError(MSG_00_01 & i & MSG_00_14)
                    AddFlg = True
                End If
            End If

            '離銚
            If KUISTA(i).KuiLeng = 0.0 Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_15)
                AddFlg = True
            End If

            'T545丗
            If KUISTA(i).TKIN.NUM1 = 0 Then
                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_22)
                AddFlg = True
            End If
            If Not RebarDiaList.Contains(KUISTA(i).TKIN.KEI1) Then
                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_28)
                AddFlg = True
            End If
            ' The C and B bar groups follow the same count and diameter rules, but only for types
            ' 12 to 14.
            If IsCCC Then
                'CKIN 杭浪送
                If KUISTA(i).CKIN.NUM1 = 0 Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_23)
                    AddFlg = True
                End If
                If Not RebarDiaList.Contains(KUISTA(i).CKIN.KEI1) Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_29)
                    AddFlg = True
                End If

                'BKIN 挿恒
                If KUISTA(i).BKIN.NUM1 = 0 Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_24)
                    AddFlg = True
                End If
                If Not RebarDiaList.Contains(KUISTA(i).BKIN.KEI1) Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_16)
                    AddFlg = True
                End If
            End If

            '僉が
            If Not RebarDiaList.Contains(KUISTA(i).THOOP.KEI) Then
                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_25)
                AddFlg = True
            End If
            If KUISTA(i).THOOP.PIT = 0.0 Then
                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_26)
                AddFlg = True
            End If

            If IsCCC Then
                If Not RebarDiaList.Contains(KUISTA(i).CHOOP.KEI) Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_25)
                    AddFlg = True
                End If
                If KUISTA(i).CHOOP.PIT = 0.0 Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_26)
                    AddFlg = True
                End If

                If Not RebarDiaList.Contains(KUISTA(i).BHOOP.KEI) Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_27)
                    AddFlg = True
                End If
                If KUISTA(i).BHOOP.PIT = 0.0 Then
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_17)
                    AddFlg = True
                End If
            End If

            ' 2 is written after 1, so a row with both kinds of finding ends as 2.
            If AddFlg Then
                ErrorNo(i) = 1
            End If

            '音把議緩嶄坿伏
            If Before Then
                ErrorNo(i) = 2
            End If

        Next

        '音把議緩嶄坿伏
        Dim ErrFugo As New List(Of String)
        ' Every gathered symbol is compared with every later one, and both rows of a matching pair
        ' are set to 2. ErrFugo limits the message to one per distinct symbol. For example,
        ' symbols A, B, A, A at rows 1 to 4 mark rows 1, 3 and 4 as 2 and add a single error for
        ' A.
        For i = 0 To FugoList.Count - 2
            For j = i + 1 To FugoList.Count - 1
                If FugoList(i) = FugoList(j) Then
                    ' Position maps the list index back to the array row the symbol came from.
                    ErrorNo(Position(i)) = 2
                    ErrorNo(Position(j)) = 2
                    If ErrFugo.Contains(FugoList(i)) = False Then
                        ErrFugo.Add(FugoList(i))
                        ResMessage.AddError(MSG_00_18 & FugoList(i) & MSG_00_19)
                    End If

                End If
            Next
        Next

        '顆誼
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            '? 斤汽寂蚤社斤梢極伏歌葎牒協
            RtnCode = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            '? 斤梢極伏蚤社斤汽寂歌葎亟社
            RtnCode = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            '? 斤汽寂蚤者亟社講啄
            RtnCode = 3
        Else
            RtnCode = 0
        End If

        ' Duplicate-symbol errors were added above, so they count toward this code as well.
        Return RtnCode

    End Function

    ''' <summary>
    ''' 辛祉軟吶鵜
    ''' </summary>
    Public Shared Function CheckFCCSta(ByVal FCCSTA() As FileFormat.CCCSTAxStructure, Optional ByRef ErrorNo() As Integer = Nothing, Optional ByRef ResMessage As ReturnMessage = Nothing, Optional ByVal RefFlag As Boolean = False) As Integer
        ' CheckFCCSta validates FCCSTA rows 1 to UBound with the same ErrorNo, ResMessage and
        ' return-code conventions as CheckKU2Sta. Each row gets one pass for type ab.di.apj and
        ' two passes otherwise. Pass 1 reads the T-prefixed sections and pass 2 the B-prefixed
        ' ones.
        Dim RtnCode As Integer
        ResMessage = New ReturnMessage
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(FCCSTA))
        Dim PDB As New DB(BasicTool.JobFile, "")
        ' RebarDia starts as the same list as RebarDiaList and is widened below. The hoop diameter
        ' check is the only one that uses it; every other diameter check uses RebarDiaList.
        Dim RebarDia As String() = BasicTool.RebarDiameterList(False).ToArray
        Dim RebarDiaList() As String = BasicTool.RebarDiameterList(False).ToArray
        Dim HIGHBAR() As FileFormat.HIGHBARxStructure = Nothing

        Dim FugoList As New List(Of String)
        Dim Position As New List(Of Integer)

        ' The list is extended only when ReadHIGHBAR returns 0, and each HIGHBAR row from 1 adds
        ' one string joined from KeiM and KeiS. For example, with RebarDia at upper bound 5 and
        ' HIGHBAR at upper bound 3, the array grows to upper bound 8 and slots 6 to 8 get the
        ' three joined strings.
        If PDB.ReadHIGHBAR(HIGHBAR) = 0 Then
            Dim CurrentRebarDiaListCount As Integer = UBound(RebarDia)
            ReDim Preserve RebarDia(CurrentRebarDiaListCount + UBound(HIGHBAR))

            For Hno As Integer = 1 To UBound(HIGHBAR)
                RebarDia(CurrentRebarDiaListCount + Hno) = HIGHBAR(Hno).KeiM & HIGHBAR(Hno).KeiS
            Next
        End If

        Dim i, j As Integer
        Dim Before, AddFlg As Boolean
        Dim BruiM As Boolean

        ' 占印姥鮖,示,音,炎鯉
        For i = 1 To UBound(FCCSTA)
            Before = False
            AddFlg = False
            ' RefFlag works as in CheckKU2Sta, but the length and type checks below still run when
            ' it is True.
            If RefFlag = False Then
                '占印姥鮖
                If FCCSTA(i).Fugo = "" Then
                    ResMessage.AddError(MSG_00_01 & i & MSG_00_02)
                    Before = True
                End If

                FugoList.Add(FCCSTA(i).Fugo)
                Position.Add(i)
            End If

            '占印胆嗤
            If FCCSTA(i).Fugo.Length > 32 Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_03 & 32 & MSG_00_04)
                Before = True
            End If

            ' Any TypeRC other than these two values is an error that marks the row 2.
            If FCCSTA(i).TypeRC <> ab.di.apj And FCCSTA(i).TypeRC <> ab.di.σ Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_31)
                Before = True
            End If

            If FCCSTA(i).DX = 0.0 And FCCSTA(i).DY = 0.0 Or
                FCCSTA(i).DY = 0.0 Then
                ResMessage.AddError(MSG_00_01 & i & MSG_00_59)
                Before = True
            End If

            ' ab.di.apj rows leave at count 2, so only the T sections are checked and RoughText
            ' stays empty. Other rows run twice, with MSG_00_60 inserted on pass 1 and MSG_00_61
            ' on pass 2.
            For count As Integer = 1 To 2
                Dim RoughText As String = ""

                If FCCSTA(i).TypeRC = ab.di.apj Then
                    If count = 2 Then
                        Exit For
                    End If
                Else
                    If count = 1 Then
                        RoughText = MSG_00_60
                    End If
                    If count = 2 Then
                        RoughText = MSG_00_61
                    End If
                End If

                Dim FES As String = ""
                Dim FESNum As Integer = 0

                Dim HOS As String = ""
                Dim HOSNum As Integer = 0

                Dim x1Futo As Integer = 0
                Dim y1Futo As Integer = 0
                Dim x2Futo As Integer = 0
                Dim y2Futo As Integer = 0

                ' FES and HOS are the two diameter strings passed through SCLib4.NoSpc. FESNum and
                ' HOSNum total the four per-side futo and hoso counts, and the x/y futo values are
                ' kept for the side-pattern check.
                If count = 1 Then
                    FES = SCLib4.NoSpc(FCCSTA(i).TKIN.FKEI)
                    HOS = SCLib4.NoSpc(FCCSTA(i).TKIN.HKEI)

                    FESNum += FCCSTA(i).TKIN.x1futo + FCCSTA(i).TKIN.x2futo + FCCSTA(i).TKIN.y1futo + FCCSTA(i).TKIN.y2futo
                    HOSNum += FCCSTA(i).TKIN.x1hoso + FCCSTA(i).TKIN.x2hoso + FCCSTA(i).TKIN.y1hoso + FCCSTA(i).TKIN.y2hoso

                    x1Futo = FCCSTA(i).TKIN.x1futo
                    y1Futo = FCCSTA(i).TKIN.y1futo
                    x2Futo = FCCSTA(i).TKIN.x2futo
                    y2Futo = FCCSTA(i).TKIN.y2futo
                Else
                    FES = SCLib4.NoSpc(FCCSTA(i).BKIN.FKEI)
                    HOS = SCLib4.NoSpc(FCCSTA(i).BKIN.HKEI)

                    FESNum += FCCSTA(i).BKIN.x1futo + FCCSTA(i).BKIN.x2futo + FCCSTA(i).BKIN.y1futo + FCCSTA(i).BKIN.y2futo
                    HOSNum += FCCSTA(i).BKIN.x1hoso + FCCSTA(i).BKIN.x2hoso + FCCSTA(i).BKIN.y1hoso + FCCSTA(i).BKIN.y2hoso

                    x1Futo = FCCSTA(i).BKIN.x1futo
                    y1Futo = FCCSTA(i).BKIN.y1futo
                    x2Futo = FCCSTA(i).BKIN.x2futo
                    y2Futo = FCCSTA(i).BKIN.y2futo
                End If

                ' If both diameters are unlisted and both totals are zero, the bar group counts as
                ' blank and gets a single warning. Otherwise each diameter and its total must
                ' agree, either listed with a positive total or unlisted with zero, and each
                ' mismatch gets its own warning.
                If RebarDiaList.Contains(FES) = False And
                   FESNum = 0 And
                   RebarDiaList.Contains(HOS) = False And
                   HOSNum = 0 Then
                    '斤示丗懐呎旗利
                    '斤印丗懐呎旗利
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_54)
                    AddFlg = True
                Else
                    If FESNum > 0 Then
                        If RebarDiaList.Contains(FES) = False Then
                            '斤示丗懐呎旗利
                            ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_55)
                            AddFlg = True
                        End If
                    Else
                        '斤示埖含,斤印恂音
                        If FESNum = 0 AndAlso RebarDiaList.Contains(FES) = True Then
                            '斤示丗懐呎旗利
                            ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_56)
                            AddFlg = True
                        End If
                    End If
                    If FESNum = 0 And
                       RebarDiaList.Contains(FES) = False AndAlso
                        (HOSNum > 0 And
                        RebarDiaList.Contains(HOS) = True) Then
                        '斤印丗懐呎旗利
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_57)
                        AddFlg = True
                    End If

                    ' This fires when a listed FES has counts only on the x2 and y2 sides. For
                    ' example, x1 0, y1 0, x2 3, y2 3 gives FESNum 6, so the checks above pass and
                    ' this one fires. If either x2 or y2 is zero it does not fire.
                    If RebarDiaList.Contains(FES) = True And
                        x1Futo = 0 And
                        y1Futo = 0 And
                        x2Futo > 0 And
                        y2Futo > 0 Then
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_72)
                        AddFlg = True
                    End If

                    ' For the hoso side, a listed diameter with a zero total and a positive total
                    ' with an unlisted diameter each warn.
                    If RebarDiaList.Contains(HOS) = True AndAlso HOSNum = 0 Then
                        '斤印丗懐呎旗利
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_62)
                        AddFlg = True
                    End If
                    If HOSNum > 0 And RebarDiaList.Contains(HOS) = False Then
                        '斤印丗懐呎旗利
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_63)
                        AddFlg = True
                    End If
                End If


                '僉が
                FES = ""
                ' These are reset so values from the main-bar checks do not carry into the second
                ' bar group.
                FESNum = 0
                HOS = ""
                HOSNum = 0
                Dim Dsx As Double
                Dim Dsy As Double
                If count = 1 Then
                    FES = SCLib4.NoSpc(FCCSTA(i).TSIN.FKEI)
                    HOS = SCLib4.NoSpc(FCCSTA(i).TSIN.HKEI)

                    FESNum += FCCSTA(i).TSIN.xfuto + FCCSTA(i).TSIN.yfuto
                    HOSNum += FCCSTA(i).TSIN.xhoso + FCCSTA(i).TSIN.yhoso

                    Dsx = FCCSTA(i).TSIN.Dsx
                    Dsy = FCCSTA(i).TSIN.Dsy
                Else
                    FES = SCLib4.NoSpc(FCCSTA(i).BSIN.FKEI)
                    HOS = SCLib4.NoSpc(FCCSTA(i).BSIN.HKEI)

                    FESNum += FCCSTA(i).BSIN.xfuto + FCCSTA(i).BSIN.yfuto
                    HOSNum += FCCSTA(i).BSIN.xhoso + FCCSTA(i).BSIN.yhoso

                    Dsx = FCCSTA(i).BSIN.Dsx
                    Dsy = FCCSTA(i).BSIN.Dsy
                End If

                ' Unlike the main bars, this group is optional: with both strings empty and both
                ' totals zero nothing is checked. A non-empty but unlisted string with zero totals
                ' still reaches the blank-group warning below.
                If FES <> "" Or
                   FESNum > 0 Or
                   HOS <> "" Or
                   HOSNum > 0 Then
                    '辛祉軟吶鵜_002
                    If RebarDiaList.Contains(FES) = False And
                       FESNum = 0 And
                       RebarDiaList.Contains(HOS) = False And
                       HOSNum = 0 Then
                        '斤示丗懐呎旗利
                        '斤印丗懐呎旗利
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_65)
                        AddFlg = True
                    Else
                        If FESNum > 0 Then
                            If RebarDiaList.Contains(FES) = False Then
                                '斤示丗懐呎旗利
                                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_66)
                                AddFlg = True
                            End If
                        Else
                            '斤示埖含,斤印恂音
                            If FESNum = 0 AndAlso RebarDiaList.Contains(FES) = True Then
                                '斤示丗懐呎旗利
                                ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_67)
                                AddFlg = True
                            End If
                        End If
                        If FESNum = 0 And
                           RebarDiaList.Contains(FES) = False AndAlso
                            (HOSNum > 0 And
                            RebarDiaList.Contains(HOS) = True) Then
                            '斤印丗懐呎旗利
                            ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_68)
                            AddFlg = True
                        End If

                        If RebarDiaList.Contains(HOS) = True AndAlso HOSNum = 0 Then
                            '斤印丗懐呎旗利
                            ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_69)
                            AddFlg = True
                        End If
                        If HOSNum > 0 And RebarDiaList.Contains(HOS) = False Then
                            '斤印丗懐呎旗利
                            ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_70)
                            AddFlg = True
                        End If
                    End If

                    ' Once either diameter string is non-empty with a positive total, Dsx and Dsy
                    ' must both be non-zero.
                    If FES <> "" And FESNum > 0 Or
                       HOS <> "" And HOSNum > 0 Then
                        BruiM = False
                        If Dsx = 0.0 Or Dsy = 0.0 Then
                            BruiM = True
                        End If

                        If BruiM Then
                            ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_71)
                            AddFlg = True
                        End If
                    End If
                End If

                Dim THOOP_KEI As String = ""
                Dim XNUM As Integer = 0
                Dim YNUM As Integer = 0
                Dim THOOP_PIT As Double = 0
                If count = 1 Then
                    THOOP_KEI = SCLib4.NoSpc(FCCSTA(i).THOOP.KEI)
                    XNUM = FCCSTA(i).THOOP.XNUM
                    YNUM = FCCSTA(i).THOOP.YNUM
                    THOOP_PIT = FCCSTA(i).THOOP.PIT
                Else
                    THOOP_KEI = SCLib4.NoSpc(FCCSTA(i).BHOOP.KEI)
                    XNUM = FCCSTA(i).BHOOP.XNUM
                    YNUM = FCCSTA(i).BHOOP.YNUM
                    THOOP_PIT = FCCSTA(i).BHOOP.PIT
                End If


                ' A fully blank hoop entry gets one warning. Otherwise each missing piece adds a
                ' message fragment, and the fragments are joined into one warning. XNUM or YNUM
                ' below 2 counts as missing.
                If THOOP_KEI = "" And
                   XNUM < 2 And
                   YNUM < 2 And
                   THOOP_PIT = 0.0 Then
                    '辛祉軟吶鵜_008
                    ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_73)
                    AddFlg = True
                Else
                    Dim Err_THOOP As String = ""
                    ' Hoops are checked against the widened RebarDia, so the HIGHBAR strings are
                    ' accepted here and nowhere else.
                    If RebarDia.Contains(THOOP_KEI) = False Then
                        Err_THOOP &= MSG_00_64
                    End If
                    If XNUM < 2 Then
                        Err_THOOP &= MSG_00_74
                    End If
                    If YNUM < 2 Then
                        Err_THOOP &= MSG_00_75
                    End If
                    If THOOP_PIT = 0.0 Then
                        Err_THOOP &= MSG_00_76
                    End If

                    If Err_THOOP <> "" Then
                        '辛祉軟吶鵜_009
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & Err_THOOP.Substring(1) & MSG_00_33)
                        AddFlg = True
                    End If
                End If

                '昔二姚
                If count = 1 Then
                    ' THABA on pass 1 and BHABA on pass 2 must have diameter and pitch both set or
                    ' both unset. A listed diameter with pitch 0, or an unlisted one with a
                    ' positive pitch, warns. An unlisted diameter with pitch 0 passes.
                    Dim THABa_FLG As Boolean = False
                    If RebarDiaList.Contains(FCCSTA(i).THABA.KEI) = True And
                        FCCSTA(i).THABA.PIT = 0.0 Then
                        '辛祉軟吶鵜_010
                        THABa_FLG = True
                    ElseIf RebarDiaList.Contains(FCCSTA(i).THABA.KEI) = False And
                        FCCSTA(i).THABA.PIT > 0.0 Then
                        '辛祉軟吶鵜_010
                        THABa_FLG = True
                    End If

                    If THABa_FLG Then
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_77)
                        AddFlg = True
                    End If
                Else
                    Dim bHABa_FLG As Boolean = False
                    If RebarDiaList.Contains(FCCSTA(i).BHABA.KEI) = True And
                        FCCSTA(i).BHABA.PIT = 0.0 Then
                        '辛祉軟吶鵜_010
                        bHABa_FLG = True
                    ElseIf RebarDiaList.Contains(FCCSTA(i).BHABA.KEI) = False And
                        FCCSTA(i).BHABA.PIT > 0.0 Then
                        '辛祉軟吶鵜_010
                        bHABa_FLG = True
                    End If

                    If bHABa_FLG Then
                        ResMessage.AddWarning(MSG_00_01 & i & MSG_00_32 & RoughText & MSG_00_77)
                        AddFlg = True
                    End If
                End If

            Next


            ' As in CheckKU2Sta, 2 is written after 1, so a row with findings of both kinds ends
            ' as 2.
            If AddFlg Then
                ErrorNo(i) = 1
            End If

            '音把議緩嶄坿伏
            If Before Then
                ErrorNo(i) = 2
            End If

        Next

        '音把議緩嶄坿伏
        Dim ErrFugo As New List(Of String)
        ' This repeats CheckKU2Sta's pairwise duplicate pass: both rows of each matching pair
        ' become 2, with one error per distinct symbol.
        For i = 0 To FugoList.Count - 2
            For j = i + 1 To FugoList.Count - 1
                If FugoList(i) = FugoList(j) Then
                    ErrorNo(Position(i)) = 2
                    ErrorNo(Position(j)) = 2
                    If ErrFugo.Contains(FugoList(i)) = False Then
                        ErrFugo.Add(FugoList(i))
                        ResMessage.AddError(MSG_00_18 & FugoList(i) & MSG_00_19)
                    End If
                End If
            Next
        Next

        '顆誼
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            '? 斤汽寂蚤社斤梢極伏歌葎牒協
            RtnCode = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            '? 斤梢極伏蚤社斤汽寂歌葎亟社
            RtnCode = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            '? 斤汽寂蚤者亟社講啄
            RtnCode = 3
        Else
            RtnCode = 0
        End If

        ' Warnings alone give 1, errors alone 2, both 3 and none 0.
        Return RtnCode
    End Function

End Class
