' Checks HAI record arrays (GGGHAI, BBBHAI, BRACHAI, SSSHAI) against a supplied STA list by Fugo
' code. For each code missing from STA, it looks the code up in a JobData table to collect the
' entries to be removed. Each Check function builds a warning that starts with LanguageTool.ЈТ,
' separates codes with ЈФ and ends with Ђ and ЈУ. When at least one entry was collected it adds
' that warning to ResMessage and returns 1; otherwise it returns 0. Collected entries come back as
' Clone results in the ByRef StaDatDel array from index 1. CheckBBBHaiFugo may instead relink
' polygons to a counterpart table through ChangeData2, then writes JobData.PolygonArray back to
' the job file.
Imports SBIMtool
Imports SCLib4

Partial Public Class DataCheck

    '節点フグ負グと杭データの「負グ不一致」チェック
    'GGGHAIのフグと杭のフグの一致。杭削除の方向性のチェック。
    Public Shared Function CheckFGGHaiFugo(StaFile As String, GGGHAI() As FileFormat.GGGHAIxStructure, STA() As FileFormat.GGGSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.GGGSTAxStructure) As Integer
        ' ResMessage is ByRef, so a missing one is created here and the caller receives it even
        ' when no warning is added.
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        ' s collects the warning text, starting from the ЈТ prefix. t is appended only at the very
        ' end, after Ђ, and only when something was collected.
        Dim s As String = LanguageTool.ЈТ()
        Dim t As String = LanguageTool.ЈУ()

        ' Number of entries written to StaDatDel. It is also that array's upper bound, and it
        ' decides whether a code is written with or without the ЈФ separator.
        Dim StaDelCount As Integer = 0

        ' Every record is first matched by Fugo against STA. Only records whose code has no STA
        ' entry go on to the JobData lookup; arrays are read from index 1, so index 0 is never
        ' checked.
        For i As Integer = 1 To UBound(GGGHAI)
            Dim FgFlag As Boolean = False
            For k As Integer = 1 To UBound(STA)
                If GGGHAI(i).Fugo = STA(k).Fugo Then
                    FgFlag = True
                    Exit For
                End If
            Next
            If FgFlag = False Then
                ' StaFile chooses which JobData table supplies the entry. A value matching neither
                ' case leaves the record unreported.
                Select Case StaFile
                    Case LanguageTool.bgq 'FGGSTA
                        ' Only the first JobData.FGGSTA entry with the code is used. The Exit For
                        ' after recording or skipping means later entries with the same code are
                        ' never looked at.
                        For k As Integer = 1 To UBound(JobData.FGGSTA)
                            If GGGHAI(i).Fugo = JobData.FGGSTA(k).Fugo Then                                  'フグが異なる場合
                                Dim dflag As Boolean = False
                                ' Duplicates are detected by Fugo among the entries already
                                ' collected, so two records sharing a code give one StaDatDel
                                ' entry and one code in the message.
                                For l As Integer = 1 To StaDelCount
                                    If StaDatDel(l).Fugo = GGGHAI(i).Fugo Then
                                        dflag = True
                                        Exit For
                                    End If
                                Next
                                If dflag = True Then Exit For
                                StaDelCount += 1
                                ' ReDim Preserve grows StaDatDel to exactly StaDelCount, keeping
                                ' earlier entries, so the collected entries sit at indices
                                ' 1..StaDelCount.
                                ReDim Preserve StaDatDel(StaDelCount)
                                StaDatDel(StaDelCount) = New FileFormat.GGGSTAxStructure
                                StaDatDel(StaDelCount) = JobData.FGGSTA(k).Clone()
                                ' Example: codes A then B give s = ЈТ & "A" & ЈФ & "B". ЈФ is
                                ' placed only between codes, never before the first.
                                If StaDelCount = 1 Then
                                    s = s & GGGHAI(i).Fugo
                                Else
                                    s = s & LanguageTool.ЈФ() & GGGHAI(i).Fugo
                                End If
                                Exit For
                            End If
                        Next
                    ' Same steps as the FGGSTA case, reading JobData.CFGSTA instead.
                    Case LanguageTool.bgr 'CFGSTA
                        For k As Integer = 1 To UBound(JobData.CFGSTA)
                            If GGGHAI(i).Fugo = JobData.CFGSTA(k).Fugo Then                                  'フグが異なる場合
                                Dim dflag As Boolean = False
                                For l As Integer = 1 To StaDelCount
                                    If StaDatDel(l).Fugo = GGGHAI(i).Fugo Then
                                        dflag = True
                                        Exit For
                                    End If
                                Next
                                If dflag = True Then Exit For
                                StaDelCount += 1
                                ReDim Preserve StaDatDel(StaDelCount)
                                StaDatDel(StaDelCount) = New FileFormat.GGGSTAxStructure
                                StaDatDel(StaDelCount) = JobData.CFGSTA(k).Clone()
                                If StaDelCount = 1 Then
                                    s = s & GGGHAI(i).Fugo
                                Else
                                    s = s & LanguageTool.ЈФ() & GGGHAI(i).Fugo
                                End If
                                Exit For
                            End If
                        Next
                End Select
            End If
        Next

        ' A warning is added and 1 returned only if something was collected. A result of 0 means
        ' neither ResMessage nor StaDatDel was touched by this function.
        If StaDelCount > 0 Then
            s = s & LanguageTool.Ђ() & t
            ResMessage.AddWarning(s)
            Return 1
        End If
        Return 0


    End Function

    '節点フグと杭データの「負グ不一致」チェック
    'GGGHAIの節点番号の勾配と杭の勾配の一致。杭削除の方向性のチェック。
    Public Shared Function CheckGGGHaiFugo(StaFile As String, GGGHAI() As FileFormat.GGGHAIxStructure, STA() As FileFormat.GGGSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.GGGSTAxStructure) As Integer
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        Dim s As String = LanguageTool.ЈТ()
        Dim t As String = LanguageTool.ЈУ()
        ' End-node coordinates filled by SetDataClass.GetNodeXYZ. Only the z values are used
        ' below; the x, y and memo values only receive output.
        Dim x1num As Integer
        Dim y1num As Integer
        Dim z1num As Integer
        Dim x2num As Integer
        Dim y2num As Integer
        Dim z2num As Integer
        Dim x1memo As String = ""
        Dim y1memo As String = ""
        Dim z1memo As String = ""
        Dim x2memo As String = ""
        Dim y2memo As String = ""
        Dim z2memo As String = ""

        Dim StaDelCount As Integer = 0

        ' Each record is checked level by level between its two nodes, so one record can yield
        ' several StaDatDel entries, one per uncovered level.
        For i As Integer = 1 To UBound(GGGHAI)

            ' A record whose start or end node cannot be resolved by GetNodeXYZ is skipped without
            ' any warning.
            If SetDataClass.GetNodeXYZ(GGGHAI(i).SNodeID, x1num, y1num, z1num, x1memo, y1memo, z1memo) Then
                If SetDataClass.GetNodeXYZ(GGGHAI(i).ENodeID, x2num, y2num, z2num, x2memo, y2memo, z2memo) Then
                    Dim FgFlag As Boolean = False
                    ' Putting the lower level first lets the For loop run upward. For example, an
                    ' SNode at z 5 and an ENode at z 3 become 3..5, checking levels 3, 4 and 5.
                    ' Without the swap, a For whose start is above its end would run zero times.
                    If z1num > z2num Then
                        CoordTool.SwapValue(z1num, z2num)      'z1num < z2num になるように入れ替える
                        CoordTool.SwapValue(z1memo, z2memo)
                    End If
                    For z As Integer = z1num To z2num
                        FgFlag = False
                        ' Location text for this level, written after the code in the message:
                        ' fpy, then the Zname of GetHorizontalPlane(z), then fvp.
                        Dim errplace As String = LanguageTool.fpy() & SetDataClass.GetHorizontalPlane(z).Zname & LanguageTool.fvp()
                        For k As Integer = 1 To UBound(STA)
                            ' A level counts as covered only when an STA entry has the same Fugo
                            ' and its Bkai..Tkai range includes z, inclusive at both ends. For
                            ' example, Bkai 2 and Tkai 4 cover z 2, 3 and 4.
                            If (GGGHAI(i).Fugo = STA(k).Fugo) And (z >= STA(k).Bkai And z <= STA(k).Tkai) Then
                                FgFlag = True
                                Exit For
                            End If
                        Next

                        If FgFlag = False Then
                            Select Case StaFile

                                Case LanguageTool.bgn 'GGGSTA
                                    ' Looks for the JobData.GGGSTA entry whose range covers this
                                    ' level. Only the first such entry is used.
                                    For k As Integer = 1 To UBound(JobData.GGGSTA)
                                        If (GGGHAI(i).Fugo = JobData.GGGSTA(k).Fugo) And (z >= JobData.GGGSTA(k).Bkai And z <= JobData.GGGSTA(k).Tkai) Then  '指定範囲にフグに紐づいた杭がある場合
                                            Dim dflag As Boolean = False
                                            ' The duplicate test uses Fugo together with the
                                            ' single level z. The same code at different levels is
                                            ' collected separately, while two records sharing both
                                            ' code and level give one entry.
                                            For l As Integer = 1 To StaDelCount
                                                If (StaDatDel(l).Fugo = GGGHAI(i).Fugo) And (StaDatDel(l).Bkai = z And StaDatDel(l).Tkai = z) Then
                                                    dflag = True
                                                    Exit For
                                                End If
                                            Next
                                            If dflag = True Then Exit For
                                            StaDelCount += 1
                                            ReDim Preserve StaDatDel(StaDelCount)
                                            StaDatDel(StaDelCount) = New FileFormat.GGGSTAxStructure
                                            StaDatDel(StaDelCount) = JobData.GGGSTA(k).Clone()
                                            ' The stored copy is narrowed to the one uncovered
                                            ' level, so each entry here has Bkai = Tkai = z. For
                                            ' example, a source range 1..6 missing at level 4 is
                                            ' stored as 4..4.
                                            StaDatDel(StaDelCount).Bkai = z
                                            StaDatDel(StaDelCount).Tkai = z
                                            If StaDelCount = 1 Then
                                                ' Each code is followed by its level text, so a code
                                                ' missing at two levels appears twice in the
                                                ' message.
                                                s = s & GGGHAI(i).Fugo & errplace
                                            Else
                                                s = s & LanguageTool.ЈФ() & GGGHAI(i).Fugo & errplace
                                            End If
                                            Exit For
                                        End If
                                    Next

                                ' Same steps as the GGGSTA case, reading JobData.CGGSTA and its
                                ' Bkai..Tkai ranges.
                                Case LanguageTool.bgo 'CGGSTA
                                    For k As Integer = 1 To UBound(JobData.CGGSTA)
                                        If (GGGHAI(i).Fugo = JobData.CGGSTA(k).Fugo) And (z >= JobData.CGGSTA(k).Bkai And z <= JobData.CGGSTA(k).Tkai) Then    '指定範囲にフグに紐づいた杭がある場合
                                            Dim dflag As Boolean = False
                                            For l As Integer = 1 To StaDelCount
                                                If (StaDatDel(l).Fugo = GGGHAI(i).Fugo) And (StaDatDel(l).Bkai = z And StaDatDel(l).Tkai = z) Then
                                                    dflag = True
                                                    Exit For
                                                End If
                                            Next
                                            If dflag = True Then Exit For
                                            StaDelCount += 1
                                            ReDim Preserve StaDatDel(StaDelCount)
                                            StaDatDel(StaDelCount) = New FileFormat.GGGSTAxStructure
                                            StaDatDel(StaDelCount) = JobData.CGGSTA(k).Clone()
                                            StaDatDel(StaDelCount).Bkai = z
                                            StaDatDel(StaDelCount).Tkai = z
                                            If StaDelCount = 1 Then
                                                s = s & GGGHAI(i).Fugo & errplace
                                            Else
                                                s = s & LanguageTool.ЈФ() & GGGHAI(i).Fugo & errplace
                                            End If
                                            Exit For
                                        End If
                                    Next

                            End Select
                        End If

                    Next
                End If
            End If
        Next

        ' Same result convention as CheckFGGHaiFugo: 1 with a warning added, 0 with nothing added.
        If StaDelCount > 0 Then
            s = s & LanguageTool.Ђ() & t
            ResMessage.AddWarning(s)
            Return 1
        End If
        Return 0

    End Function

    '杭フグとツバ付き杭フグの一致
    Public Shared Function CheckBBBHaiFugo(StaFile As String, BBBHAI() As FileFormat.KOBTHAIxStructure, STA() As FileFormat.GGGSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.GGGSTAxStructure) As Integer
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        Dim s As String = LanguageTool.ЈТ()
        Dim t As String = LanguageTool.ЈУ()
        ' Unlike the two functions above, this one records JobData indices in delarray and builds
        ' StaDatDel only after the loop.
        Dim StaDelCount As Integer = 0
        ' Set once any polygon has been relinked by ChangeData2. It triggers the write of
        ' JobData.PolygonArray near the end.
        Dim changeflag As Boolean = False
        ' Index 0 is a placeholder. Recorded indices sit at 1..StaDelCount, matching StaDatDel
        ' after the rebuild.
        Dim delarray(0) As Integer
        Dim x1num As Integer
        Dim y1num As Integer
        Dim z1num As Integer
        Dim x2num As Integer
        Dim y2num As Integer
        Dim z2num As Integer
        Dim x1memo As String
        Dim y1memo As String
        Dim z1memo As String
        Dim x2memo As String
        Dim y2memo As String
        Dim z2memo As String

        For i As Integer = 1 To UBound(BBBHAI)

            ' The memo strings are reset before each GetNodeXYZ call so values from the previous
            ' record do not carry over.
            x1memo = ""                                             '坑口
            y1memo = ""
            z1memo = ""

            ' The node lookups act only as a gate. Their coordinates are not used further, but a
            ' record is skipped when either node cannot be resolved.
            If SetDataClass.GetNodeXYZ(BBBHAI(i).SNodeID, x1num, y1num, z1num, x1memo, y1memo, z1memo) Then
                x2memo = ""
                y2memo = ""
                z2memo = ""
                If SetDataClass.GetNodeXYZ(BBBHAI(i).ENodeID, x2num, y2num, z2num, x2memo, y2memo, z2memo) Then
                    Dim FgFlag As Boolean = False

                    For k As Integer = 1 To UBound(STA)
                        If BBBHAI(i).Fugo = STA(k).Fugo Then
                            FgFlag = True
                            Exit For
                        End If
                    Next

                    If FgFlag = False Then
                        Select Case StaFile
                            Case LanguageTool.bgy    'FBBSTA
                                For k As Integer = 1 To UBound(JobData.FBBSTA)
                                    ' When the code is found in JobData.FBBSTA, the counterpart
                                    ' table JobData.CFBSTA is searched for the same code before
                                    ' anything is reported.
                                    If BBBHAI(i).Fugo = JobData.FBBSTA(k).Fugo Then
                                        For m As Integer = 1 To UBound(JobData.CFBSTA)
                                            ' A match in the counterpart keeps the record.
                                            ' Example: code P1 at FBBSTA(3) and CFBSTA(2) gets
                                            ' polygons with HaiFile bgp and HaiRec equal to its
                                            ' GID repointed to bgz, record 2. Nothing is reported
                                            ' for it.
                                            If BBBHAI(i).Fugo = JobData.CFBSTA(m).Fugo Then                                  'フグが異なる場合
                                                FgFlag = True
                                                ' ChangeData2 always looks polygons up under hai
                                                ' file bgp, using this record's GID.
                                                ChangeData2(LanguageTool.bgp, BBBHAI(i).GID, LanguageTool.bgz, m)
                                                changeflag = True
                                                Exit For
                                            End If
                                        Next
                                        ' Leaves the table scan once the record has been relinked,
                                        ' so it is neither recorded nor added to the message.
                                        If FgFlag = True Then Exit For

                                        Dim dflag As Boolean = False
                                        For l As Integer = 1 To StaDelCount
                                            ' Duplicates are tested by table index k, so two
                                            ' records whose first match is the same entry add it
                                            ' only once.
                                            If delarray(l) = k Then                           '同じ節点インデックス
                                                dflag = True
                                                Exit For
                                            End If
                                        Next

                                        If dflag = True Then Exit For
                                        StaDelCount += 1
                                        ' Only the index is kept here. Example: if P1 is absent
                                        ' from CFBSTA, 3 is stored and StaDatDel(1) later becomes
                                        ' FBBSTA(3).Clone().
                                        ReDim Preserve delarray(StaDelCount)
                                        delarray(StaDelCount) = k
                                        If StaDelCount = 1 Then
                                            s = s & BBBHAI(i).Fugo
                                        Else
                                            s = s & LanguageTool.ЈФ() & BBBHAI(i).Fugo
                                        End If
                                        Exit For
                                    End If
                                Next

                            ' Mirror of the FBBSTA case: a code in JobData.CFBSTA is relinked to
                            ' JobData.FBBSTA under bgy when it is present there.
                            Case LanguageTool.bgz    'CFBSTA
                                For k As Integer = 1 To UBound(JobData.CFBSTA)
                                    If BBBHAI(i).Fugo = JobData.CFBSTA(k).Fugo Then
                                        For m As Integer = 1 To UBound(JobData.FBBSTA)
                                            If BBBHAI(i).Fugo = JobData.FBBSTA(m).Fugo Then                                  'フグが異なる場合
                                                FgFlag = True
                                                ChangeData2(LanguageTool.bgp, BBBHAI(i).GID, LanguageTool.bgy, m)
                                                changeflag = True
                                                Exit For
                                            End If
                                        Next
                                        If FgFlag = True Then Exit For

                                        Dim dflag As Boolean = False
                                        For l As Integer = 1 To StaDelCount
                                            If delarray(l) = k Then                           '同じ節点インデックス　
                                                dflag = True
                                                Exit For
                                            End If
                                        Next

                                        If dflag = True Then Exit For
                                        StaDelCount += 1
                                        ReDim Preserve delarray(StaDelCount)
                                        delarray(StaDelCount) = k
                                        If StaDelCount = 1 Then
                                            s = s & BBBHAI(i).Fugo
                                        Else
                                            s = s & LanguageTool.ЈФ() & BBBHAI(i).Fugo
                                        End If
                                        Exit For
                                    End If
                                Next

                            ' Same pairing for JobData.BBBSTA with counterpart JobData.CBBSTA,
                            ' relinking under bhb.
                            Case LanguageTool.bha    'BBBSTA
                                For k As Integer = 1 To UBound(JobData.BBBSTA)
                                    If BBBHAI(i).Fugo = JobData.BBBSTA(k).Fugo Then
                                        For m As Integer = 1 To UBound(JobData.CBBSTA)
                                            If BBBHAI(i).Fugo = JobData.CBBSTA(m).Fugo Then                                  'フグが異なる場合
                                                FgFlag = True
                                                ChangeData2(LanguageTool.bgp, BBBHAI(i).GID, LanguageTool.bhb, m)
                                                changeflag = True
                                                Exit For
                                            End If
                                        Next
                                        If FgFlag = True Then Exit For

                                        Dim dflag As Boolean = False
                                        For l As Integer = 1 To StaDelCount
                                            If delarray(l) = k Then                           '同じ節点インデックス　
                                                dflag = True
                                                Exit For
                                            End If
                                        Next

                                        If dflag = True Then Exit For
                                        StaDelCount += 1
                                        ReDim Preserve delarray(StaDelCount)
                                        delarray(StaDelCount) = k
                                        If StaDelCount = 1 Then
                                            s = s & BBBHAI(i).Fugo
                                        Else
                                            s = s & LanguageTool.ЈФ() & BBBHAI(i).Fugo
                                        End If
                                        Exit For
                                    End If
                                Next

                            ' Mirror of the BBBSTA case, relinking to JobData.BBBSTA under bha.
                            Case LanguageTool.bhb    'CBBSTA
                                For k As Integer = 1 To UBound(JobData.CBBSTA)
                                    If BBBHAI(i).Fugo = JobData.CBBSTA(k).Fugo Then
                                        For m As Integer = 1 To UBound(JobData.BBBSTA)
                                            If BBBHAI(i).Fugo = JobData.BBBSTA(m).Fugo Then                                  'フグが異なる場合
                                                FgFlag = True
                                                ChangeData2(LanguageTool.bgp, BBBHAI(i).GID, LanguageTool.bha, m)
                                                changeflag = True
                                                Exit For
                                            End If
                                        Next
                                        If FgFlag = True Then Exit For

                                        Dim dflag As Boolean = False
                                        For l As Integer = 1 To StaDelCount
                                            If delarray(l) = k Then                           '同じ節点インデックス　
                                                dflag = True
                                                Exit For
                                            End If
                                        Next

                                        If dflag = True Then Exit For
                                        StaDelCount += 1
                                        ReDim Preserve delarray(StaDelCount)
                                        delarray(StaDelCount) = k
                                        If StaDelCount = 1 Then
                                            s = s & BBBHAI(i).Fugo
                                        Else
                                            s = s & LanguageTool.ЈФ() & BBBHAI(i).Fugo
                                        End If
                                        Exit For
                                    End If
                                Next
                        End Select
                    End If
                End If
            End If
        Next

        ' ReDim without Preserve replaces whatever the caller passed. StaDatDel then holds exactly
        ' the collected entries at 1..StaDelCount, or only index 0 when none were found.
        ReDim StaDatDel(StaDelCount)
        For i As Integer = 1 To StaDelCount
            StaDatDel(i) = New FileFormat.GGGSTAxStructure
            ' StaFile is checked again so entries are cloned from the same table the indices were
            ' recorded against. An index is meaningful only for that table.
            Select Case StaFile
                Case LanguageTool.bgy    'FBBSTA
                    StaDatDel(i) = JobData.FBBSTA(delarray(i)).Clone()
                Case LanguageTool.bgz    'CFBSTA
                    StaDatDel(i) = JobData.CFBSTA(delarray(i)).Clone()
                Case LanguageTool.bha    'BBBSTA
                    StaDatDel(i) = JobData.BBBSTA(delarray(i)).Clone()
                Case LanguageTool.bhb    'CBBSTA
                    StaDatDel(i) = JobData.CBBSTA(delarray(i)).Clone()
            End Select
        Next

        ' Relinked polygons are saved by passing JobData.PolygonArray to WritePolygon3DArray on a
        ' DB built from BasicTool.JobFile. This runs whether or not any entry was collected.
        If changeflag = True Then
            Dim db As New DB(BasicTool.JobFile, "")
            db.WritePolygon3DArray(JobData.PolygonArray)
        End If

        ' Same 1/0 convention. A relink alone, with nothing collected, still returns 0 and adds no
        ' warning.
        If StaDelCount > 0 Then
            s = s & LanguageTool.Ђ() & t
            ResMessage.AddWarning(s)
            Return 1
        End If
        Return 0


    End Function

    ''' <summary>
    ''' Repoints every entry of JobData.PolygonArray whose HaiFile is haiFileName and whose HaiRec
    ''' is id to staFileName and record numb; it does not stop at the first match. Each update also
    ''' sets BasicTool.lp and BasicTool.PolygonChangeFlag to True, and neither is set when no
    ''' polygon matches.
    ''' </summary>
    Private Shared Sub ChangeData2(haiFileName As String, id As Integer, staFileName As String, numb As Integer)

        For i As Integer = 1 To UBound(JobData.PolygonArray)
            If JobData.PolygonArray(i).HaiFile = haiFileName Then
                If JobData.PolygonArray(i).HaiRec = id Then
                    JobData.PolygonArray(i).StaFile = staFileName
                    JobData.PolygonArray(i).StaRec = numb

                    BasicTool.lp = True

                    BasicTool.PolygonChangeFlag = True

                End If
            End If
        Next

    End Sub


    'Brac杭とBrac杭フグの不一致
    Public Shared Function CheckBRACHaiFugo(BRACHAI() As FileFormat.BRATHAIxStructure, STA() As FileFormat.BRACSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.BRACSTAxStructure) As Integer
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        Dim s As String = LanguageTool.ЈТ()
        Dim t As String = LanguageTool.ЈУ()
        ' Same index-recording pattern as CheckBBBHaiFugo, but with the single lookup table
        ' JobData.BRACSTA, no StaFile choice and no relinking.
        Dim StaDelCount As Integer = 0
        Dim delarray(0) As Integer                                                          '一致してないフグの杭のインデックス値を記録

        For i As Integer = 1 To UBound(BRACHAI)
            Dim FgFlag As Boolean = False

            ' Records whose code appears in STA are accepted and produce nothing.
            For k As Integer = 1 To UBound(STA)
                If BRACHAI(i).Fugo = STA(k).Fugo Then
                    FgFlag = True
                    Exit For
                End If
            Next

            If FgFlag = False Then
                ' Only the first JobData.BRACSTA entry with the code is considered. A code missing
                ' from both STA and this table is not reported.
                For k As Integer = 1 To UBound(JobData.BRACSTA)
                    If BRACHAI(i).Fugo = JobData.BRACSTA(k).Fugo Then                 'フグが異なる場合
                        Dim dflag As Boolean = False
                        For l As Integer = 1 To StaDelCount
                            If delarray(l) = k Then                           '同じ節点インデックス
                                dflag = True
                                Exit For
                            End If
                        Next
                        ' Ends the table scan for this record when its entry has already been
                        ' collected.
                        If dflag = True Then
                            Exit For
                        End If
                        StaDelCount += 1
                        ReDim Preserve delarray(StaDelCount)
                        delarray(StaDelCount) = k
                        If StaDelCount = 1 Then
                            s = s & BRACHAI(i).Fugo
                        Else
                            s = s & LanguageTool.ЈФ() & BRACHAI(i).Fugo
                        End If
                        Exit For
                    End If
                Next
            End If
        Next

        ' Rebuilt without Preserve, so the caller's StaDatDel is replaced even when the result is
        ' 0.
        ReDim StaDatDel(StaDelCount)
        For i As Integer = 1 To StaDelCount
            StaDatDel(i) = New FileFormat.BRACSTAxStructure
            StaDatDel(i) = JobData.BRACSTA(delarray(i)).Clone()
        Next

        ' 1 with a warning when any entry was collected, otherwise 0.
        If StaDelCount > 0 Then
            s = s & LanguageTool.Ђ() & t
            ResMessage.AddWarning(s)
            Return 1
        End If
        Return 0


    End Function


    'SSS杭とSSS杭フグの不一致
    Public Shared Function CheckSSSHaiFugo(SSSHAI() As FileFormat.SLBTHAIxStructure, STA() As FileFormat.SSSSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.SSSSTAxStructure) As Integer
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        Dim s As String = LanguageTool.ЈТ()
        Dim t As String = LanguageTool.ЈУ()
        ' Same steps as CheckBRACHaiFugo, using JobData.SSSSTA as the lookup table.
        Dim StaDelCount As Integer = 0
        Dim delarray(0) As Integer                                                          '一致してないフグの杭のインデックス値を記録

        For i As Integer = 1 To UBound(SSSHAI)
            Dim FgFlag As Boolean = False

            For k As Integer = 1 To UBound(STA)
                If SSSHAI(i).Fugo = STA(k).Fugo Then
                    FgFlag = True
                    Exit For
                End If
            Next

            If FgFlag = False Then
                For k As Integer = 1 To UBound(JobData.SSSSTA)
                    If SSSHAI(i).Fugo = JobData.SSSSTA(k).Fugo Then                 'フグが異なる場合
                        Dim dflag As Boolean = False
                        For l As Integer = 1 To StaDelCount
                            If delarray(l) = k Then                           '同じ節点インデックス
                                dflag = True
                                Exit For
                            End If
                        Next
                        If dflag = True Then
                            Exit For
                        End If
                        StaDelCount += 1
                        ReDim Preserve delarray(StaDelCount)
                        delarray(StaDelCount) = k
                        If StaDelCount = 1 Then
                            s = s & SSSHAI(i).Fugo
                        Else
                            s = s & LanguageTool.ЈФ() & SSSHAI(i).Fugo
                        End If
                        Exit For
                    End If
                Next
            End If
        Next

        ' StaDatDel is rebuilt from JobData.SSSSTA at the recorded indices, replacing the caller's
        ' array.
        ReDim StaDatDel(StaDelCount)
        For i As Integer = 1 To StaDelCount
            StaDatDel(i) = New FileFormat.SSSSTAxStructure
            StaDatDel(i) = JobData.SSSSTA(delarray(i)).Clone()
        Next

        If StaDelCount > 0 Then
            s = s & LanguageTool.Ђ() & t
            ResMessage.AddWarning(s)
            Return 1
        End If
        Return 0


    End Function


    '空杭とVOID杭フグの不一致
    Public Shared Function CheckVOIDHaiFugo(SSSHAI() As FileFormat.SLBTHAIxStructure, STA() As FileFormat.VOIDSTAxStructure, ByRef ResMessage As ReturnMessage, ByRef StaDatDel() As FileFormat.VOIDSTAxStructure) As Integer
        If ResMessage Is Nothing Then
            ResMessage = New ReturnMessage()
        End If

        Dim s As String = LanguageTool.ЈТ()
        Dim t As String = LanguageTool.ЈУ()
        Dim StaDelCount As Integer = 0
        Dim delarray(0) As Integer                                                          '一致してないフグの杭のインデックス値を記録

        ' Takes the same SLBTHAIxStructure records as CheckSSSHaiFugo but matches their codes
        ' against VOIDSTA entries, first STA and then JobData.VOIDSTA.
        For i As Integer = 1 To UBound(SSSHAI)
            Dim FgFlag As Boolean = False

            For k As Integer = 1 To UBound(STA)
                If SSSHAI(i).Fugo = STA(k).Fugo Then
                    FgFlag = True
                    Exit For
                End If
            Next

            If FgFlag = False Then
                For k As Integer = 1 To UBound(JobData.VOIDSTA)
                    If SSSHAI(i).Fugo = JobData.VOIDSTA(k).Fugo Then                 'フグが異なる場合
                        Dim dflag As Boolean = False
                        For l As Integer = 1 To StaDelCount
                            If delarray(l) = k Then                           '同じ節点インデックス
                                dflag = True
                                Exit For
                            End If
                        Next
                        If dflag = True Then
                            Exit For
                        End If
                        StaDelCount += 1
                        ReDim Preserve delarray(StaDelCount)
                        delarray(StaDelCount) = k
                        If StaDelCount = 1 Then
                            s = s & SSSHAI(i).Fugo
                        Else
                            s = s & LanguageTool.ЈФ() & SSSHAI(i).Fugo
                        End If
                        Exit For
                    End If
                Next
            End If
        Next

        ' StaDatDel is rebuilt from JobData.VOIDSTA at the recorded indices, replacing the
        ' caller's array whatever the count.
        ReDim StaDatDel(StaDelCount)
        For i As Integer = 1 To StaDelCount
            StaDatDel(i) = New FileFormat.VOIDSTAxStructure
            StaDatDel(i) = JobData.VOIDSTA(delarray(i)).Clone()
        Next

        ' 1 with a warning when any entry was collected, otherwise 0 with ResMessage unchanged.
        If StaDelCount > 0 Then
            s = s & LanguageTool.Ђ() & t
            ResMessage.AddWarning(s)
            Return 1
        End If
        Return 0


    End Function

End Class
