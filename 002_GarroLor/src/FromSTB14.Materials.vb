' Converts material data from the loaded model document (StbDocument) into the job's material
' tables in JobData, and writes part of them to the job database through DB. ReadRebarStandard
' gives each rebar diameter a grade, ReadConcreteStrength builds model-wide, per-story and base
' concrete strength tables using ConvertFcCode, and ReadSteelSections copies rolled and built-up H
' sections into control tables. All three drive one progress gauge with a shared denominator: the
' reinforcement list count plus Nspz + 1 plus the H-section counts. Each routine's starting value
' is where the previous one ends, so the gauge only climbs when they run in the order rebar,
' concrete, steel. A failed write appends a message to ConvLog.ErrorList and does not raise. A
' successful write registers a menu entry through AddMENUONOFF.
Option Strict Off
Option Explicit On

Imports SCLib

Partial Public Module FromSTB14
    '鉄筋規格
    Private Sub ReadRebarStandard()
        ' Gives every diameter in the bar list a grade. Diameters named in the model's
        ' reinforcement strength list get that entry's grade, or the default RebarStrength if the
        ' grade is not in rebar_strs1. Diameters not named at all also get the default. Only
        ' MateRebarStd is then written to the job database.
        Dim i As Integer
        Dim i1 As Integer
        Dim rebardiastr As String
        Dim bars() As String
        Dim rebarstrs As String
        Dim prog As Integer
        Dim TF() As Boolean
        Dim malc As Integer
        ' Every loop over bars starts at index 1, so bars(0) is never matched and slot 0 of the
        ' three rebar arrays is left unassigned here.
        bars = BasicTool.RebarDiameterList(True).ToArray
        prog = 0

        'DG
        ReDim JobData.MateRebarStd(UBound(bars))
        ' MateRebarStd indices line up with bars indices, which is what lets SetMateRebarStd(i1,
        ' ...) address the entry for bars(i1).
        For i = 1 To UBound(bars)
            JobData.MateRebarStd(i) = New FileFormat.MATETKSTDxStructure
        Next

        'DZ
        ReDim JobData.MateRebarZs(JobData.Nspz + 1, UBound(bars))
        ' Story rows run from 0 to Nspz + 1, one past the top story. This routine only creates
        ' empty entries for MateRebarZs and MateRebarZsBase; it fills neither.
        For i = 0 To JobData.Nspz + 1
            For i1 = 1 To UBound(bars)
                JobData.MateRebarZs(i, i1) = New FileFormat.MATETKSTDxStructure
            Next
        Next
        'base
        ReDim JobData.MateRebarZsBase(UBound(bars))
        For i = 1 To UBound(bars)
            JobData.MateRebarZsBase(i) = New FileFormat.MATETKSTDxStructure
        Next

        BasicTool.GaugeProgress.GaugePercent(0,
            (GaugeTitle(1)))

        ' Example: 10 list entries, Nspz = 4, 20 rolled H and 5 built-up H sections give 10 + 5 +
        ' 20 + 5 = 40. The gauge then ends this routine at 10 / 40 * 100 = 25 percent.
        prog = StbDocument.StbCommon.StbReinforcement_Strength_List.Count + JobData.Nspz + 1
        If StbDocument.StbModel.StbSections.StbSecSteel IsNot Nothing Then
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H IsNot Nothing Then
                prog += StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count
            End If
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H IsNot Nothing Then
                prog += StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count
            End If
        End If

        ' TF(i1) records whether diameter bars(i1) received a grade from the model list, so the
        ' loop after the list can fill only the rest.
        ReDim TF(UBound(bars))

        For i = 0 To UBound(bars)
            TF(i) = False
        Next
        For i = 0 To StbDocument.StbCommon.StbReinforcement_Strength_List.Count - 1

            BasicTool.GaugeProgress.GaugePercent(CInt(i / prog * 100),
                (GaugeTitle(1)))
            ' Only the list side is uppercased, so a match needs the bars entries to be uppercase
            ' already.
            rebardiastr = UCase(StbDocument.StbCommon.StbReinforcement_Strength_List(i).D)
            rebarstrs = StbDocument.StbCommon.StbReinforcement_Strength_List(i).SD

            '24.2.15 規格を厳格化
            For i1 = 0 To UBound(modDefine.rebar_strs1)
                ' Grades must match exactly. When nothing matches, the For loop leaves i1 at
                ' UBound + 1, and the test below uses that to detect the miss.
                If modDefine.rebar_strs1(i1) = rebarstrs Then
                    Exit For
                End If
            Next
            ' The empty Then branch keeps the model's grade when it was found. Otherwise the grade
            ' is replaced by the configured default before use.
            If i1 <= UBound(modDefine.rebar_strs1) Then
            Else
                rebarstrs = BaseSettingData.Calc.RebarStrength
            End If

            ' Same search pattern as for the grade. A diameter absent from bars leaves i1 past the
            ' end, and that list entry is skipped without a log entry.
            For i1 = 1 To UBound(bars)
                If rebardiastr = bars(i1) Then
                    TF(i1) = True
                    Exit For
                End If
            Next
            If i1 <= UBound(bars) Then
                ' A diameter that appears twice in the list is passed to SetMateRebarStd once for
                ' each appearance, always at the same index.
                SetMateRebarStd(i1, rebardiastr, rebarstrs)
                modDefine.MAXflag = True
            End If
        Next
        ' Diameters the model never mentioned are still filled, with the default grade, so every
        ' index from 1 up gets a SetMateRebarStd call.
        For i1 = 1 To UBound(bars)
            If TF(i1) = False Then
                rebarstrs = BaseSettingData.Calc.RebarStrength
                SetMateRebarStd(i1, bars(i1), rebarstrs)
            End If
        Next
        Dim jobDb As New DB(BasicTool.JobFile, "")
        ' A non-zero return is an error code that GetErrorMsg turns into text. Menu 1022 is
        ' switched on only when the write succeeds.
        malc = jobDb.WriteMATETKSTD(JobData.MateRebarStd)
        If malc <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(malc))
        Else
            Call AddMENUONOFF(1022, 1)
        End If

        BasicTool.GaugeProgress.GaugePercent(CInt(StbDocument.StbCommon.StbReinforcement_Strength_List.Count / prog * 100),
               (GaugeTitle(1)))
    End Sub
    'MATEFC
    Private Sub ReadConcreteStrength()
        ' Parses the model-wide concrete strength into MateFcStd, with the same value for every
        ' member key. It copies that into MateFcZsBase, then builds one table per story from each
        ' story's own strength. A second pass applies story-range overrides from
        ' StbConcrete_strength to column, girder, wall, slab, beam and cantilever keys. Only
        ' MateFcStd is written to the database here.
        Dim fc As Double
        Dim i As Integer
        Dim s As Integer
        Dim prog As Integer
        Dim prog_all As Integer
        Dim fcshu As String = ""
        Dim errmsg As String = ""
        Dim malc As Integer

        prog = 0
        prog_all = 0
        JobData.MateFcStd = New FileFormat.MATESTDxStructure
        JobData.MateFcZsBase = New FileFormat.MATESTDxStructure
        ReDim JobData.MateFcZs(JobData.Nspz + 1)
        For i = 0 To JobData.Nspz + 1
            JobData.MateFcZs(i) = New FileFormat.MATESTDxStructure
        Next

        ' Starts the gauge where ReadRebarStandard left it, using the same denominator as
        ' prog_all.
        prog = StbDocument.StbCommon.StbReinforcement_Strength_List.Count
        prog_all = StbDocument.StbCommon.StbReinforcement_Strength_List.Count + JobData.Nspz + 1

        If StbDocument.StbModel.StbSections.StbSecSteel IsNot Nothing Then
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H IsNot Nothing Then
                prog_all += StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count
            End If
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H IsNot Nothing Then
                prog_all += StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count
            End If
        End If

        BasicTool.GaugeProgress.GaugePercent(CInt(prog / prog_all * 100),
                   (GaugeTitle(1)))

        ' ConvertFcCode records no parse error, so errmsg stays empty. fcshu and fc are used as
        ' returned, and every member type below gets the same model-wide value.
        Call ConvertFcCode(fcshu, fc, StbDocument.StbCommon.concrete_strength, fcshu, fc)
        If errmsg <> "" Then
            'fc出力エラー
            ConvCommon.ConvLog.ErrorList.Add(errmsg)
        End If
        ' Each of the 20 member keys gets its own MATESTDxFC object carrying the model-wide code
        ' and strength.
        JobData.MateFcStd = New FileFormat.MATESTDxStructure With
        {
            .BBB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .BWW = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .CBB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .CCC = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .CFB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .CFG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .CFT = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .CGG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .FBB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .FCC = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .FFF = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .FGG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .GGG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .KUI = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .NNN = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .PPP = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .SSF = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .SSS = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .VOID = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc},
        .WWW = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = fcshu, .Fc = fc}
        }
        ' The base table is taken from the model-wide values before any story or range override is
        ' applied.
        JobData.MateFcZsBase = JobData.MateFcStd.Clone
        ' Walks stories from the top down and indexes StbStory directly by s, so StbStory needs at
        ' least Nspz + 1 entries.
        For s = JobData.Nspz To 0 Step -1
            prog += 1
            BasicTool.GaugeProgress.GaugePercent(CInt(prog / prog_all * 100),
               (GaugeTitle(1)))

            Dim storyfcshu As String = fcshu
            Dim storyfc As Double = fc
            ' ConvertFcCode falls back to the model-wide fcshu and fc. A story whose code is two
            ' characters or shorter, such as an empty one, therefore gets the model values.
            Call ConvertFcCode(storyfcshu, storyfc, StbDocument.StbModel.StbStories.StbStory(s).concrete_strength, fcshu, fc)

            JobData.MateFcZs(s) = New FileFormat.MATESTDxStructure With
            {
                .BBB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .BWW = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .CBB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .CCC = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .CFB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .CFG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .CFT = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .CGG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .FBB = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .FCC = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .FFF = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .FGG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .GGG = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .KUI = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .NNN = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .PPP = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .SSF = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .SSS = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .VOID = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc},
            .WWW = New FileFormat.MATESTDxStructure.MATESTDxFC With {.FcShu = storyfcshu, .Fc = storyfc}
            }

            ' With Kisokai_Flag = 1, reaching story 1 copies its table into story 0 and ends the
            ' loop, so story 0's own concrete_strength is never read. That case also skips one
            ' progress step, which the reset after the second pass evens out.
            If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                If s = 1 Then '一般階のFC反映
                    JobData.MateFcZs(0) = JobData.MateFcZs(s).Clone
                    Exit For
                End If
            End If
        Next
        '別ファイル 主に壁関係
        Dim hj As Integer
        Dim ij As Integer
        ' Second pass, per story: scans the range entries in order, and the first range whose
        ' story span contains s applies. The Exit For on the last branch line stops later ranges
        ' from also applying to that story.
        For s = JobData.Nspz To 0 Step -1
            ' The fallbacks passed to ConvertFcCode are the model-wide fcshu and fc, not the
            ' story's values. A range field too short to parse therefore writes the model-wide
            ' strength, not the story's own.
            Dim storyfcshu As String = fcshu
            Dim storyfc As Double = fc
            For hj = 0 To StbDocument.StbModel.StbStories.StbConcrete_strength.Count - 1
                Dim n1 As Integer = 0
                Dim n2 As Integer = 0
                ' start_id and end_id are story ids, turned into positions in StbStory below. An
                ' id that is not found leaves n1 or n2 at 0.
                Dim K1 As Integer = StbDocument.StbModel.StbStories.StbConcrete_strength(hj).start_id
                Dim K2 As Integer = StbDocument.StbModel.StbStories.StbConcrete_strength(hj).end_id
                For ij = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If StbDocument.StbModel.StbStories.StbStory(ij).id = K1 Then
                        n1 = ij : Exit For
                    End If
                Next
                For ij = 0 To StbDocument.StbModel.StbStories.StbStory.Count - 1
                    If StbDocument.StbModel.StbStories.StbStory(ij).id = K2 Then
                        n2 = ij : Exit For
                    End If
                Next
                ' Example: a range whose ids sit at positions 2 and 4 covers s = 2, 3 and 4. If
                ' start_id is not found, n1 stays 0 and the range reaches down to the bottom
                ' story.
                If n1 <= s And s <= n2 Then
                    If StbDocument.StbModel.StbStories.StbConcrete_strength(hj).ColumnFc <> "" Then
                        Call ConvertFcCode(storyfcshu, storyfc,
                               StbDocument.StbModel.StbStories.StbConcrete_strength(hj).ColumnFc, fcshu, fc)
                        JobData.MateFcZs(s).CCC.FcShu = storyfcshu
                        JobData.MateFcZs(s).CCC.Fc = storyfc
                        ' Mirrors story 1 into story 0, matching the first pass's copy. Because s
                        ' descends, story 0 is visited after story 1, and a range that also covers
                        ' s = 0 then overwrites these mirrored values.
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            If s = 1 Then '一般階のFC反映
                                JobData.MateFcZs(0).CCC.FcShu = storyfcshu
                                JobData.MateFcZs(0).CCC.Fc = storyfc
                            End If
                        End If
                    End If
                    If StbDocument.StbModel.StbStories.StbConcrete_strength(hj).GirderFc <> "" Then
                        Call ConvertFcCode(storyfcshu, storyfc,
                               StbDocument.StbModel.StbStories.StbConcrete_strength(hj).GirderFc, fcshu, fc)
                        ' Girder strength is applied to both GGG and FGG.
                        JobData.MateFcZs(s).GGG.FcShu = storyfcshu
                        JobData.MateFcZs(s).GGG.Fc = storyfc
                        JobData.MateFcZs(s).FGG.FcShu = storyfcshu
                        JobData.MateFcZs(s).FGG.Fc = storyfc
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            If s = 1 Then '一般階のFC反映
                                JobData.MateFcZs(0).GGG.FcShu = storyfcshu
                                JobData.MateFcZs(0).GGG.Fc = storyfc
                                JobData.MateFcZs(0).FGG.FcShu = storyfcshu
                                JobData.MateFcZs(0).FGG.Fc = storyfc
                            End If
                        End If
                    End If

                    If StbDocument.StbModel.StbStories.StbConcrete_strength(hj).WallFc <> "" Then
                        Call ConvertFcCode(storyfcshu, storyfc,
                               StbDocument.StbModel.StbStories.StbConcrete_strength(hj).WallFc, fcshu, fc)
                        JobData.MateFcZs(s).WWW.FcShu = storyfcshu
                        JobData.MateFcZs(s).WWW.Fc = storyfc
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            If s = 1 Then '一般階のFC反映
                                JobData.MateFcZs(0).WWW.FcShu = storyfcshu
                                JobData.MateFcZs(0).WWW.Fc = storyfc
                            End If
                        End If
                    End If
                    If StbDocument.StbModel.StbStories.StbConcrete_strength(hj).SlabFc <> "" Then
                        Call ConvertFcCode(storyfcshu, storyfc,
                               StbDocument.StbModel.StbStories.StbConcrete_strength(hj).SlabFc, fcshu, fc)
                        JobData.MateFcZs(s).SSS.FcShu = storyfcshu
                        JobData.MateFcZs(s).SSS.Fc = storyfc
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            If s = 1 Then '一般階のFC反映
                                JobData.MateFcZs(0).SSS.FcShu = storyfcshu
                                JobData.MateFcZs(0).SSS.Fc = storyfc
                            End If
                        End If
                    End If
                    If StbDocument.StbModel.StbStories.StbConcrete_strength(hj).BeamFc <> "" Then
                        Call ConvertFcCode(storyfcshu, storyfc,
                               StbDocument.StbModel.StbStories.StbConcrete_strength(hj).BeamFc, fcshu, fc)
                        ' For story s only BBB changes. The mirror into story 0 below also sets
                        ' FBB.
                        JobData.MateFcZs(s).BBB.FcShu = storyfcshu
                        JobData.MateFcZs(s).BBB.Fc = storyfc
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            If s = 1 Then '一般階のFC反映
                                JobData.MateFcZs(0).BBB.FcShu = storyfcshu
                                JobData.MateFcZs(0).BBB.Fc = storyfc
                                JobData.MateFcZs(0).FBB.FcShu = storyfcshu
                                JobData.MateFcZs(0).FBB.Fc = storyfc
                            End If
                        End If
                    End If
                    If StbDocument.StbModel.StbStories.StbConcrete_strength(hj).CantiGirFc <> "" Then
                        Call ConvertFcCode(storyfcshu, storyfc,
                               StbDocument.StbModel.StbStories.StbConcrete_strength(hj).CantiGirFc, fcshu, fc)
                        ' Cantilever girder strength sets both CGG and CFG.
                        JobData.MateFcZs(s).CGG.FcShu = storyfcshu
                        JobData.MateFcZs(s).CGG.Fc = storyfc
                        JobData.MateFcZs(s).CFG.FcShu = storyfcshu
                        JobData.MateFcZs(s).CFG.Fc = storyfc
                        If ConvData.ConvSettings.Kisokai_Flag = 1 Then
                            If s = 1 Then '一般階のFC反映
                                JobData.MateFcZs(0).CGG.FcShu = storyfcshu
                                JobData.MateFcZs(0).CGG.Fc = storyfc
                                JobData.MateFcZs(0).CFG.FcShu = storyfcshu
                                JobData.MateFcZs(0).CFG.Fc = storyfc
                            End If
                        End If
                    End If
                    Exit For
                End If
            Next
        Next

        JobData.MateFcZs(JobData.Nspz + 1) = New FileFormat.MATESTDxStructure
        ' The extra top slot Nspz + 1 becomes a copy of the top story's finished table, overrides
        ' included.
        JobData.MateFcZs(JobData.Nspz + 1) = JobData.MateFcZs(JobData.Nspz).Clone

        Dim jobDb As New DB(BasicTool.JobFile, "")
        ' Only the model-wide table goes to the database here; the per-story and base tables stay
        ' in JobData. Menu 1021 is enabled only on success.
        malc = jobDb.WriteMATESTD(JobData.MateFcStd)
        If malc <> 0 Then
            ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(malc))
        Else
            Call AddMENUONOFF(1021, 1)
        End If

        ' Resets prog to the fixed end point of this stage, so the gauge lands in the same place
        ' even when the Kisokai exit skipped steps.
        prog = StbDocument.StbCommon.StbReinforcement_Strength_List.Count + JobData.Nspz + 1
        BasicTool.GaugeProgress.GaugePercent(CInt(prog / prog_all * 100),
              (GaugeTitle(1)))
    End Sub
    'SYZS
    Private Sub ReadSyzs()
    End Sub
    'RolH
    Private Sub ReadSteelSections()
        ' Only runs when the model has a steel section block. It writes rolled H sections and
        ' built-up H sections to their library tables through a single DB instance. Each write
        ' failure is logged separately, and a failed write does not stop the next one.
        Dim ij As Integer
        Dim jobDb As New DB(BasicTool.JobFile, "")
        Dim malc As Integer
        Dim prog As Integer
        Dim prog_all As Integer

        prog = 0
        prog_all = 0

        If StbDocument.StbModel.StbSections.StbSecSteel IsNot Nothing Then
            ' Resumes the gauge at the point where ReadConcreteStrength finished.
            prog = StbDocument.StbCommon.StbReinforcement_Strength_List.Count + JobData.Nspz + 1
            prog_all = StbDocument.StbCommon.StbReinforcement_Strength_List.Count + JobData.Nspz + 1
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H IsNot Nothing Then
                prog_all = prog_all + StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count
            End If
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H IsNot Nothing Then
                prog_all = prog_all + StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count
            End If

            '-----------------------------------------------------------------------
            'ROLH
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H IsNot Nothing Then
                ' The control array has a blank element 0, and element 1 holds the single table
                ' with TblID 1.
                Dim tRolH(1) As FileFormat.RolHCtrlxStructure
                tRolH(0) = New FileFormat.RolHCtrlxStructure
                tRolH(1) = New FileFormat.RolHCtrlxStructure With {
                    .TblID = 1,
                    .TableName = BaseSettingData.Calc.SteelSectionRolledH,
                    .UseFlag = SqlQueryText.UseFlagOn
                    }
                ' TblRolH is also 1-based with a blank slot 0, so Count sections occupy indices 1
                ' to Count. For example, three sections give an array of four.
                ReDim tRolH(1).TblRolH(StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count)
                tRolH(1).TblRolH(0) = New FileFormat.RolHxStructure
                For ij = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H.Count - 1
                    prog += 1
                    BasicTool.GaugeProgress.GaugePercent(CInt(prog / prog_all * 100),
                        (GaugeTitle(1)))
                    ' Mapping: A to HH, B to BB, t1 to TW, t2 to TF and r to RR. The section type
                    ' string is kept as KEI.
                    tRolH(1).TblRolH(ij + 1) = New FileFormat.RolHxStructure With {
                   .KEI = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ij).type,
                   .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ij).A,
                   .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ij).B,
                   .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ij).t1,
                   .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ij).t2,
                   .RR = StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_H(ij).r
                   }
                    ' A section with no type string falls back to SteelStiffnessOption.
                    If tRolH(1).TblRolH(ij + 1).KEI = "" Then
                        tRolH(1).TblRolH(ij + 1).KEI = BaseSettingData.Calc.SteelStiffnessOption
                    End If
                Next

                malc = jobDb.WriteRolHAll(tRolH)
                If malc <> 0 Then
                    ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(malc))
                End If
            End If
            '-----------------------------------------------------------------------
            'BldH
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H IsNot Nothing Then
                ' Built-up H sections advance the gauge by one step for the whole block, not one
                ' per section.
                prog += 1
                BasicTool.GaugeProgress.GaugePercent(CInt(prog / prog_all * 100),
                        (GaugeTitle(1)))
                Dim tBldH(1) As FileFormat.BldHCtrlxStructure
                tBldH(0) = New FileFormat.BldHCtrlxStructure
                tBldH(1) = New FileFormat.BldHCtrlxStructure With {
                    .TblID = 1,
                    .TableName = BaseSettingData.Calc.SteelSectionRolledH,
                    .UseFlag = SqlQueryText.UseFlagOn
                    }
                ReDim tBldH(1).TblBldH(StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count)
                tBldH(1).TblBldH(0) = New FileFormat.BldHxStructure
                For ij = 0 To StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H.Count - 1
                    ' Every built-up row gets the same KEI from SteelSectionBuildHLib, and no
                    ' radius field is set.
                    tBldH(1).TblBldH(ij + 1) = New FileFormat.BldHxStructure With {
                     .KEI = BaseSettingData.Calc.SteelSectionBuildHLib,
                     .HH = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ij).A,
                     .BB = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ij).B,
                     .TW = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ij).t1,
                     .TF = StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_H(ij).t2
                     }
                Next
                malc = jobDb.WriteBldHAll(tBldH)
                If malc <> 0 Then
                    ConvCommon.ConvLog.ErrorList.Add(jobDb.GetErrorMsg(malc))
                End If
            End If
            '-----------------------------------------------------------------------
            'PC
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_BOX IsNot Nothing Then
            End If
            '-----------------------------------------------------------------------
            'BX
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecBuild_BOX IsNot Nothing Then
            End If
            '-----------------------------------------------------------------------
            '丸鋼管
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecPipe IsNot Nothing Then
            End If
            '-----------------------------------------------------------------------
            'RolT
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_T IsNot Nothing Then
            End If
            '-----------------------------------------------------------------------
            'RolC
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_C IsNot Nothing Then
            End If
            '-----------------------------------------------------------------------
            'RolL
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_L IsNot Nothing Then
            End If
            'lipc
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_LipC IsNot Nothing Then
            End If
            'FB
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_FB IsNot Nothing Then
            End If
            'BAR
            If StbDocument.StbModel.StbSections.StbSecSteel.StbSecRoll_Bar IsNot Nothing Then
            End If
            ' Forces the gauge to 100 at the end. When the model has no steel block, the gauge
            ' stays where the concrete stage left it.
            prog = 100
            BasicTool.GaugeProgress.GaugePercent(prog,
        (GaugeTitle(1)))
        End If
    End Sub


    ''' <summary>
    ''' Parses a concrete strength code into a kind string and a numeric strength. Both outputs
    ''' start from the supplied defaults and change only when the code is longer than two
    ''' characters. fccode is ByVal, so the caller's string is not modified.
    ''' </summary>
    Private Sub ConvertFcCode(ByRef fcshu As String, ByRef fc As Double, ByVal fccode As String, ByVal def_fcshu As String, ByVal def_fc As Double)
        Dim ij As Integer
        fcshu = def_fcshu
        fc = def_fc
        ' Uppercasing first lets lowercase input match the prefix constants, which are compared
        ' case-sensitively below.
        fccode = StrConv(fccode, Microsoft.VisualBasic.VbStrConv.Uppercase)
        If InStr(fccode, BaseSettingData.Calc.ConcreteN, CompareMethod.Binary) > 0 Then
            ij = InStr(fccode, BaseSettingData.Calc.ConcreteN)
            If ij < Len(fccode) Then
                ' Drops the single character at the first ConcreteN match and joins what comes
                ' before and after it. A match in the last position simply truncates the code.
                fccode = Mid(fccode, 1, ij - 1) & Mid(fccode, ij + 1)
            Else
                fccode = Mid(fccode, 1, ij - 1)
            End If
        End If
        ' Codes of two characters or fewer, including empty ones, return the defaults unchanged.
        If Len(fccode) > 2 Then
            If Mid(fccode, 1, 2) = BaseSettingData.Calc.ConcreteShu Then
                ' A ConcreteShu prefix clears the kind, and a ConcreteShuS prefix sets it to
                ' ConcreteShuG. Any other prefix keeps the default kind, but the strength is still
                ' read.
                fcshu = ""
            ElseIf Mid(fccode, 1, 2) = BaseSettingData.Calc.ConcreteShuS Then
                fcshu = BaseSettingData.Calc.ConcreteShuG
            End If
            ' Reads the number after the first two characters, whatever prefix they hold. Val
            ' reads leading digits, so a tail of "24" gives 24 and a non-numeric tail gives 0.
            fc = Val(fccode.Substring(2))
        End If
    End Sub


End Module
