' Validates an array of records row by row, adds error and warning texts to a
' DataCheck.ReturnMessage and marks each row's severity in ErrorNo. CheckCCCSta first reads job
' data through DB: a floor count summed from KEI001, a rebar diameter list, a hoop list extended
' with HIGHBAR entries, and the KOZAI table used to look up section MM values. Each row from index
' 1 goes through general checks. The rebar and hoop checks run when ST is 1 or 3, and the section
' shape checks run when ST is 2 or 3, each once or twice depending on the row's type value. The
' (Fugo, floor) pairs gathered along the way are then compared to find duplicates, and the return
' code sums up whether errors, warnings, both or neither were added.
Partial Public Class DataCheck

    ''' <summary>
    ''' Returns 0 when no message was added, 1 for warnings only, 2 for errors only and 3 for both,
    ''' judged from the counts in ResMessage. ResMessage is replaced with a new object on entry, so
    ''' the caller always gets only this call's messages. ErrorNo uses the same indexes as CCCSta,
    ''' and index 0 of CCCSta is never examined. RefFlag = True skips the floor checks, the
    ''' empty-Fugo check and the gathering of pairs, so the duplicate search then finds nothing.
    ''' </summary>
    Public Shared Function CheckCCCSta(CCCSta As FileFormat.CCCSTAxStructure(), Optional ByRef ErrorNo As Integer() = Nothing, Optional ByRef ResMessage As DataCheck.ReturnMessage = Nothing, Optional RefFlag As Boolean = False) As Integer
        ResMessage = New DataCheck.ReturnMessage()
        ' When no array is passed, one is made with CCCSta's upper bound so ErrorNo(row) lines up
        ' with CCCSta(row). A caller's array is not cleared, so rows with no findings keep
        ' whatever value they held.
        If ErrorNo Is Nothing Then ReDim ErrorNo(UBound(CCCSta))
        Dim result As Integer
        ' Single source for every Read call below. Each read's result is used only when the call
        ' returns 0.
        Dim jobDb As New DB(BasicTool.JobFile, "")
        ' rebarList and hoopList come from two separate calls and two ToArray results, so
        ' extending hoopList with HIGHBAR names leaves rebarList unchanged.
        Dim rebarList As String() = BasicTool.RebarDiameterList(False).ToArray()
        Dim hoopList As String() = BasicTool.RebarDiameterList(False).ToArray()
        Dim highBars As FileFormat.HIGHBARxStructure() = Nothing
        ' Pattern values accepted by the pattern check. Any other value gives one error and skips
        ' all shape, dimension and KOZAI checks for that side.
        Dim validPatterns As New List(Of String)(New String() {ab.di.Θ(), ab.di.ait(), ab.di.aih(), ab.di.σ(), ab.di.aig()})
        ' Pattern Θ needs its given shape in this list. Pattern σ needs one shape from here and
        ' the other from subShapes, and pattern aig needs both X and Y from here.
        Dim mainShapes As New List(Of String)(New String() {ab.di.Θ(), ab.di.ψ(), ab.di.ω(), ab.di.χ()})
        Dim subShapes As New List(Of String)(New String() {ab.di.asq(), ab.di.awa()})
        ' Patterns ait and aih each accept only the single shape value in their own list.
        Dim pattern2Shapes As New List(Of String)(New String() {ab.di.ait()})
        Dim pattern3Shapes As New List(Of String)(New String() {ab.di.aih()})
        ' Searched from index 1 for an entry whose MM equals a shape's MM. No match gives a
        ' warning, not an error.
        Dim kozaiList As FileFormat.KOZAIxStructure() = Nothing
        ' Parallel lists where entry i holds a Fugo, one floor it covers and the row it came from.
        ' They are filled only when RefFlag is False and are compared pairwise after the row loop.
        Dim fugoList As New List(Of String)
        Dim floorList As New List(Of Integer)
        Dim rowList As New List(Of Integer)

        ' Nspz is the sum of the three Zkai values, and the highest allowed floor is Nspz + 1. If
        ' the read does not return 0, Nspz keeps its earlier value.
        If jobDb.ReadKEI001(JobData.KEI001) = 0 Then
            JobData.Nspz = JobData.KEI001.Zkai1 + JobData.KEI001.Zkai2 + JobData.KEI001.Zkai3
        End If

        ' Per-side working variables. Each block assigns them before reading, so nothing carries
        ' over from the previous side or row.
        Dim sideLabel, mainKei, hoopKei, hoopKeiName As String
        Dim thickCount, thinCount, hoopX, hoopY As Integer
        Dim dsx, dsy, hoopPitch As Double
        Dim pattern, cft, osi, xKei, yKei As String
        Dim xHH, xBB, xTW, xTF, xRR, xMM, yHH, yBB, yTW, yTF, yRR, yMM As Double
        Dim xMissing, yMissing As String
        Dim singleDirection As Boolean
        Dim baseCount As Integer

        ' Appends HIGHBAR names to hoopList only, so the hoop check accepts them while rebar
        ' checks do not. Index 0 of highBars is skipped. For example, hoopList of length 10 (0..9)
        ' and 4 highBars give baseCount 9 and a new upper bound of 12, and slots 10 to 12 get
        ' highBars 1 to 3 as KeiM & KeiS.
        If jobDb.ReadHIGHBAR(highBars) = 0 Then
            baseCount = hoopList.Length - 1
            ReDim Preserve hoopList(baseCount + highBars.Length - 1)
            For barIdx As Integer = 1 To highBars.Length - 1
                hoopList(baseCount + barIdx) = highBars(barIdx).KeiM & highBars(barIdx).KeiS
            Next
        End If
        ' The return value is not checked here. The KOZAI search below relies on kozaiList being
        ' filled.
        jobDb.ReadKOZAI(kozaiList)

        Dim hasError, hasWarning As Boolean
        Dim x1Thick, x2Thick, y1Thick, y2Thick As Integer
        Dim missingDs As Boolean
        Dim hoopMissing As String
        Dim topHabaError, bottomHabaError As Boolean
        Dim foundX, foundY As Boolean

        ' Each row starts with both flags cleared. The flags decide ErrorNo(row) once all of that
        ' row's checks have run.
        For row As Integer = 1 To UBound(CCCSta)
            hasError = False
            hasWarning = False
            ' The zero checks come first. The range check runs only when both floors are nonzero,
            ' so a row gets at most one floor error. With Nspz = 5, floors up to 6 pass and 7 is
            ' an error.
            If Not RefFlag Then
                If CCCSta(row).Tkai = 0 Then
                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љї())
                    hasError = True
                ElseIf CCCSta(row).Bkai = 0 Then
                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љї())
                    hasError = True
                ElseIf CCCSta(row).Bkai > JobData.Nspz + 1 Or CCCSta(row).Tkai > JobData.Nspz + 1 Then
                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љј() & (JobData.Nspz + 1) & ab.di.Љљ())
                    hasError = True
                End If
                If CCCSta(row).Fugo = "" Then
                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Јн())
                    hasError = True
                End If
                ' Spreads the row over every floor from Bkai to Tkai so that overlapping ranges
                ' collide later. For example, Fugo C1 on floors 2 to 4 adds (C1,2), (C1,3) and
                ' (C1,4). If Bkai is above Tkai, the For adds nothing.
                If CCCSta(row).Tkai = CCCSta(row).Bkai Then
                    fugoList.Add(CCCSta(row).Fugo)
                    floorList.Add(CCCSta(row).Tkai)
                    rowList.Add(row)
                Else
                    For floor As Integer = CCCSta(row).Bkai To CCCSta(row).Tkai
                        fugoList.Add(CCCSta(row).Fugo)
                        floorList.Add(floor)
                        rowList.Add(row)
                    Next
                End If
            End If
            ' Runs whatever RefFlag is, unlike the checks above.
            If CCCSta(row).Fugo.Length > 32 Then
                ResMessage.AddError(ab.di.Јм() & row & ab.di.Јо() & 32 & ab.di.Јп())
                hasError = True
            End If
            ' ST selects which blocks run: 1 runs the rebar block, 2 runs the shape block and 3
            ' runs both. Any other value gets this error and neither block runs.
            If Not (CCCSta(row).ST = 1 Or CCCSta(row).ST = 2 Or CCCSta(row).ST = 3) Then
                ResMessage.AddError(ab.di.Јм() & row & ab.di.Љд())
                hasError = True
            End If

            ' An unrecognised TypeRC is reported, but both sides are still checked with side
            ' labels, because only the apj value stops the loop after side 1.
            If CCCSta(row).ST = 1 Or CCCSta(row).ST = 3 Then
                If CCCSta(row).TypeRC <> ab.di.apj() And CCCSta(row).TypeRC <> ab.di.σ() Then
                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Ље())
                    hasError = True
                End If
                ' The condition is true whenever DY is 0, whatever DX is. DX = 0 with DY > 0 is
                ' allowed and marks the row as single-direction for the spacing check below.
                If CCCSta(row).DX = 0 And CCCSta(row).DY = 0 Or CCCSta(row).DY = 0 Then
                    ResMessage.AddError(ab.di.Јм() & row & ab.di.kuc())
                    hasError = True
                End If
                singleDirection = False
                If CCCSta(row).DX = 0 And CCCSta(row).DY > 0 Then
                    singleDirection = True
                End If
                ' With TypeRC equal to apj, only side 1 runs and sideLabel stays empty. Otherwise
                ' side 1 uses the kud label and side 2 the kue label, and both appear in the
                ' messages.
                For side As Integer = 1 To 2
                    sideLabel = ""
                    If CCCSta(row).TypeRC = ab.di.apj() Then
                        If side = 2 Then Exit For
                    Else
                        If side = 1 Then
                            sideLabel = ab.di.kud()
                        End If
                        If side = 2 Then
                            sideLabel = ab.di.kue()
                        End If
                    End If

                    ' Side 1 reads the T-prefixed members and side 2 the B-prefixed ones. The
                    ' counts are rebuilt from zero on each side.
                    mainKei = ""
                    thickCount = 0
                    hoopKei = ""
                    thinCount = 0
                    x1Thick = 0
                    x2Thick = 0
                    y1Thick = 0
                    y2Thick = 0
                    ' thickCount sums the four futo counts and thinCount the four hoso counts. The
                    ' x1/y1 and x2/y2 thick counts are kept apart for the placement check below.
                    If side = 1 Then
                        mainKei = SCLib4.NoSpc(CCCSta(row).TKIN.FKEI)
                        hoopKei = SCLib4.NoSpc(CCCSta(row).TKIN.HKEI)
                        thickCount = thickCount + CCCSta(row).TKIN.x1futo + CCCSta(row).TKIN.x2futo + CCCSta(row).TKIN.y1futo + CCCSta(row).TKIN.y2futo
                        thinCount = thinCount + CCCSta(row).TKIN.x1hoso + CCCSta(row).TKIN.x2hoso + CCCSta(row).TKIN.y1hoso + CCCSta(row).TKIN.y2hoso
                        x1Thick = CCCSta(row).TKIN.x1futo
                        y1Thick = CCCSta(row).TKIN.y1futo
                        x2Thick = CCCSta(row).TKIN.x2futo
                        y2Thick = CCCSta(row).TKIN.y2futo
                    Else
                        mainKei = SCLib4.NoSpc(CCCSta(row).BKIN.FKEI)
                        hoopKei = SCLib4.NoSpc(CCCSta(row).BKIN.HKEI)
                        thickCount = thickCount + CCCSta(row).BKIN.x1futo + CCCSta(row).BKIN.x2futo + CCCSta(row).BKIN.y1futo + CCCSta(row).BKIN.y2futo
                        thinCount = thinCount + CCCSta(row).BKIN.x1hoso + CCCSta(row).BKIN.x2hoso + CCCSta(row).BKIN.y1hoso + CCCSta(row).BKIN.y2hoso
                        x1Thick = CCCSta(row).BKIN.x1futo
                        y1Thick = CCCSta(row).BKIN.y1futo
                        x2Thick = CCCSta(row).BKIN.x2futo
                        y2Thick = CCCSta(row).BKIN.y2futo
                    End If
                    ' A wholly empty first group gets exactly one warning, in which neither name
                    ' is in rebarList and both counts are 0. Otherwise each name is checked
                    ' against its count, and several warnings can be added for one side.
                    If Not rebarList.Contains(mainKei) And thickCount = 0 And (Not rebarList.Contains(hoopKei) And thinCount = 0) Then
                        ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.Љо())
                        hasWarning = True
                    Else
                        ' A count without a known name warns, and so does a known name with no
                        ' count. For example, mainKei in rebarList with all four futo counts at 0
                        ' takes the second branch.
                        If thickCount > 0 Then
                            If Not rebarList.Contains(mainKei) Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.Љп())
                                hasWarning = True
                            End If
                        ElseIf thickCount = 0 AndAlso rebarList.Contains(mainKei) Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.Љр())
                            hasWarning = True
                        End If
                        ' Covers a group that has only hoop bars: no known main name and no thick
                        ' count, but a known hoop name with a count.
                        If (thickCount = 0 And Not rebarList.Contains(mainKei)) AndAlso (thinCount > 0 And rebarList.Contains(hoopKei)) Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.Љс())
                            hasWarning = True
                        End If
                        ' Warns when a known main name has thick bars only in the x2 and y2
                        ' positions while x1 and y1 are both 0.
                        If rebarList.Contains(mainKei) And x1Thick = 0 And y1Thick = 0 And x2Thick > 0 And y2Thick > 0 Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kuf())
                            hasWarning = True
                        End If
                        ' Mirrors the main-bar checks: a known hoop name with no thin count warns,
                        ' and so does a thin count without a known name.
                        If rebarList.Contains(hoopKei) AndAlso thinCount = 0 Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.Љф())
                            hasWarning = True
                        End If
                        If thinCount > 0 And Not rebarList.Contains(hoopKei) Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.Љч())
                            hasWarning = True
                        End If
                    End If

                    ' The second group (TSIN/BSIN) uses two counts per kind instead of four and
                    ' also supplies the Dsx and Dsy spacings.
                    mainKei = ""
                    thickCount = 0
                    hoopKei = ""
                    thinCount = 0
                    If side = 1 Then
                        mainKei = SCLib4.NoSpc(CCCSta(row).TSIN.FKEI)
                        hoopKei = SCLib4.NoSpc(CCCSta(row).TSIN.HKEI)
                        thickCount = thickCount + CCCSta(row).TSIN.xfuto + CCCSta(row).TSIN.yfuto
                        thinCount = thinCount + CCCSta(row).TSIN.xhoso + CCCSta(row).TSIN.yhoso
                        dsx = CCCSta(row).TSIN.Dsx
                        dsy = CCCSta(row).TSIN.Dsy
                    Else
                        mainKei = SCLib4.NoSpc(CCCSta(row).BSIN.FKEI)
                        hoopKei = SCLib4.NoSpc(CCCSta(row).BSIN.HKEI)
                        thickCount = thickCount + CCCSta(row).BSIN.xfuto + CCCSta(row).BSIN.yfuto
                        thinCount = thinCount + CCCSta(row).BSIN.xhoso + CCCSta(row).BSIN.yhoso
                        dsx = CCCSta(row).BSIN.Dsx
                        dsy = CCCSta(row).BSIN.Dsy
                    End If
                    ' Unlike the first group, this group is checked only when a name or a count
                    ' was entered, so a fully blank group passes with no message.
                    If mainKei <> "" Or thickCount > 0 Or hoopKei <> "" Or thinCount > 0 Then
                        If Not rebarList.Contains(mainKei) And thickCount = 0 And (Not rebarList.Contains(hoopKei) And thinCount = 0) Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.Њª())
                            hasWarning = True
                        Else
                            If thickCount > 0 Then
                                If Not rebarList.Contains(mainKei) Then
                                    ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kug())
                                    hasWarning = True
                                End If
                            ElseIf thickCount = 0 AndAlso rebarList.Contains(mainKei) Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kuh())
                                hasWarning = True
                            End If
                            If (thickCount = 0 And Not rebarList.Contains(mainKei)) AndAlso (thinCount > 0 And rebarList.Contains(hoopKei)) Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kui())
                                hasWarning = True
                            End If
                            If rebarList.Contains(hoopKei) AndAlso thinCount = 0 Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kuj())
                                hasWarning = True
                            End If
                            If thinCount > 0 And Not rebarList.Contains(hoopKei) Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kuk())
                                hasWarning = True
                            End If
                        End If
                        ' And binds tighter than Or, so the spacing check applies when a main name
                        ' has a thick count, or a hoop name has a thin count. A single-direction
                        ' row needs only dsx. Any other row needs both dsx and dsy nonzero.
                        If mainKei <> "" And thickCount > 0 Or hoopKei <> "" And thinCount > 0 Then
                            missingDs = False
                            If Not singleDirection Then
                                If dsx = 0 Or dsy = 0 Then
                                    missingDs = True
                                End If
                            ElseIf dsx = 0 Then
                                missingDs = True
                            End If
                            If missingDs Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kul())
                                hasWarning = True
                            End If
                        End If
                    End If

                    ' Side 1 reads THOOP and side 2 reads BHOOP.
                    hoopKeiName = ""
                    hoopX = 0
                    hoopY = 0
                    hoopPitch = 0
                    If side = 1 Then
                        hoopKeiName = SCLib4.NoSpc(CCCSta(row).THOOP.KEI)
                        hoopX = CCCSta(row).THOOP.XNUM
                        hoopY = CCCSta(row).THOOP.YNUM
                        hoopPitch = CCCSta(row).THOOP.PIT
                    Else
                        hoopKeiName = SCLib4.NoSpc(CCCSta(row).BHOOP.KEI)
                        hoopX = CCCSta(row).BHOOP.XNUM
                        hoopY = CCCSta(row).BHOOP.YNUM
                        hoopPitch = CCCSta(row).BHOOP.PIT
                    End If
                    ' A completely blank hoop entry, with no name, counts below 2 and zero pitch,
                    ' gets one warning instead of a list of each missing part.
                    If hoopKeiName = "" And hoopX < 2 And hoopY < 2 And hoopPitch = 0 Then
                        ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kum())
                        hasWarning = True
                    Else
                        ' Collects one text piece per missing part, so one warning can name
                        ' several. For example, a known name with XNUM = 1 and PIT = 0 gets the
                        ' kun and kup pieces.
                        hoopMissing = ""
                        ' hoopList includes the appended HIGHBAR names, so those names pass here
                        ' but not in the rebar checks.
                        If Not hoopList.Contains(hoopKeiName) Then
                            hoopMissing &= ab.di.Њµ()
                        End If
                        ' Both counts must be at least 2. A value of 1 is flagged the same as 0.
                        If hoopX < 2 Then
                            hoopMissing &= ab.di.kun()
                        End If
                        If hoopY < 2 Then
                            hoopMissing &= ab.di.kuo()
                        End If
                        If hoopPitch = 0 Then
                            hoopMissing &= ab.di.kup()
                        End If
                        ' Substring(1) drops the first character of the joined text before it goes
                        ' into the message.
                        If hoopMissing <> "" Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & hoopMissing.Substring(1) & ab.di.Љь())
                            hasWarning = True
                        End If
                    End If

                    ' The name and the pitch must be given together. A known KEI with PIT = 0
                    ' warns, and so does PIT > 0 with an unknown KEI. An unknown KEI with PIT = 0
                    ' passes. Both sides use the same kuq text, told apart only by sideLabel.
                    If side = 1 Then
                        topHabaError = False
                        If rebarList.Contains(CCCSta(row).THABA.KEI) And CCCSta(row).THABA.PIT = 0 Then
                            topHabaError = True
                        ElseIf Not rebarList.Contains(CCCSta(row).THABA.KEI) And CCCSta(row).THABA.PIT > 0 Then
                            topHabaError = True
                        End If
                        If topHabaError Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kuq())
                            hasWarning = True
                        End If
                    Else
                        bottomHabaError = False
                        If rebarList.Contains(CCCSta(row).BHABA.KEI) And CCCSta(row).BHABA.PIT = 0 Then
                            bottomHabaError = True
                        ElseIf Not rebarList.Contains(CCCSta(row).BHABA.KEI) And CCCSta(row).BHABA.PIT > 0 Then
                            bottomHabaError = True
                        End If
                        If bottomHabaError Then
                            ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љл() & sideLabel & ab.di.kuq())
                            hasWarning = True
                        End If
                    End If
                Next
            End If

            ' Shape checks. TypeS plays the same role as TypeRC above: the apj value means one
            ' pass with no side label, and any other value means two passes with the kud and kue
            ' labels.
            If CCCSta(row).ST = 2 Or CCCSta(row).ST = 3 Then
                If CCCSta(row).TypeS <> ab.di.apj() And CCCSta(row).TypeS <> ab.di.σ() Then
                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љю())
                    hasError = True
                End If
                For steelSide As Integer = 1 To 2
                    sideLabel = ""
                    If CCCSta(row).TypeS = ab.di.apj() Then
                        If steelSide = 2 Then Exit For
                    Else
                        If steelSide = 1 Then
                            sideLabel = ab.di.kud()
                        End If
                        If steelSide = 2 Then
                            sideLabel = ab.di.kue()
                        End If
                    End If

                    ' All shape fields are copied into locals per side so the pattern, dimension
                    ' and KOZAI checks below can run unchanged for both sides.
                    pattern = ""
                    cft = ""
                    osi = ""
                    xKei = ""
                    yKei = ""
                    xHH = 0
                    xBB = 0
                    xTW = 0
                    xTF = 0
                    xRR = 0
                    xMM = 0
                    yHH = 0
                    yBB = 0
                    yTW = 0
                    yTF = 0
                    yRR = 0
                    yMM = 0
                    If steelSide = 1 Then
                        pattern = CCCSta(row).TPat
                        cft = CCCSta(row).TCFT
                        osi = CCCSta(row).TOSI
                        xKei = CCCSta(row).TXShape.KEI
                        xHH = CCCSta(row).TXShape.HH
                        xBB = CCCSta(row).TXShape.BB
                        xTW = CCCSta(row).TXShape.TW
                        xTF = CCCSta(row).TXShape.TF
                        xRR = CCCSta(row).TXShape.RR
                        xMM = CCCSta(row).TXShape.MM
                        yKei = CCCSta(row).TYShape.KEI
                        yHH = CCCSta(row).TYShape.HH
                        yBB = CCCSta(row).TYShape.BB
                        yTW = CCCSta(row).TYShape.TW
                        yTF = CCCSta(row).TYShape.TF
                        yRR = CCCSta(row).TYShape.RR
                        yMM = CCCSta(row).TYShape.MM
                    Else
                        pattern = CCCSta(row).BPat
                        cft = CCCSta(row).BCFT
                        osi = CCCSta(row).TOSI
                        xKei = CCCSta(row).BXShape.KEI
                        xHH = CCCSta(row).BXShape.HH
                        xBB = CCCSta(row).BXShape.BB
                        xTW = CCCSta(row).BXShape.TW
                        xTF = CCCSta(row).BXShape.TF
                        xRR = CCCSta(row).BXShape.RR
                        xMM = CCCSta(row).BXShape.MM
                        yKei = CCCSta(row).BYShape.KEI
                        yHH = CCCSta(row).BYShape.HH
                        yBB = CCCSta(row).BYShape.BB
                        yTW = CCCSta(row).BYShape.TW
                        yTF = CCCSta(row).BYShape.TF
                        yRR = CCCSta(row).BYShape.RR
                        yMM = CCCSta(row).BYShape.MM
                    End If

                    ' The checks form a chain: an invalid pattern, or both shape names empty,
                    ' gives one error and skips the dimension and KOZAI checks for that side.
                    If Not validPatterns.Contains(pattern) Then
                        ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.Љё())
                        hasError = True
                    ElseIf xKei = "" And yKei = "" Then
                        ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.Њº())
                        hasError = True
                    Else
                        ' Each pattern has its own rule for which shape names are allowed in X and
                        ' Y. An X mismatch uses the kur text, a Y mismatch uses kus, and kuu means
                        ' neither side fits.
                        Select Case pattern
                            Case ab.di.Θ()
                                ' Only one direction is checked: a non-empty X decides, and Y is
                                ' checked only when X is empty.
                                If xKei <> "" Then
                                    If Not mainShapes.Contains(xKei) Then
                                        ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kur())
                                        hasError = True
                                    End If
                                ElseIf yKei <> "" AndAlso Not mainShapes.Contains(yKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kus())
                                    hasError = True
                                End If
                            Case ab.di.ait()
                                If xKei <> "" Then
                                    If Not pattern2Shapes.Contains(xKei) Then
                                        ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kur())
                                        hasError = True
                                    End If
                                ElseIf yKei <> "" AndAlso Not pattern2Shapes.Contains(yKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kus())
                                    hasError = True
                                End If
                                ' Besides the shape check, a CFT value other than empty or Щ gives
                                ' a warning.
                                If cft <> "" And cft <> ab.di.Щ() Then
                                    ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kut())
                                    hasWarning = True
                                End If
                            Case ab.di.aih()
                                ' Only X is checked against pattern3Shapes, and an empty X passes.
                                If xKei <> "" AndAlso Not pattern3Shapes.Contains(xKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kur())
                                    hasError = True
                                End If
                                If cft <> "" And cft <> ab.di.Щ() Then
                                    ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kut())
                                    hasWarning = True
                                End If
                            ' X and Y must be one main shape and one sub shape, in either order.
                            ' For example, X in mainShapes needs Y in subShapes. X in neither list
                            ' is an X error if Y is in one of them, and a kuu error if Y is in
                            ' neither.
                            Case ab.di.σ(), ab.di.τ()
                                If mainShapes.Contains(xKei) Then
                                    If Not subShapes.Contains(yKei) Then
                                        ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kus())
                                        hasError = True
                                    End If
                                ElseIf subShapes.Contains(xKei) Then
                                    If Not mainShapes.Contains(yKei) Then
                                        ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kus())
                                        hasError = True
                                    End If
                                ElseIf mainShapes.Contains(yKei) Or subShapes.Contains(yKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kur())
                                    hasError = True
                                Else
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kuu())
                                    hasError = True
                                End If
                            Case ab.di.υ(), ab.di.φ()
                                ' Both X and Y must be in subShapes. When both fail, one kuu error
                                ' is added instead of two.
                                If Not subShapes.Contains(xKei) And Not subShapes.Contains(yKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kuu())
                                    hasError = True
                                ElseIf Not subShapes.Contains(xKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kur())
                                    hasError = True
                                ElseIf Not subShapes.Contains(yKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kus())
                                    hasError = True
                                End If
                            Case ab.di.aig()
                                ' Both X and Y must be in mainShapes, and both failing gives one
                                ' kuu error.
                                If Not mainShapes.Contains(xKei) And Not mainShapes.Contains(yKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kuu())
                                    hasError = True
                                ElseIf Not mainShapes.Contains(xKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kur())
                                    hasError = True
                                ElseIf Not mainShapes.Contains(yKei) Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.kus())
                                    hasError = True
                                End If
                                ' On side 1 only, osi must also be ν or Ζ. This message has no
                                ' side label.
                                If steelSide = 1 And osi <> ab.di.ν() And osi <> ab.di.Ζ() Then
                                    ResMessage.AddError(ab.di.Јм() & row & ab.di.kuv())
                                    hasError = True
                                End If
                        End Select

                        ' Required dimensions depend on the X shape name. Θ, asq, ψ, ω and ait need
                        ' nonzero HH, BB, TW and TF and a non-negative RR. aih needs HH and
                        ' TW. χ and awa need HH, BB, TW and TF. Other names get no dimension
                        ' check.
                        xMissing = ""
                        yMissing = ""
                        Select Case xKei
                            Case ab.di.Θ(), ab.di.asq(), ab.di.ψ(), ab.di.ω(), ab.di.ait()
                                If xHH = 0 Then
                                    xMissing &= ab.di.Јѕ()
                                End If
                                If xBB = 0 Then
                                    xMissing &= ab.di.Јі()
                                End If
                                If xTW = 0 Then
                                    xMissing &= ab.di.Јї()
                                End If
                                If xTF = 0 Then
                                    xMissing &= ab.di.Јј()
                                End If
                                If xRR < 0 Then
                                    xMissing &= ab.di.Јљ()
                                End If
                            Case ab.di.aih()
                                If xHH = 0 Then
                                    xMissing &= ab.di.Јѕ()
                                End If
                                If xTW = 0 Then
                                    xMissing &= ab.di.Јї()
                                End If
                            Case ab.di.χ(), ab.di.awa()
                                If xHH = 0 Then
                                    xMissing &= ab.di.Јѕ()
                                End If
                                If xBB = 0 Then
                                    xMissing &= ab.di.Јі()
                                End If
                                If xTW = 0 Then
                                    xMissing &= ab.di.Јї()
                                End If
                                If xTF = 0 Then
                                    xMissing &= ab.di.Јј()
                                End If
                        End Select

                        ' The Y list matches the X list.
                        Select Case yKei
                            Case ab.di.Θ(), ab.di.asq(), ab.di.ψ(), ab.di.ω(), ab.di.ait()
                                If yHH = 0 Then
                                    yMissing &= ab.di.Јѕ()
                                End If
                                If yBB = 0 Then
                                    yMissing &= ab.di.Јі()
                                End If
                                If yTW = 0 Then
                                    yMissing &= ab.di.Јї()
                                End If
                                If yTF = 0 Then
                                    yMissing &= ab.di.Јј()
                                End If
                                If yRR < 0 Then
                                    yMissing &= ab.di.Јљ()
                                End If
                            Case ab.di.aih()
                                If yHH = 0 Then
                                    yMissing &= ab.di.Јѕ()
                                End If
                                If yTW = 0 Then
                                    yMissing &= ab.di.Јї()
                                End If
                            Case ab.di.χ(), ab.di.awa()
                                If yHH = 0 Then
                                    yMissing &= ab.di.Јѕ()
                                End If
                                If yBB = 0 Then
                                    yMissing &= ab.di.Јі()
                                End If
                                If yTW = 0 Then
                                    yMissing &= ab.di.Јї()
                                End If
                                If yTF = 0 Then
                                    yMissing &= ab.di.Јј()
                                End If
                        End Select

                        ' Substring(1) drops the first character of the joined list of missing
                        ' dimensions. X and Y failures give separate errors.
                        If xMissing <> "" Then
                            ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.ЊΈ() & xMissing.Substring(1) & ab.di.Јь())
                            hasError = True
                        End If
                        If yMissing <> "" Then
                            ResMessage.AddError(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.ЊΉ() & yMissing.Substring(1) & ab.di.Јь())
                            hasError = True
                        End If

                        ' Exact Double comparison of MM against each KOZAI entry from index 1,
                        ' stopping at the first match. For example, xMM = 0 matches only an entry
                        ' whose MM is also 0.
                        If xKei <> "" Then
                            foundX = False
                            For kozaiIdx As Integer = 1 To UBound(kozaiList)
                                If kozaiList(kozaiIdx).MM = xMM Then
                                    foundX = True
                                    Exit For
                                End If
                            Next
                            If Not foundX Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.ЊΊ())
                                hasWarning = True
                            End If
                        End If
                        If yKei <> "" Then
                            foundY = False
                            For kozaiIdx As Integer = 1 To UBound(kozaiList)
                                If kozaiList(kozaiIdx).MM = yMM Then
                                    foundY = True
                                    Exit For
                                End If
                            Next
                            If Not foundY Then
                                ResMessage.AddWarning(ab.di.Јм() & row & ab.di.Љя() & sideLabel & ab.di.ЊΌ())
                                hasWarning = True
                            End If
                        End If
                    End If

                    ' Runs only for ST = 3 rows on side 1, and reads TXShape and TYShape directly.
                    ' And binds tighter than Or, so the name test passes for asq under pattern σ,
                    ' or for awa under any pattern. CLng rounds to the nearest whole number, so TF
                    ' values such as 0.8 or 1.4 count as 1.
                    If steelSide = 1 And CCCSta(row).ST = 3 Then
                        If (pattern = ab.di.σ() And xKei = ab.di.asq() Or xKei = ab.di.awa()) AndAlso (CLng(CCCSta(row).TXShape.TF) = 1 Or CLng(CCCSta(row).TXShape.TF) = -1) Then
                            ResMessage.AddError(ab.di.Јм() & row & ab.di.ЊΎ() & xKei & ab.di.ЊΏ())
                            hasError = True
                        End If
                        If (pattern = ab.di.σ() And yKei = ab.di.asq() Or yKei = ab.di.awa()) AndAlso (CLng(CCCSta(row).TYShape.TF) = 1 Or CLng(CCCSta(row).TYShape.TF) = -1) Then
                            ResMessage.AddError(ab.di.Јм() & row & ab.di.ЊΎ() & yKei & ab.di.ЊΏ())
                            hasError = True
                        End If
                    End If
                Next
            End If

            ' The error test comes after the warning test, so a row with both ends at 2. A row
            ' with neither keeps its earlier value.
            If hasWarning Then
                ErrorNo(row) = 1
            End If
            If hasError Then
                ErrorNo(row) = 2
            End If
        Next

        ' Compares every pair of gathered entries, so the cost grows with the square of the total
        ' floors covered. Both rows of a clashing pair are marked 2, even rows already at 1.
        Dim reported As New List(Of String)
        For first As Integer = 0 To fugoList.Count - 2
            For second As Integer = first + 1 To fugoList.Count - 1
                ' For example, row 3 with C1 on floors 2 to 4 and row 5 with C1 on floor 3 clash
                ' on (C1,3), so rows 3 and 5 both become 2.
                If fugoList(first) = fugoList(second) And floorList(first) = floorList(second) Then
                    ErrorNo(rowList(first)) = 2
                    ErrorNo(rowList(second)) = 2
                    ' The reported key makes a Fugo and floor used by three or more entries
                    ' produce only one message, while every row involved is still marked.
                    If Not reported.Contains(fugoList(first) & ab.di.Љќ() & floorList(first)) Then
                        reported.Add(fugoList(first) & ab.di.Љќ() & floorList(first))
                        ResMessage.AddError(ab.di.Љў() & floorList(second) & ab.di.ktt() & fugoList(first) & ab.di.Јѓ())
                    End If
                End If
            Next
        Next

        ' The code depends only on the message counts, not on ErrorNo, so the duplicate errors
        ' count here as well.
        If ResMessage.ErrorMessage.Count = 0 And ResMessage.WarningMessage.Count > 0 Then
            result = 1
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count = 0 Then
            result = 2
        ElseIf ResMessage.ErrorMessage.Count > 0 And ResMessage.WarningMessage.Count > 0 Then
            result = 3
        Else
            result = 0
        End If
        Return result
    End Function

End Class
