' Strips story-name and leading-number prefixes from member and section marks, and tidies floor
' outlines by dropping nodes that lie on a straight edge. vbYM rewrites one outline's node list
' and offsets in place. chizu4, userStoryname2 and both userFugouYM overloads all match text
' against StbDocument.StbModel story names and take the longest or first matching prefix.
' userStoryname2 and userFugouYM blank out story names equal to 床_CG or 床_CG_EN in the shared
' model, so later name matching in any of these routines sees those stories as empty. userFugouYM
' also copies each stripped mark into ConvData.gGirPos entries that point at that section.
Imports System.Math
Imports SCLib4.SCsub
Imports SCLib4.SCsub2
Imports SBIM.Section
Imports SBIM.JSsection
Imports SCLib4
Imports SCLib4.文字列操作
Imports SCLib4.計算

Imports SBIMtool
Partial Public Module FromSTB14

    ''' <summary>
    ''' Removes the middle node of any three consecutive outline points that are nearly collinear in
    ''' element ik (1-based), and rewrites id and the offsets only if something was removed.
    ''' </summary>
    Private Sub vbYM(ByVal ik As Integer, ByRef [suB] As bq())

        'EXCELのみのため未改修

        '4角形の時、3点が１直線上に並んでいる場合は
        '中間の節点を消す
        Dim cnt As Integer, ii As Integer
        Dim idd() As Integer
        Dim ddid() As Integer
        Dim sa_x As Double
        Dim sa_y As Double
        Dim sa_z As Double
        Dim sa1_x As Double
        Dim sa1_y As Double
        Dim sa1_z As Double
        Dim fg1 As Boolean
        fg1 = False
        With [suB](ik - 1)
            cnt = .id.Count

            ' Sized two past the node count so there is room for a closing copy of the first point
            ' plus one zeroed entry past it.
            ReDim idd(cnt + 1)
            ReDim ddid(cnt + 1)
            Dim cnt_x() As Double = New Double(cnt + 1) {}
            Dim cnt_y() As Double = New Double(cnt + 1) {}
            Dim cnt_z() As Double = New Double(cnt + 1) {}

            For ii = 0 To cnt - 1
                Dim cnt1 As Integer = .id(ii)
                idd(ii) = cnt1
                ddid(ii) = ii
                Dim cnt_g As Integer = NodeIndexById(idd(ii))
                cnt_x(ii) = StbDocument.StbModel.StbNodes(cnt_g).X + [suB](ik - 1).offset_x(ii)
                cnt_y(ii) = StbDocument.StbModel.StbNodes(cnt_g).Y + [suB](ik - 1).offset_y(ii)
                ' The Z offset is applied only when app_name contains 壁開口未処理; otherwise Z comes
                ' from the node alone, and the write-back below follows the same rule.
                If InStr(StbDocument.StbCommon.app_name, Now_App.言語.壁開口未処理) > 0 Then
                    cnt_z(ii) = StbDocument.StbModel.StbNodes(cnt_g).Z + [suB](ik - 1).offset_z(ii)
                Else
                    cnt_z(ii) = StbDocument.StbModel.StbNodes(cnt_g).Z
                End If
            Next ii

            ' Closes the ring by repeating the first point, so the triple ending at the last edge
            ' is also tested; ddid 0 records that it came from the first vertex.
            If idd(cnt - 1) <> idd(0) Then
                idd(cnt) = idd(0)
                ddid(cnt) = 0
                cnt_x(cnt) = cnt_x(0)
                cnt_y(cnt) = cnt_y(0)
                cnt_z(cnt) = cnt_z(0)
                cnt = cnt + 1
            End If

            idd(cnt) = 0
            ddid(cnt) = 0
            cnt_x(cnt) = 0
            cnt_y(cnt) = 0
            cnt_z(cnt) = 0

            Dim sc_con_moto0 As Double
            Dim sc_con_moto1 As Double
            Dim sc_con_moto2 As Double
            Dim sc_con_saki0 As Double
            Dim sc_con_saki1 As Double
            Dim sc_con_saki2 As Double
            Dim jj As Integer
            Dim kk As Integer

            jj = 0
            ' Each pass tests the triple jj, jj+1, jj+2. On removal jj stays put so the new triple
            ' at the same position is tested again. Only jj+1 is ever removed, so the first point
            ' and the closing copy always survive.
            Do While jj <= cnt - 3

                sa_x = cnt_x(jj + 1) - cnt_x(jj)
                sa_y = cnt_y(jj + 1) - cnt_y(jj)
                sa_z = cnt_z(jj + 1) - cnt_z(jj)
                sa1_x = cnt_x(jj + 2) - cnt_x(jj + 1)
                sa1_y = cnt_y(jj + 2) - cnt_y(jj + 1)
                sa1_z = cnt_z(jj + 2) - cnt_z(jj + 1)

                ' The edge vectors in and out of point jj+1 are compared with a tolerance of
                ' 0.0001. An absolute result of 2.0 or less counts as a straight line.
                If Abs(CoordTool.VectorVectorDegree3D(sa_x, sa_y, sa_z, sa1_x, sa1_y, sa1_z, 0.0001)) <= 2.0# Then
                    fg1 = True
                    ' Shifts every later entry, including the zeroed one past the end, one slot
                    ' down over jj+1, which keeps ddid in ascending order.
                    For kk = jj + 2 To cnt
                        idd(kk - 1) = idd(kk)
                        ddid(kk - 1) = ddid(kk)
                        cnt_x(kk - 1) = cnt_x(kk)
                        cnt_y(kk - 1) = cnt_y(kk)
                        cnt_z(kk - 1) = cnt_z(kk)
                    Next kk
                    cnt_x(cnt) = 0
                    cnt_y(cnt) = 0
                    cnt_z(cnt) = 0
                    cnt = cnt - 1
                Else
                    jj = jj + 1
                End If

            Loop
            ' Drops the closing copy again, so the stored outline does not repeat its first node.
            If idd(cnt - 1) = idd(0) Then
                cnt = cnt - 1
            End If

            If fg1 = True Then
                ' ReDim without Preserve clears the old ids, so the values written back come from
                ' the idd copy.
                ReDim .id(0 To cnt - 1)
                For ii = 0 To cnt - 1
                    [suB](ik - 1).id(ii) = idd(ii)
                    ' Offsets are compacted in place. This works because ddid(ii) is always at
                    ' least ii and strictly increasing, so each source slot is read before any
                    ' later step overwrites it.
                    [suB](ik - 1).offset_x(ii) = [suB](ik - 1).offset_x(ddid(ii))
                    [suB](ik - 1).offset_y(ii) = [suB](ik - 1).offset_y(ddid(ii))
                    If InStr(StbDocument.StbCommon.app_name, Now_App.言語.壁開口未処理) > 0 Then
                        [suB](ik - 1).offset_z(ii) = [suB](ik - 1).offset_z(ddid(ii))
                    End If

                Next ii
            End If
        End With

    End Sub

    ''' <summary>
    ''' When a1 matches 表示する, aEnd becomes h2-1 unless h1 equals h2. When it matches 表示する_EN, both
    ''' bounds are capped at Nspz+1. For any other value, aStart and aEnd are left as the caller
    ''' passed them.
    ''' </summary>
    Private Sub hantei(ByVal a1 As String, ByVal h1 As Integer, ByVal h2 As Integer, _
                       ByRef aStart As Integer, ByRef aEnd As Integer)
        Dim sect As String
        sect = StbDocument.StbCommon.app_name
        Select Case UCase(a1)
            Case Now_App.言語.施工.表示する()
                If h1 = h2 Then
                    aStart = h1
                    aEnd = h2
                Else
                    aStart = h1
                    aEnd = h2 - 1
                End If
                Exit Sub
            Case Now_App.言語.施工.表示する_EN()
            Case Else
                Exit Sub
        End Select
        If h1 > JobData.Nspz + 1 Then
            h1 = JobData.Nspz + 1
        End If
        If h2 > JobData.Nspz + 1 Then
            h2 = JobData.Nspz + 1
        End If
        aStart = h1
        aEnd = h2

    End Sub
    ''' <summary>
    ''' Returns the 1-based index of axis name a2 in the X, Y or height name list chosen by a1. It
    ''' returns 0 when nothing matches or a1 names none of the three. Height names are compared
    ''' after trimming both sides.
    ''' </summary>
    Private Function sasi(ByVal a1 As String, ByVal a2 As String) As Integer
        Dim k1 As Integer, kk As Integer

        Select Case UCase(a1)
            Case Now_App.言語.施工.X()
                k1 = 0
                For kk = 1 To JobData.Nspx + 1
                    If JobData.JikuName.Xname(kk) = a2 Then
                        k1 = kk
                        Exit For
                    End If
                Next kk
            Case Now_App.言語.施工.Y()
                k1 = 0
                For kk = 1 To JobData.Nspy + 1
                    If JobData.JikuName.Yname(kk) = a2 Then
                        k1 = kk
                        Exit For
                    End If
                Next kk
            Case Now_App.言語.施工.高さ()
                k1 = 0
                For kk = 1 To JobData.Nspz + 1
                    If Trim(JobData.JikuName.Zname(kk)) = Trim(a2) Then
                        k1 = kk
                        Exit For
                    End If
                Next kk
        End Select
        sasi = k1
    End Function

    ''' <summary>
    ''' Returns a1 with its story prefix removed, but only when what follows is not a plain number.
    ''' For example, with story 2F, 2FG1 gives G1, while 2F3 stays 2F3. idan 0 returns a1 unchanged.
    ''' </summary>
    Private Function chizu4(ByVal a1 As String, ByVal idan As Integer) As String
        Dim strname(4) As String
        Dim i As Integer
        Dim st As String
        Dim stbStoryname As String

        chizu4 = a1
        If idan = 0 Then
            Exit Function
        End If
        stbStoryname = StbDocument.StbModel.StbStories.StbStory(idan - 1).name
        ' Four candidate prefixes are built: the full story name, and that name minus a trailing
        ' 床_CG_EN, 裏 or 裏_EN suffix.
        strname(1) = stbStoryname
        strname(2) = strname(1)
        strname(3) = strname(1)
        strname(4) = strname(1)

        If Right(strname(2), 1) = Now_App.言語.床_CG_EN() Then
            strname(2) = Left(strname(2), Len(strname(2)) - 1)
        End If
        If Right(strname(3), 2) = Now_App.言語.裏() Then
            strname(3) = Left(strname(3), Len(strname(3)) - 2)
        End If
        If Right(strname(4), 2) = Now_App.言語.裏_EN() Then
            strname(4) = Left(strname(4), Len(strname(4)) - 2)
        End If

        For i = 1 To 4
            Dim ff As String
            ff = strname(i)
            If InStr(a1, ff) = 1 Then
                st = Trim(Mid(a1, Len(ff) + 1))
                If st <> "" Then
                    ' A remainder that reads back identically through Val and Format is purely
                    ' numeric, so the whole mark is kept. The first matching candidate ends the
                    ' search either way.
                    If st = Format(Val(st), "") Then
                        Exit For
                    Else
                        chizu4 = Mid(a1, Len(ff) + 1)
                        Exit For
                    End If
                Else
                    Exit For
                End If
            End If
        Next i

        ' Reached only when no candidate prefixed a1. A leading positive number is then removed
        ' instead; for example, 3G1 gives G1.
        If i > 4 Then
            Dim k As Integer
            Dim alpha As String
            k = Val(a1)
            If k > 0 Then
                alpha = Format(k, "")
                st = Mid(a1, Len(alpha) + 1)
                If st <> Format(Val(st), "") Then
                    chizu4 = st
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Finds the longest story name that starts Hname and returns True if there is one. Unless ny
    ''' is set, it also strips that prefix from Hname. Blanked names have length 0 and never win.
    ''' </summary>
    Private Function userStoryname2(ByRef Hname As String, Optional ByVal ny As Boolean = False) As Boolean
        Dim ii As Integer, js As Integer, j1 As Integer

        userStoryname2 = False
        For ii = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
            Select Case Trim(StbDocument.StbModel.StbStories.StbStory(ii).name)
                Case Now_App.言語.床_CG_EN(), Now_App.言語.床_CG()
                    StbDocument.StbModel.StbStories.StbStory(ii).name = ""
            End Select
        Next ii

        js = 0
        For ii = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
            If InStr(Hname, StbDocument.StbModel.StbStories.StbStory(ii).name) = 1 Then
                If Len(StbDocument.StbModel.StbStories.StbStory(ii).name) > js Then
                    js = Len(StbDocument.StbModel.StbStories.StbStory(ii).name)
                End If
            End If
        Next ii

        If js > 0 Then
            userStoryname2 = True
            Dim a5 As String
            a5 = Hname
            If ny = False Then
                Hname = Mid(a5, js + 1)
            Else
                Exit Function
            End If
        End If

    End Function
    ''' <summary>
    ''' All-or-nothing stripping. The prefix is removed only if every element from 1 to UBound has a
    ''' story prefix followed by text that does not start with a positive number. If even one mark
    ''' such as 2F1 is left over, no mark is changed.
    ''' </summary>
    Private Sub userFugouYM(ByRef am As FileFormat.GGGSTAxStructure(), ByVal a2 As Integer)
        ' a2 = -1 ならKanriSection以外をチェック
        Dim jj As Integer, ll As Integer, ik As Integer
        Dim ac As Integer, ii As Integer, js As Integer, l1 As Integer
        Dim lk As String
        Dim lb() As Integer

        l1 = UBound(am)
        ReDim lb(l1)
        ac = 0
        For ii = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
            Select Case Trim(StbDocument.StbModel.StbStories.StbStory(ii).name)
                Case Now_App.言語.床_CG_EN(), Now_App.言語.床_CG()
                    StbDocument.StbModel.StbStories.StbStory(ii).name = ""
            End Select
        Next ii

        For jj = 1 To l1
            ' When a2 is 1 or the element has no Bkai, the longest matching story name is used.
            ' Otherwise only story Bkai (1-based) is tried.
            If a2 = 1 Or am(jj).Bkai = 0 Then
                For ii = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If InStr(am(jj).Fugo, StbDocument.StbModel.StbStories.StbStory(ii).name) = 1 Then
                        If Len(StbDocument.StbModel.StbStories.StbStory(ii).name) > lb(jj) Then
                            lb(jj) = Len(StbDocument.StbModel.StbStories.StbStory(ii).name)
                        End If
                    End If
                Next ii
            Else

                ik = am(jj).Bkai
                lk = StbDocument.StbModel.StbStories.StbStory(ik - 1).name
                If InStr(am(jj).Fugo, lk) = 1 Then
                    lb(jj) = Len(lk)
                End If
            End If

            If lb(jj) > 0 Then
                ' Val of the remainder is 0 or less when it starts with a letter, as in G1 from
                ' 2FG1, so that element counts toward ac.
                If Val(Mid(am(jj).Fugo, lb(jj) + 1)) <= 0 Then
                    ac = ac + 1
                End If
            End If

        Next jj
        If ac < l1 Or l1 = 0 Then
            Exit Sub
        End If

        For jj = 1 To l1
            If lb(jj) = 0 Then
                If Val(am(jj).Fugo) > 0 Then
                    lb(jj) = Len(Format(Val(am(jj).Fugo), ""))
                End If
            End If
            If lb(jj) > 0 Then
                Dim st1 As String
                st1 = am(jj).Fugo
                am(jj).Fugo = Mid(st1, lb(jj) + 1)

                ' Keeps girder positions that point at this section number in step with the
                ' shortened mark.
                For ll = 1 To UBound(ConvData.gGirPos)
                    If ConvData.gGirPos(ll).DefSectionNo = jj Then
                        ConvData.gGirPos(ll).DefFugo = am(jj).Fugo
                    End If
                Next

            End If
        Next jj

    End Sub

    ''' <summary>
    ''' Same all-or-nothing prefix stripping as the overload above, applied to the other structure
    ''' type, with the same update of ConvData.gGirPos entries.
    ''' </summary>
    Private Sub userFugouYM(ByRef am As FileFormat.CCCSTAxStructure(), ByVal a2 As Integer)
        ' a2 = -1 ならKanriSection以外をチェック
        Dim jj As Integer, ll As Integer, ik As Integer
        Dim ac As Integer, ii As Integer, js As Integer, l1 As Integer
        Dim lk As String
        Dim lb() As Integer

        l1 = UBound(am)
        ReDim lb(l1)
        ac = 0
        For ii = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
            Select Case Trim(StbDocument.StbModel.StbStories.StbStory(ii).name)
                Case Now_App.言語.床_CG_EN(), Now_App.言語.床_CG()
                    StbDocument.StbModel.StbStories.StbStory(ii).name = ""
            End Select
        Next ii

        For jj = 1 To l1
            ' Index 0 of am is never examined. Bkai is used as a 1-based story index.
            If a2 = 1 Or am(jj).Bkai = 0 Then
                For ii = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If InStr(am(jj).Fugo, StbDocument.StbModel.StbStories.StbStory(ii).name) = 1 Then
                        If Len(StbDocument.StbModel.StbStories.StbStory(ii).name) > lb(jj) Then
                            lb(jj) = Len(StbDocument.StbModel.StbStories.StbStory(ii).name)
                        End If
                    End If
                Next ii
            Else

                ik = am(jj).Bkai
                lk = StbDocument.StbModel.StbStories.StbStory(ik - 1).name
                If InStr(am(jj).Fugo, lk) = 1 Then
                    lb(jj) = Len(lk)
                End If
            End If

            If lb(jj) > 0 Then
                If Val(Mid(am(jj).Fugo, lb(jj) + 1)) <= 0 Then
                    ac = ac + 1
                End If
            End If

        Next jj
        ' ac counts only elements with a non-numeric remainder after a story prefix, so stripping
        ' goes ahead only when all l1 elements qualify.
        If ac < l1 Or l1 = 0 Then
            Exit Sub
        End If

        For jj = 1 To l1
            If lb(jj) = 0 Then
                If Val(am(jj).Fugo) > 0 Then
                    lb(jj) = Len(Format(Val(am(jj).Fugo), ""))
                End If
            End If
            If lb(jj) > 0 Then
                Dim st1 As String
                st1 = am(jj).Fugo
                am(jj).Fugo = Mid(st1, lb(jj) + 1)

                For ll = 1 To UBound(ConvData.gGirPos)
                    If ConvData.gGirPos(ll).DefSectionNo = jj Then
                        ConvData.gGirPos(ll).DefFugo = am(jj).Fugo
                    End If
                Next
            End If
        Next jj

    End Sub


End Module
