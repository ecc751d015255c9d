' Turns STB model data into KEI job data. It works out girder end offsets, finds the most common
' foundation bottom level, and inserts a base story below the STB stories before writing story
' settings to the job database. GirderOffsets and xk share the same horizontal-direction math. xo
' returns a level, or -1 when there are no footings, which is the sentinel CheckKisokai treats as
' "no height given". CheckKisokai edits StbDocument's story list in place and fills
' JobData.KEI001/KEI002 and g_dblZSpan. It also sets the module fields wr and ww.
Option Strict Off
Option Explicit On
Imports SBIMtool.GlobalWords.WordsForFileIO
Partial Public Module FromSTB14
    ''' <summary>
    ''' Holds the status code of the most recent KEI001/KEI002 write in CheckKisokai; any nonzero
    ''' value is treated as failure.
    ''' </summary>
    Private wr As Integer
    ''' <summary>
    ''' Set by CheckKisokai to the negated height of the inserted base story, so a base story at
    ''' -1200 gives 1200.
    ''' </summary>
    Private ww As Double

    ''' <summary>
    ''' Overwrites member.OffsetRC with one shared offset for both ends: a horizontal shift of
    ''' offsetH along the rotated member direction, plus a vertical shift of offsetV.
    ''' </summary>
    Private Sub xk(ByRef member As FileFormat.GGGHAIxStructure, ByVal offsetH As Double, ByVal offsetV As Double)

        ' When both offsets are zero, the member's existing OffsetRC values are left untouched
        ' rather than reset.
        If offsetH = 0 And offsetV = 0 Then Exit Sub

        With JobData.KeiNode(member.SNodeID)

            Dim startX As Double = .PosiX
            Dim startY As Double = .PosiY
            Dim startZ As Double = .PosiZ

            With JobData.KeiNode(member.ENodeID)
                Dim endX As Double = .PosiX
                Dim endY As Double = .PosiY
                Dim endZ As Double = .PosiZ

                Dim dirX As Double = endX - startX
                Dim dirY As Double = endY - startY
                ' The length is measured in plan only and Z is ignored. For example, nodes at
                ' (0,0) and (3000,4000) give length 5000 and a unit vector of (0.6,0.8) before
                ' Rotate is applied.
                Dim length As Double = Math.Sqrt((dirX ^ 2 + dirY ^ 2))

                dirX = dirX / length
                dirY = dirY / length

                CoordTool.Rotate(0.0#, 0.0#, 90.0#, dirX, dirY)

                ' Start and end get identical X/Y/Z offsets, so the member is shifted as a whole
                ' rather than skewed.
                member.OffsetRC.SX = dirX * offsetH
                member.OffsetRC.SY = dirY * offsetH
                member.OffsetRC.SZ = offsetV
                member.OffsetRC.EX = dirX * offsetH
                member.OffsetRC.EY = dirY * offsetH
                member.OffsetRC.EZ = offsetV
            End With
        End With

    End Sub

    ''' <summary>
    ''' girderNo is 1-based (it reads StbGirders(girderNo - 1)), while the two node arguments are
    ''' used directly as 0-based StbNodes indexes. The six ByRef outputs receive the end offsets.
    ''' The return value is 0 when there is no offset at all, 2 when only offset/level is set, and 1
    ''' when per-end offsets are present.
    ''' </summary>
    Private Function GirderOffsets(ByVal girderNo As Integer, ByVal startNodeIdx As Integer, ByVal endNodeIdx As Integer, ByRef startOffX As Double, ByRef startOffY As Double, ByRef startOffZ As Double, ByRef endOffX As Double, ByRef endOffY As Double, ByRef endOffZ As Double) As Integer
        '梁のオフセットをStb情報から作成

        Dim startNodeX, startNodeY As Double
        Dim startNodeZ, endNodeX, endNodeY As Double
        Dim jointMode As Integer = 0       '梁端部Jointの座標の設定方法
        Dim endNodeZ As Double
        Dim girderStartX As Double
        Dim girderStartY As Double
        Dim girderStartZ As Double
        Dim girderEndX As Double
        Dim girderEndY As Double
        Dim girderEndZ, girderOffset, girderLevel As Double

        startNodeX = StbDocument.StbModel.StbNodes(startNodeIdx).x
        startNodeY = StbDocument.StbModel.StbNodes(startNodeIdx).y
        startNodeZ = StbDocument.StbModel.StbNodes(startNodeIdx).z

        endNodeX = StbDocument.StbModel.StbNodes(endNodeIdx).x
        endNodeY = StbDocument.StbModel.StbNodes(endNodeIdx).y
        endNodeZ = StbDocument.StbModel.StbNodes(endNodeIdx).z

        girderStartX = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset_start_X
        girderStartY = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset_start_Y
        girderStartZ = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset_start_Z
        girderEndX = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset_end_X
        girderEndY = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset_end_Y
        girderEndZ = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset_end_Z

        girderOffset = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset
        girderLevel = StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).level
        ' With LevelSet_Flag = 1, the end Z offsets and the level are all replaced by
        ' Standard_Level(0) before the cases below are chosen.
        If ConvData.ConvSettings.LevelSet_Flag = 1 Then
            girderStartZ = ConvData.ConvSettings.Standard_Level(0)
            girderEndZ = ConvData.ConvSettings.Standard_Level(0)
            girderLevel = ConvData.ConvSettings.Standard_Level(0)
        End If

        Dim startSum As Double = Math.Abs(girderStartX) + Math.Abs(girderStartY) + Math.Abs(girderStartZ)
        Dim endSum As Double = Math.Abs(girderEndX) + Math.Abs(girderEndY) + Math.Abs(girderEndZ)
        ' This sum reads the girder's raw offset and level, so the Standard_Level override above
        ' does not feed into it.
        Dim offsetLevelSum As Double = Math.Abs(StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset) + Math.Abs(StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).level)

        '■START
        'オフセットの全てがO設定である柱及び梁の座標取得方法を"0"とする
        '<設定無>オフセットの全てがO設定になっている場合
        '<両端設定>オフセットの始端記号、終端記号、2次オフセット及び
        'オフセット芯が0でない場合
        '<オフセットのみ端部設定>オフセットの始端記号、終端記号以外
        'が0設定で、2次オフセット又はオフセット芯設定がある場合
        '<レベルのみ端部設定>オフセットの始端記号、終端記号、2次オフセット及びオフセット芯がO設定になっている、
        'レベルの設定がある場合
        If startSum = 0.0# And endSum = 0.0# And offsetLevelSum = 0.0# Then
            startOffX = 0.0
            startOffY = 0.0
            startOffZ = 0.0
            endOffX = 0.0
            endOffY = 0.0
            endOffZ = 0.0
            jointMode = 0
            GirderOffsets = jointMode

        Else

            ' Here no per-end offset is set, but offset or level is nonzero. Both ends are shifted
            ' sideways by girderOffset and raised by girderLevel.
            If startSum = 0.0# And endSum = 0.0# Then
                Dim dirX As Double = endNodeX - startNodeX
                Dim dirY As Double = endNodeY - startNodeY
                Dim length As Double = Math.Sqrt((dirX ^ 2 + dirY ^ 2))

                dirX = dirX / length
                dirY = dirY / length

                CoordTool.Rotate(0.0#, 0.0#, 90.0#, dirX, dirY)
                startOffX = dirX * girderOffset
                startOffY = dirY * girderOffset
                startOffZ = girderLevel
                endOffX = dirX * girderOffset
                endOffY = dirY * girderOffset
                endOffZ = girderLevel
                ' In this branch Z comes from girderLevel, which may already hold
                ' Standard_Level(0).
                jointMode = 2
            Else

                '■START
                'Modify RowNo = 2
                '<２次オフセット設定>梁の取り合い方法（STB:joint_type）がLとし、２次オフセット設定が
                '0でない、かつオフセット芯設定が0である場合　→　梁心、半分となるケース
                '<オフセット芯設定>梁の取り合い方法（STB:joint_type）がLとし、２次オフセット設定が
                '0で、かつオフセット芯設定が0でない場合　→　オフセット位置で梁が接合となるケース
                '<２次オフセット、オフセット芯両設定>梁の取り合い方法（STB:joint_type）がLとし、２次オフセット設定が
                '0でない、かつオフセット芯設定が0でない場合　→オフセット位置で接合となるケース（梁心を通る移動）

                If Math.Abs(StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).offset) = 0.0# Then
                    '２次オフセットが0設定の場合　RowNo = 4の場合
                    startOffX = girderStartX
                    ' With offset zero, the explicit per-end X/Y values are used as they are.
                    startOffY = girderStartY
                    endOffX = girderEndX
                    endOffY = girderEndY

                ElseIf Math.Abs(girderStartX) + Math.Abs(girderStartY) = 0.0# And Math.Abs(girderEndX) + Math.Abs(girderEndY) = 0.0# Then
                    'RowNo = 2又は3の場合
                    Dim dirX As Double = endNodeX - startNodeX
                    Dim dirY As Double = endNodeY - startNodeY
                    Dim length As Double = Math.Sqrt((dirX ^ 2 + dirY ^ 2))
                    dirX = dirX / length
                    dirY = dirY / length

                    CoordTool.Rotate(0.0#, 0.0#, 90.0#, dirX, dirY)

                    startOffX = dirX * girderOffset
                    startOffY = dirY * girderOffset
                    endOffX = dirX * girderOffset
                    endOffY = dirY * girderOffset

                    ' Values below 1e-5 are snapped to zero so that rounding residue from
                    ' normalising and rotating, such as 6e-17, does not appear as a real offset.
                    If Math.Abs(startOffX) < 0.00001 Then startOffX = 0.0
                    If Math.Abs(startOffY) < 0.00001 Then startOffY = 0.0
                    If Math.Abs(endOffX) < 0.00001 Then endOffX = 0.0
                    If Math.Abs(endOffY) < 0.00001 Then endOffY = 0.0

                Else
                    'RowNo = 5の場合
                    startOffX = girderStartX
                    startOffY = girderStartY
                    endOffX = girderEndX
                    endOffY = girderEndY
                End If
                '■END
                If Math.Abs(StbDocument.StbModel.StbMembers.StbGirders(girderNo - 1).level) = 0.0# Then
                    'レベル設定が0の場合
                    startOffZ = girderStartZ
                    endOffZ = girderEndZ
                Else
                    If Math.Abs(girderStartZ) = 0.0# And Math.Abs(girderEndZ) = 0.0# Then
                        startOffZ = girderLevel
                        endOffZ = girderLevel
                    Else
                        startOffZ = girderStartZ
                        endOffZ = girderEndZ
                    End If
                End If
                jointMode = 1
            End If
            GirderOffsets = jointMode
        End If
        '梁端部Jointの座標をＳＢＩＭで取得する為
        'オフセットがない場合は梁始端座標となる
        'したがって、座標とオフセットから梁配置位置を逆算して、優先設定する必要がある
    End Function

    ''' <summary>
    ''' Computes a foundation level from footings. Each footing yields one rounded level, and the
    ''' level that occurs most often is returned. Ties go to the lower level, and -1 is returned
    ''' when there are no footings.
    ''' </summary>
    Private Function xo() As Integer
        '基礎高さを求める
        Dim baseHeight As Integer = -1   '戻り値　（基礎高さ）
        Dim heightCount As Integer = 0
        ' heights and counts are parallel arrays used from index 1 up to heightCount. Index 0
        ' stays unused, which lets foundIdx = 0 mean "not found".
        Dim heights(1) As Integer
        Dim counts(1) As Integer
        Dim maxCount, footingIdx, nodeId, nodeIdx, listIdx, searchIdx As Integer

        If StbDocument.StbModel.StbMembers.StbFootings IsNot Nothing Then
            For footingIdx = 0 To StbDocument.StbModel.StbMembers.StbFootings.Count - 1
                '独立基礎データー
                nodeId = StbDocument.StbModel.StbMembers.StbFootings(footingIdx).idNode
                ' Every node whose id matches the footing's idNode adds one level sample.
                For nodeIdx = 0 To StbDocument.StbModel.StbNodes.Count - 1
                    If StbDocument.StbModel.StbNodes(nodeIdx).id = nodeId Then
                        Dim nodeX As Double = StbDocument.StbModel.StbNodes(nodeIdx).x
                        Dim nodeY As Double = StbDocument.StbModel.StbNodes(nodeIdx).y

                        ' An isolated footing's level is its node Z plus level_bottom, rounded by
                        ' CInt. CInt uses banker's rounding at .5, so -1200.4 becomes -1200.
                        Dim level As Integer = CInt(StbDocument.StbModel.StbNodes(nodeIdx).z + StbDocument.StbModel.StbMembers.StbFootings(footingIdx).level_bottom)
                        Dim foundIdx As Integer = 0

                        ' This is a linear search over the distinct levels found so far. A new
                        ' level grows both arrays by one, and a repeat only increments its count.
                        For searchIdx = 1 To heightCount
                            If heights(searchIdx) = level Then
                                foundIdx = searchIdx
                                Exit For
                            End If
                        Next
                        If foundIdx = 0 Then
                            heightCount = heightCount + 1
                            ReDim Preserve heights(heightCount)
                            ReDim Preserve counts(heightCount)
                            heights(heightCount) = level
                            counts(heightCount) = 1
                        Else
                            counts(foundIdx) = counts(foundIdx) + 1
                        End If
                    End If
                Next
            Next footingIdx
        End If

        If StbDocument.StbModel.StbMembers.StbStrip_Footings IsNot Nothing Then
            For footingIdx = 0 To StbDocument.StbModel.StbMembers.StbStrip_Footings.Count - 1
                '布基礎データー
                nodeId = StbDocument.StbModel.StbMembers.StbStrip_Footings(footingIdx).idNode_start
                nodeIdx = StbDocument.StbModel.StbMembers.StbStrip_Footings(footingIdx).idNode_end
                Dim startZ As Double

                Dim endZ As Double

                ' One pass over all nodes picks up the Z of both the start and end node by id.
                For stpIdx As Integer = 0 To StbDocument.StbModel.StbNodes.Count - 1
                    If StbDocument.StbModel.StbNodes(stpIdx).id = nodeId Then
                        startZ = StbDocument.StbModel.StbNodes(stpIdx).z
                    End If
                    If StbDocument.StbModel.StbNodes(stpIdx).id = nodeIdx Then
                        endZ = StbDocument.StbModel.StbNodes(stpIdx).z
                    End If
                Next
                ' A strip footing uses the mean Z of its two end nodes plus its level, also
                ' rounded with CInt.
                Dim level As Integer = CInt((startZ + endZ) / 2 + StbDocument.StbModel.StbMembers.StbStrip_Footings(footingIdx).level)
                Dim foundIdx As Integer = 0

                For searchIdx = 1 To heightCount
                    If heights(searchIdx) = level Then
                        foundIdx = searchIdx
                        Exit For
                    End If
                Next
                If foundIdx = 0 Then
                    heightCount = heightCount + 1
                    ReDim Preserve heights(heightCount)
                    ReDim Preserve counts(heightCount)
                    heights(heightCount) = level
                    counts(heightCount) = 1
                Else
                    counts(foundIdx) = counts(foundIdx) + 1
                End If
            Next
        End If

        ' Selection keeps the highest count, and on equal counts keeps the smaller level. For
        ' example, with -1000 seen 3 times and then -1500 seen 3 times, -1500 replaces -1000.
        maxCount = 0
        If heightCount > 0 Then
            maxCount = counts(1)
            baseHeight = heights(1)
            For listIdx = 2 To heightCount
                If counts(listIdx) > maxCount Then
                    baseHeight = heights(listIdx)
                    maxCount = counts(listIdx)
                Else
                    If counts(listIdx) = maxCount Then
                        If heights(listIdx) < baseHeight Then
                            baseHeight = heights(listIdx)
                        End If
                    End If
                End If
            Next
        End If

        xo = baseHeight

    End Function

    ''' <summary>
    ''' Inserts a new base story at index 0 of the STB story list and derives KEI001 (base floor,
    ''' GL, floor counts) and KEI002 story spans from the shifted list. It then validates and writes
    ''' both. It returns True only when validation and both writes succeed. The story list and
    ''' settings stay modified even when it returns False.
    ''' </summary>
    Private Function CheckKisokai(ByVal myKisokaiHeight As Integer) As Boolean
        Dim result As Boolean = False
        Dim storyCount As Integer
        Dim storyIdx As Integer
        Dim message As DataCheck.ReturnMessage


        BasicTool.GaugeProgress.GaugePercent(0, GaugeTitle(1))
        'ストーリー構成
        '  ＳＴＢでは上をプラス
        '  ＫＥＩでは下をマイナス

        '   <ＳＴＢ>          <ＫＥＩ>
        '
        '┌────┐   ┌────┐
        '│                              │   │                                 │
        '│         ２Ｆ     │   │         １Ｆ       │
        '│                              │   │                                 │
        '├────┤   ├────┤
        '│                              │   │                                 │
        '│         １Ｆ     │   │         基礎階      │
        '│                              │   │                                 │
        '└────┘   └────┘
        'して、KEI001.KKAI = 1 と設定する（これは１階が基礎階であることを意味する。）
        '従って、All Baseの計算にて、KEI001.KKAI = 1 とした場合、左図では、1Fが
        '基礎階となり、基礎部分の計算となってしまう。
        '従って、STBストーリーデーターを下の様に再構成する
        '  ＳＴＢでは上をプラス
        '┌────┐
        '│                              │
        '│          ３Ｆ    │        Kaselaが作成するストーリー配列番号
        '│                              │                       3
        '├────┤
        '│                              │
        '│         ２Ｆ     │
        '│                              │                       2
        '├────┤
        '│                              │   　Kaselaが作成する基礎階　1
        '│          １Ｆ    │
        '└────┘
        storyCount = StbDocument.StbModel.StbStories.StbStory.Count
        'データー数を１つ増やし、最終データーを複製する
        StbDocument.StbModel.StbStories.StbStory.Add(StbDocument.StbModel.StbStories.StbStory(storyCount - 1))

        'レベル-1から逆順に１つ前にデーターを１つ移す
        Dim shiftIdx As Integer
        ' Each index from storyCount down to 1 gets a new object copied from the index below.
        ' Index 0 keeps the original first-story object, which is then overwritten in place as the
        ' base story, so story 1 must be a separate copy.
        For shiftIdx = storyCount + 1 To 2 Step -1
            StbDocument.StbModel.StbStories.StbStory(shiftIdx - 1) = New STBclass14.StbModelClass.StbStoriesClass.StbStoryClass With {
                .id = StbDocument.StbModel.StbStories.StbStory(shiftIdx - 1 - 1).id,
                .name = StbDocument.StbModel.StbStories.StbStory(shiftIdx - 1 - 1).name,
                .kind = StbDocument.StbModel.StbStories.StbStory(shiftIdx - 1 - 1).kind,
                .height = StbDocument.StbModel.StbStories.StbStory(shiftIdx - 1 - 1).height,
                .concrete_strength = StbDocument.StbModel.StbStories.StbStory(shiftIdx - 1 - 1).concrete_strength,
                .StbNodeid_List = StbDocument.StbModel.StbStories.StbStory(shiftIdx - 1 - 1).StbNodeid_List
            }
        Next shiftIdx

        '１レベル目に新しいデーターを追加する。
        Dim storyGuid As String = Guid.NewGuid.ToString.Replace(ab.di.ϊ, "")
        ' The base story gets the fixed id 9999999.
        StbDocument.StbModel.StbStories.StbStory(0).id = 9999999
        StbDocument.StbModel.StbStories.StbStory(0).name = ab.di.aus
        ' A given height below story 1's height becomes the base story height, and Kisokai_Height
        ' is updated to the gap. For example, story 1 at 0 with -1200 gives Kisokai_Height 1200.
        ' Otherwise the existing Kisokai_Height setting is subtracted from story 1's height.
        If myKisokaiHeight <> -1 And myKisokaiHeight < StbDocument.StbModel.StbStories.StbStory(1).height Then
            StbDocument.StbModel.StbStories.StbStory(0).height = myKisokaiHeight
            ConvData.ConvSettings.Kisokai_Height = CInt(StbDocument.StbModel.StbStories.StbStory(1).height - StbDocument.StbModel.StbStories.StbStory(0).height)
        Else
            myKisokaiHeight = CInt(StbDocument.StbModel.StbStories.StbStory(1).height) - ConvData.ConvSettings.Kisokai_Height
            StbDocument.StbModel.StbStories.StbStory(0).height = myKisokaiHeight
        End If
        ww = -StbDocument.StbModel.StbStories.StbStory(0).height

        ' KKAI and GL start at 1 and 0. These defaults remain if no story has a height of 0 or
        ' more.
        JobData.KEI001.KKAI = 1
        JobData.KEI001.GL = 0.0R
        ' The loop stops at the first story with height ≥ 0. KKAI and GL come from that story, or
        ' from the one before it when the previous story's absolute height is smaller. For
        ' example, heights -1200, 0, 3500 stop at index 1; 1200 < 0 is false, so KKAI = 2 and GL =
        ' 0.
        For storyIdx = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
            '最終データーの高さがマイナスであれば、GLは最終データーの高さの絶対値である。
            If StbDocument.StbModel.StbStories.StbStory(storyIdx).height >= 0.0# Then
                If storyIdx = 0 Then
                    JobData.KEI001.KKAI = CShort(storyIdx + 1)
                    JobData.KEI001.GL = -CInt(StbDocument.StbModel.StbStories.StbStory(storyIdx).height)
                    Exit For
                ElseIf storyIdx > 0 And Math.Abs(StbDocument.StbModel.StbStories.StbStory(storyIdx - 1).height) < Math.Abs(StbDocument.StbModel.StbStories.StbStory(storyIdx).height) Then
                    JobData.KEI001.KKAI = CShort(storyIdx)
                    JobData.KEI001.GL = -CInt(StbDocument.StbModel.StbStories.StbStory(storyIdx - 1).height)
                    Exit For
                Else
                    JobData.KEI001.KKAI = CShort(storyIdx + 1)
                    JobData.KEI001.GL = -CInt(StbDocument.StbModel.StbStories.StbStory(storyIdx).height)
                    Exit For
                End If
            End If
        Next

        '屋上階数→最上階であるが、地下階（KIND = CG）の場合含まれないので
        'しらべなければならない
        Dim idx As Integer = 0
        ' Counts the stories whose kind equals ab.di.aut; that count becomes Zkai3.
        For kindIdx As Integer = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
            If StbDocument.StbModel.StbStories.StbStory(kindIdx).kind = ab.di.aut Then
                idx = idx + 1
            End If
        Next
        ' In both branches Zkai1 + Zkai2 + Zkai3 equals the story count minus 1, which excludes
        ' index 0. Nspz therefore always reaches the last story index, and the span loops below
        ' rely on that.
        If JobData.KEI001.KKAI = 1 Then
            JobData.KEI001.Zkai1 = 0
            JobData.KEI001.Zkai2 = CShort(StbDocument.StbModel.StbStories.StbStory.Count - 1 - idx)
            JobData.KEI001.Zkai3 = CShort(idx)
        Else
            JobData.KEI001.Zkai1 = CShort(JobData.KEI001.KKAI - 1)
            JobData.KEI001.Zkai2 = CShort(StbDocument.StbModel.StbStories.StbStory.Count - 1 - JobData.KEI001.Zkai1 - idx)
            JobData.KEI001.Zkai3 = CShort(idx)
        End If
        JobData.Nspx = JobData.KEI001.Xspan
        JobData.Nspy = JobData.KEI001.Yspan
        JobData.Nspz = JobData.KEI001.Zkai1 + JobData.KEI001.Zkai2 + JobData.KEI001.Zkai3
        JobData.KijyunKAI = JobData.KEI001.KKAI

        '入力値チェック
        message = New DataCheck.ReturnMessage
        ' Validation runs after the story list has been reshaped, so a failure leaves the inserted
        ' base story in place.
        DataCheck.CheckKEI001(JobData.KEI001, message)
        ' Check errors are appended to ConvCommon.ConvLog.ErrorList, and the function returns False before anything is
        ' written to the database.
        If message.ErrorMessage.Count > 0 Then
            'エラー
            For msgNo As Integer = 1 To message.ErrorMessage.Count
                ConvCommon.ConvLog.ErrorList.Add(message.ErrorMessage(msgNo - 1))
            Next

            Return result
        End If

        'データーベースオープン
        Dim db1 As New DB(BasicTool.JobFile, "")

        'KEI001書込み
        wr = db1.WriteKEI001(JobData.KEI001)
        ' KEI001 is written before KEI002, so a failed KEI002 write leaves KEI001 already stored.
        If wr <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(wr))
            Return result
        End If
        ' The span at each level is the difference between consecutive story heights, with index 0
        ' unused. For example, heights -1200, 0, 3500 give spans 1200 and 3500.
        ReDim g_dblZSpan(JobData.Nspz)
        For levelNo As Integer = 1 To JobData.Nspz
            g_dblZSpan(levelNo) = CInt(StbDocument.StbModel.StbStories.StbStory(levelNo).height) - CInt(StbDocument.StbModel.StbStories.StbStory(levelNo - 1).height)
        Next
        ReDim JobData.KEI002.Zspan(JobData.Nspz)
        For levelNo As Integer = 1 To JobData.Nspz
            JobData.KEI002.Zspan(levelNo) = CInt(g_dblZSpan(levelNo))
        Next
        wr = db1.WriteKEI002(JobData.KEI002)
        If wr <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(db1.GetErrorMsg(wr))
            Return result
        End If
        '■END
        result = True
        Return result
    End Function

End Module
