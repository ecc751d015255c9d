' Builds mark strings from the dummy flags of storeys and axes, and fits the nodes of the loaded
' stb model onto the three-dimensional grid held in ab.b.node. FromSTB14_Nodes first tags each
' node with X, Y and storey numbers from the node-id lists of the axes and storeys. It then shifts
' the whole grid so the lowest-numbered tagged axes line up with their nodes, and moves grid
' points onto node coordinates. Nodes still untagged are placed by height band and plan distance,
' and the border layers are mirrored. Grid points that moved are written through KD as correction
' records. The module fields elev, nodenum, NodeIndexById and result, together with NodeAxes,
' carry state between these steps, and stb, elev and the grid must be ready before the node step
' runs.
Partial Public Module FromSTB14
    ''' <summary>
    ''' Status code of the last KEI401 or KEI402 write; a nonzero value is turned into a message and
    ''' logged.
    ''' </summary>
    Dim result As Integer
    ''' <summary>
    ''' Added once to every node z at the start of FromSTB14_Nodes. Because that edits the model in
    ''' place, a second call on the same model adds it again.
    ''' </summary>
    Dim elev As Double
    ''' <summary>
    ''' Node ids in StbNodes order. Each per-node pass in FromSTB14_Nodes writes it again with the
    ''' same values.
    ''' </summary>
    Dim nodenum() As Integer
    Dim NodeIndexById() As Integer

    ''' <summary>
    ''' Needs at least Nspz+1 storeys, Nspy+1 Y axes and Nspx+1 X axes in the model; fewer makes the
    ''' index into StbStory, StbY_Axis or StbX_Axis go out of range. Each direction starts subtext
    ''' empty and builds it from per-line strings of Kara or Dummy marks.
    ''' </summary>
    Private Sub FromSTB14Axes()

        Dim kindmark As String = ""
        Dim linetext As String = ""
        Dim subtext As String = ""

        Dim ix As Integer
        Dim iy As Integer
        Dim iz As Integer

        Dim yi As Integer 'よこの数
        Dim tate As Integer

        'ダミーの通芯に基づいた軸を作成する。

        'x方向
        yi = JobData.Nspx + 1
        ' For the X direction, each of the Nspx+1 lines holds Nspy+3 copies of each storey's mark,
        ' followed by Nspz+3 copies of each Y axis's mark. For example, with Nspx=1, Nspy=1 and
        ' Nspz=1, there are 2 lines of 2×4+2×4 = 16 marks.
        tate = JobData.Nspy + 1 + 2
        Dim tategosa As Integer
        tategosa = JobData.Nspz + 1 + 2

        subtext = ""
        For iy = 1 To yi
            linetext = ""
            For iz = 1 To JobData.Nspz + 1
                ' A storey whose isdummy is False gets the Kara mark; any other storey gets the
                ' Dummy mark. The axis loops below follow the same rule.
                If stb.StbModel.StbStories.StbStory(iz - 1).isdummy = False Then
                    kindmark = BasicTool.Kara
                Else
                    kindmark = BasicTool.Dummy
                End If

                For ix = 1 To tate
                    linetext += kindmark
                Next
            Next

            For ix = 1 To JobData.Nspy + 1
                If stb.StbModel.StbAxes.StbY_Axis(ix - 1).isdummy = False Then
                    kindmark = BasicTool.Kara
                Else
                    kindmark = BasicTool.Dummy
                End If

                For iz = 1 To tategosa

                    linetext += kindmark
                Next
            Next
            subtext += linetext
        Next

        'y方向
        tate = JobData.Nspy + 1
        ' The Y direction mirrors the X direction: Nspy+1 lines, each with Nspx+3 marks per storey
        ' followed by Nspz+3 marks per X axis.
        yi = JobData.Nspx + 1 + 2
        tategosa = JobData.Nspz + 1 + 2
        subtext = ""
        For ix = 1 To tate
            linetext = ""
            For iz = 1 To JobData.Nspz + 1
                If stb.StbModel.StbStories.StbStory(iz - 1).isdummy = False Then
                    kindmark = BasicTool.Kara
                Else
                    kindmark = BasicTool.Dummy
                End If

                For iy = 1 To yi
                    linetext += kindmark
                Next
            Next

            For iy = 1 To JobData.Nspx + 1
                If stb.StbModel.StbAxes.StbX_Axis(iy - 1).isdummy = False Then
                    kindmark = BasicTool.Kara
                Else
                    kindmark = BasicTool.Dummy
                End If

                For iz = 1 To tategosa

                    linetext += kindmark
                Next
            Next
            subtext += linetext

        Next

        'Z方向
        tategosa = JobData.Nspz + 1
        ' The Z direction has one line per storey. Each line holds Nspx+3 marks per Y axis, then
        ' Nspy+3 marks per X axis.
        yi = JobData.Nspx + 1 + 2
        tate = JobData.Nspy + 1 + 2
        subtext = ""
        ' Starts at 1, so it makes Nspz+1 lines, one per storey.
        For iz = 1 To tategosa
            linetext = ""
            For ix = 1 To JobData.Nspy + 1
                If stb.StbModel.StbAxes.StbY_Axis(ix - 1).isdummy = False Then
                    kindmark = BasicTool.Kara
                Else
                    kindmark = BasicTool.Dummy
                End If

                For iy = 1 To yi
                    linetext += kindmark
                Next
            Next

            For iy = 1 To JobData.Nspx + 1
                If stb.StbModel.StbAxes.StbX_Axis(iy - 1).isdummy = False Then
                    kindmark = BasicTool.Kara
                Else
                    kindmark = BasicTool.Dummy
                End If

                For ix = 1 To tate
                    linetext += kindmark
                Next
            Next
            subtext += linetext
        Next


    End Sub

    ''' <summary>
    ''' Places each model node on the grid, shifts and corrects the grid in ab.b.node, and saves
    ''' moved points as correction records. stb, elev and GaugeTitle, with at least four entries, must be
    ''' set first. NodeAxes, nodenum and NodeIndexById are left filled.
    ''' </summary>
    Private Sub FromSTB14_Nodes()

        ' Opened on the job file; it is used only at the end, to write the correction records.
        Dim KD = New DB(BasicTool.JobFile, "")

        Dim cntNode As Integer = 0
        Dim cntAll As Integer = 0

        ' Slot 0 of A stays an empty record. Correction records are stored from index 1, so
        ' M144count is both the record count and the index of the last record.
        Dim A As FileFormat.KEI401xStructure() = {New FileFormat.KEI401xStructure()}
        Dim B As FileFormat.KEI401xStructure() = {New FileFormat.KEI401xStructure()}
        Dim M144count As Integer = 0

        Dim i, j, k, p, q, r As Integer
        Dim p_before, q_before, r_before As Integer
        Dim id As Long
        Dim wkx, wky, wkz As Double
        Dim wax, way, waz As Double

        Dim Xdif, Ydif As Double

        Dim Flag2 As Integer
        Dim Flag As Integer
        Dim across As Double
        Dim tyoku As Double
        Dim kyori As Double
        Dim tmpjyoko As Integer
        Dim tmp As Integer

        Dim SR As Integer

        cntNode = 0

        BasicTool.GaugeProgress.GaugePercent(cntNode, GaugeTitle(3))

        cntAll = stb.StbModel.StbAxes.StbX_Axis.Count + stb.StbModel.StbAxes.StbY_Axis.Count + stb.StbModel.StbStories.StbStory.Count

        ' The gauge total counts one tick per axis and per storey, plus five ticks per node for
        ' the passes over StbNodes below.
        cntAll += stb.StbModel.StbNodes.Count * 5

        ' A snapshot of the grid taken before any shift or move. New objects are built, so later
        ' edits to ab.b.node leave it unchanged, and the final offsets are measured against it.
        Dim internodes(JobData.Nspx + 2, JobData.Nspy + 2, JobData.Nspz + 2) As ab.b.cf

        For i = 0 To JobData.Nspx + 2
            For j = 0 To JobData.Nspy + 2
                For k = 0 To JobData.Nspz + 2

                    internodes(i, j, k) = New ab.b.cf With {
                        .x = ab.b.node(i, j, k).x,
                        .y = ab.b.node(i, j, k).y,
                        .z = ab.b.node(i, j, k).z,
                        .RewritingFlag = ab.b.node(i, j, k).RewritingFlag
                    }
                Next k
            Next j
        Next i

        '================== 階高データを int + 天端に ==========================
        For p = 0 To stb.StbModel.StbNodes.Count - 1 Step 1
            ' Every node height gets elev added before any comparison with grid z, so storey
            ' matching and banding below work on the raised heights.
            stb.StbModel.StbNodes(p).z += elev
        Next p

        ' In these arrays, 0 means not placed. Positive values are 1-based axis or storey numbers
        ' (list index + 1). Nspx+2 or Nspy+2 marks a node beyond the last line.
        NodeAxes = New ConvData.NodeAxisInfo
        NodeAxes.Xpos = New Integer(stb.StbModel.StbNodes.Count - 1) {}
        NodeAxes.Ypos = New Integer(stb.StbModel.StbNodes.Count - 1) {}
        NodeAxes.Zpos = New Integer(stb.StbModel.StbNodes.Count - 1) {}
        NodeAxes.Kind = New Integer(stb.StbModel.StbNodes.Count - 1) {}

        nodenum = New Integer(stb.StbModel.StbNodes.Count - 1) {}

        ' Each X axis tags the nodes in its id list by a linear search over StbNodes. A node
        ' listed on several X axes keeps the last axis number.
        For q = 0 To stb.StbModel.StbAxes.StbX_Axis.Count - 1
            cntNode += 1
            BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))

            For r = 0 To stb.StbModel.StbAxes.StbX_Axis(q).StbNodeid_List.Count - 1
                id = stb.StbModel.StbAxes.StbX_Axis(q).StbNodeid_List(r).id

                For p = 0 To stb.StbModel.StbNodes.Count - 1
                    If id = stb.StbModel.StbNodes(p).id Then
                        ' Only nodes whose kind equals BasicTool.Kara get an X or Y number here;
                        ' other nodes keep 0.
                        If stb.StbModel.StbNodes(p).kind <> BasicTool.Kara Then
                            Exit For
                        End If
                        NodeAxes.Xpos(p) = q + 1
                        NodeAxes.Kind(p) = 1
                        Exit For
                    End If
                Next p
            Next r
        Next q
        ' Same tagging as the X pass, writing Ypos.
        For q = 0 To stb.StbModel.StbAxes.StbY_Axis.Count - 1

            cntNode += 1
            BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))

            For r = 0 To stb.StbModel.StbAxes.StbY_Axis(q).StbNodeid_List.Count - 1

                id = stb.StbModel.StbAxes.StbY_Axis(q).StbNodeid_List(r).id

                For p = 0 To stb.StbModel.StbNodes.Count - 1
                    If id = stb.StbModel.StbNodes(p).id Then
                        If stb.StbModel.StbNodes(p).kind <> BasicTool.Kara Then
                            Exit For
                        End If

                        NodeAxes.Ypos(p) = q + 1

                        NodeAxes.Kind(p) = 1
                        Exit For
                    End If
                Next p
            Next r
        Next q

        For q = 0 To stb.StbModel.StbStories.StbStory.Count - 1

            cntNode += 1
            BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))

            For r = 0 To stb.StbModel.StbStories.StbStory(q).StbNodeid_List.Count - 1

                id = stb.StbModel.StbStories.StbStory(q).StbNodeid_List(r).id

                For p = 0 To stb.StbModel.StbNodes.Count - 1
                    If id = stb.StbModel.StbNodes(p).id Then

                        ' Kara nodes always take the storey number. Other nodes take it only when
                        ' ab.b.zq is true or the model's app_name equals BasicTool.Titleee;
                        ' otherwise their Zpos stays 0.
                        If stb.StbModel.StbNodes(p).kind = BasicTool.Kara Then
                            NodeAxes.Zpos(p) = q + 1
                            NodeAxes.Kind(p) = 1

                            Exit For
                        End If

                        If ab.b.zq Or stb.StbCommon.app_name = BasicTool.Titleee Then

                            NodeAxes.Zpos(p) = q + 1
                            NodeAxes.Kind(p) = 1

                            Exit For
                        End If

                        Exit For

                    End If
                Next p
            Next r
        Next q


        ' Placeholders that are overwritten when a reference node is found; if none is found, they
        ' are reset to 0 below.
        Xdif = 1.0E+10
        Ydif = 1.0E+10

        Dim putw As Integer

        Dim putz As Integer

        ' 200 works as a "none found" sentinel. An axis number of 200 or more can never become the
        ' reference.
        putw = 200
        putz = 200

        Flag = 1

        ' Searches storey Flag for the Kara node with the lowest X number and the one with the
        ' lowest Y number, and keeps their x and y. putw and putz are not reset between storeys,
        ' so a lower axis found on a later storey replaces an earlier one.
        Do

            For p = 0 To stb.StbModel.StbNodes.Count - 1

                cntNode += 1
                BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))

                p_before = NodeAxes.Xpos(p)
                q_before = NodeAxes.Ypos(p)
                r_before = NodeAxes.Zpos(p)

                nodenum(p) = stb.StbModel.StbNodes(p).id

                If p_before > 0 And r_before = Flag Then

                    If stb.StbModel.StbNodes(p).kind = BasicTool.Kara Then

                        If p_before < putw Then

                            putw = p_before
                            Xdif = stb.StbModel.StbNodes(p).x

                        End If

                    End If
                End If
                If q_before > 0 And r_before = Flag Then

                    If stb.StbModel.StbNodes(p).kind = BasicTool.Kara Then

                        If q_before < putz Then
                            putz = q_before
                            Ydif = stb.StbModel.StbNodes(p).y

                        End If
                    End If
                End If
            Next


            If putw < 200 And putz < 200 Then
                Exit Do
            End If


            Flag += 1
            ' Flag is raised before this test, so storeys 1 to Nspz are searched and storey Nspz+1
            ' never is.
            If Flag >= JobData.Nspz + 1 Then
                Exit Do
            End If
        Loop


        ' Subtracting the spans before the reference axis gives the offset for axis 1. For
        ' example, if x=12000 on axis 3 with Xspan(1)=6000 and Xspan(2)=5000, then Xdif=1000.
        If putw < 200 Then
            For iix As Integer = 1 To putw - 1
                Xdif -= JobData.KEI002.Xspan(iix)
            Next iix
        Else
            Xdif = 0.0
        End If

        If putz < 200 Then
            For iiy As Integer = 1 To putz - 1
                Ydif -= JobData.KEI002.Yspan(iiy)
            Next iiy
        Else
            Ydif = 0.0
        End If

        ' The whole grid, border layers included, shifts in plan by the offset, but only when
        ' either offset exceeds 1e-5. Z is never shifted.
        If Math.Abs(Xdif) > 0.00001 Or Math.Abs(Ydif) > 0.00001 Then

            tmpjyoko = 1
            If ConvData.ConvSettings.Kisokai_Flag = 1 Then

                tmpjyoko = 2
            End If

            For i = 0 To JobData.Nspx + 2
                For j = 0 To JobData.Nspy + 2
                    For k = 0 To JobData.Nspz + 2

                        ab.b.node(i, j, k).x = ab.b.node(i, j, k).x + Xdif
                        ab.b.node(i, j, k).y = ab.b.node(i, j, k).y + Ydif

                    Next k
                Next j
            Next i
        End If

        ' Each fully tagged Kara node claims its grid point. Only the first node to reach a point
        ' moves it, and later nodes on the same point are ignored.
        For p = 0 To stb.StbModel.StbNodes.Count - 1 Step 1
            cntNode += 1
            BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))

            p_before = NodeAxes.Xpos(p)
            q_before = NodeAxes.Ypos(p)
            r_before = NodeAxes.Zpos(p)

            nodenum(p) = stb.StbModel.StbNodes(p).id

            If p_before > 0 And q_before > 0 And r_before > 0 Then

                If stb.StbModel.StbNodes(p).kind = BasicTool.Kara Then

                    wkx = stb.StbModel.StbNodes(p).x
                    wky = stb.StbModel.StbNodes(p).y
                    wkz = stb.StbModel.StbNodes(p).z

                    wax = ab.b.node(p_before, q_before, r_before).x
                    way = ab.b.node(p_before, q_before, r_before).y
                    waz = ab.b.node(p_before, q_before, r_before).z

                    ' A grid point already within 1.0 on every axis is marked as claimed but not
                    ' moved.
                    If Math.Abs(wax - wkx) < 1.0 And Math.Abs(way - wky) < 1.0 And Math.Abs(waz - wkz) < 1.0 Then

                        ab.b.node(p_before, q_before, r_before).RewritingFlag = True

                        GoTo 250

                    End If

                    If ab.b.node(p_before, q_before, r_before).RewritingFlag = True Then

                        GoTo 250

                    End If

                    ab.b.node(p_before, q_before, r_before).x = wkx
                    ab.b.node(p_before, q_before, r_before).y = wky
                    ab.b.node(p_before, q_before, r_before).z = wkz
                    ab.b.node(p_before, q_before, r_before).RewritingFlag = True

250:
                End If

            End If
        Next p


        ' On each storey, every claimed point passes its z to every unclaimed point within 200 in
        ' plan. When several claimed points reach the same one, the last in i, j scan order wins.
        For k = 1 To JobData.Nspz + 1

            For i = 1 To JobData.Nspx + 1

                For j = 1 To JobData.Nspy + 1

                    If ab.b.node(i, j, k).RewritingFlag = True Then

                        For p = 1 To JobData.Nspx + 1

                            For q = 1 To JobData.Nspy + 1

                                If i <> p Or j <> q Then

                                    Xdif = ab.b.node(i, j, k).x - ab.b.node(p, q, k).x
                                    Ydif = ab.b.node(i, j, k).y - ab.b.node(p, q, k).y

                                    kyori = Math.Sqrt(Xdif ^ 2 + Ydif ^ 2)

                                    If kyori <= 200.0 Then

                                        If ab.b.node(p, q, k).z <> ab.b.node(i, j, k).z Then
                                            If ab.b.node(p, q, k).RewritingFlag = False Then
                                                ab.b.node(p, q, k).z = ab.b.node(i, j, k).z
                                            End If
                                        End If

                                    End If
                                End If
                            Next q
                        Next p
                    End If
                Next j
            Next i
        Next k

        ' Storey 1 takes the plan position and claim flag of storey 2, but keeps its own z.
        If ConvData.ConvSettings.Kisokai_Flag = 1 Then

            tmpjyoko = JobData.Nspx + 1

            For i = 1 To tmpjyoko

                tmp = JobData.Nspy + 1

                For j = 1 To tmp

                    ab.b.node(i, j, 1).RewritingFlag = ab.b.node(i, j, 2).RewritingFlag
                    ab.b.node(i, j, 1).x = ab.b.node(i, j, 2).x
                    ab.b.node(i, j, 1).y = ab.b.node(i, j, 2).y
                Next j
            Next i
        End If

        ' Handles nodes that are missing any of the three numbers. A missing storey is found by
        ' height band, and a missing X or Y number is tested against the first and last grid line.
        For p = 0 To stb.StbModel.StbNodes.Count - 1

            cntNode += 1
            BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))

            p_before = NodeAxes.Xpos(p)
            q_before = NodeAxes.Ypos(p)
            r_before = NodeAxes.Zpos(p)

            nodenum(p) = stb.StbModel.StbNodes(p).id

            If p_before > 0 And q_before > 0 And r_before > 0 Then

            Else
                wkx = stb.StbModel.StbNodes(p).x
                wky = stb.StbModel.StbNodes(p).y
                wkz = stb.StbModel.StbNodes(p).z

                across = -1.0E+10

                If r_before = 0 Then
                    For iix As Integer = 1 To JobData.Nspz + 1
                        SR = iix
                        Select Case SR

                            Case 1
                                ' Storey bands run from the midpoints between storey spans. For
                                ' example, with Nspz=2, Zspan(1)=4000 and Zspan(2)=3500, the bands
                                ' are z<2000, then 2000≤z<5750, then z≥5750 up to 1e10.
                                tyoku = JobData.KEI002.Zspan(iix) / 2.0

                            Case JobData.Nspz + 1
                                tyoku = 1.0E+10


                            Case Else
                                tyoku = across + JobData.KEI002.Zspan(iix - 1) / 2.0 +
                                                 JobData.KEI002.Zspan(iix) / 2.0

                        End Select
                        If across <= wkz And wkz < tyoku Then
                            r_before = iix
                            Exit For
                        End If
                        across = tyoku
                    Next iix
                End If

                ' Only the X number is checked when both are 0. A node past the last line gets
                ' Nspx+2, and a node between the lines keeps 0 for the distance pass.
                If p_before = 0 Then

                    If wkx < ab.b.node(1, q_before, r_before).x Then
                        p_before = 0
                    End If
                    If wkx > ab.b.node(JobData.Nspx + 1, q_before, r_before).x Then
                        p_before = JobData.Nspx + 1 + 1
                    End If

                Else
                    If q_before = 0 Then
                        If wky < ab.b.node(p_before, 1, r_before).y Then
                            q_before = 0
                        End If

                        If wky > ab.b.node(p_before, JobData.Nspy + 1, r_before).y Then
                            q_before = JobData.Nspy + 1 + 1
                        End If

                    End If
                End If

                NodeAxes.Xpos(p) = p_before
                NodeAxes.Ypos(p) = q_before
                NodeAxes.Zpos(p) = r_before

            End If
        Next p




        ' Nodes missing one plan number take the first grid line on their known line within 100 in
        ' plan. Nodes missing both take the nearest grid point within 100.
        For p = 0 To stb.StbModel.StbNodes.Count - 1

            cntNode += 1
            BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))


            p_before = NodeAxes.Xpos(p)
            q_before = NodeAxes.Ypos(p)
            r_before = NodeAxes.Zpos(p)

            nodenum(p) = stb.StbModel.StbNodes(p).id

            If p_before > 0 And q_before > 0 And r_before > 0 Then

            Else
                If p_before = 0 And q_before > 0 And r_before > 0 Then

                    wkx = stb.StbModel.StbNodes(p).x
                    wky = stb.StbModel.StbNodes(p).y
                    wkz = stb.StbModel.StbNodes(p).z
                    For ix As Integer = 1 To JobData.Nspx + 1
                        Xdif = wkx - ab.b.node(ix, q_before, r_before).x
                        Ydif = wky - ab.b.node(ix, q_before, r_before).y
                        kyori = Math.Sqrt(Xdif ^ 2 + Ydif ^ 2)
                        If kyori <= 100.0 Then
                            NodeAxes.Xpos(p) = ix
                            Exit For
                        End If
                    Next ix

                ElseIf p_before > 0 And q_before = 0 And r_before > 0 Then

                    wkx = stb.StbModel.StbNodes(p).x
                    wky = stb.StbModel.StbNodes(p).y
                    wkz = stb.StbModel.StbNodes(p).z

                    For iy As Integer = 1 To JobData.Nspy + 1
                        Xdif = wkx - ab.b.node(p_before, iy, r_before).x
                        Ydif = wky - ab.b.node(p_before, iy, r_before).y
                        kyori = Math.Sqrt(Xdif ^ 2 + Ydif ^ 2)
                        If kyori <= 100.0 Then
                            NodeAxes.Ypos(p) = iy
                            Exit For
                        End If
                    Next iy
                ElseIf p_before = 0 And q_before = 0 And r_before > 0 Then

                    wkx = stb.StbModel.StbNodes(p).x
                    wky = stb.StbModel.StbNodes(p).y
                    wkz = stb.StbModel.StbNodes(p).z

                    across = 1.0E+10
                    For ix As Integer = 1 To JobData.Nspx + 1

                        For iy As Integer = 1 To JobData.Nspy + 1

                            Xdif = wkx - ab.b.node(ix, iy, r_before).x
                            Ydif = wky - ab.b.node(ix, iy, r_before).y
                            kyori = Math.Sqrt(Xdif ^ 2 + Ydif ^ 2)
                            If kyori <= 100.0 And kyori < across Then

                                NodeAxes.Xpos(p) = ix
                                NodeAxes.Ypos(p) = iy
                                across = kyori

                                ' Breaks the inner scan once a point within 10 is found; the best
                                ' match so far is kept.
                                If across <= 10.0 Then
                                    Exit For
                                End If
                            End If
                        Next iy

                        ' The exit tests the best distance kept. The scan over X lines stops once
                        ' a point within 10 has been found.
                        If across <= 10.0 Then
                            Exit For
                        End If

                    Next ix

                End If
            End If

        Next p

        '================================================================
        '              端部通における調整２次ノード合わせ
        '================================================================
        Xdif = 0.0
        Ydif = 0.0

        ' Final placement for nodes still incomplete. Nodes outside the grid along one axis are
        ' clamped to the first or last line on that axis. All others take the nearest grid point
        ' on their storey, with no distance limit.
        For p = 0 To stb.StbModel.StbNodes.Count - 1

            cntNode += 1
            BasicTool.GaugeProgress.GaugePercent(cntNode / cntAll * 100, GaugeTitle(3))

            p_before = NodeAxes.Xpos(p)
            q_before = NodeAxes.Ypos(p)
            r_before = NodeAxes.Zpos(p)

            nodenum(p) = stb.StbModel.StbNodes(p).id

            If p_before > 0 And q_before > 0 And r_before > 0 Then

            Else
                wkx = stb.StbModel.StbNodes(p).x
                wky = stb.StbModel.StbNodes(p).y
                wkz = stb.StbModel.StbNodes(p).z

                If (p_before = 0 Or p_before = JobData.Nspx + 1 + 1) And
                   (q_before > 0 And q_before < JobData.Nspy + 1 + 1) Then

                    If wkx < ab.b.node(1, q_before, r_before).x Then
                        p_before = 1
                    End If
                    If wkx > ab.b.node(JobData.Nspx + 1, q_before, r_before).x Then
                        p_before = JobData.Nspx + 1
                    End If

                    NodeAxes.Xpos(p) = p_before

                ElseIf (q_before = 0 Or q_before = JobData.Nspy + 1 + 1) And
                   (p_before > 0 And p_before < JobData.Nspx + 1 + 1) Then

                    If wky < ab.b.node(p_before, 1, r_before).y Then
                        q_before = 1
                    End If
                    If wky > ab.b.node(p_before, JobData.Nspy + 1, r_before).y Then
                        q_before = JobData.Nspy + 1
                    End If

                    NodeAxes.Ypos(p) = q_before
                Else
                    ' The storey number is used as found, so this search stays within one storey.
                    wkx = stb.StbModel.StbNodes(p).x
                    wky = stb.StbModel.StbNodes(p).y
                    wkz = stb.StbModel.StbNodes(p).z

                    across = 1.0E+10
                    For ix As Integer = 1 To JobData.Nspx + 1

                        For iy As Integer = 1 To JobData.Nspy + 1

                            Xdif = wkx - ab.b.node(ix, iy, r_before).x
                            Ydif = wky - ab.b.node(ix, iy, r_before).y
                            kyori = Math.Sqrt(Xdif ^ 2 + Ydif ^ 2)
                            If kyori < across Then

                                NodeAxes.Xpos(p) = ix
                                NodeAxes.Ypos(p) = iy
                                across = kyori
                            End If

                        Next iy
                    Next ix


                End If
            End If

        Next p

        ' Pass 1 copies layer 1 onto border layer 0 in X, then Y, then Z; pass 2 copies the last
        ' layer onto layer N+2. Only x, y and z are copied; RewritingFlag is not.
        For Flag = 1 To 2
            If Flag = 1 Then
                Flag2 = 0
                SR = 1
            Else
                Flag2 = JobData.Nspx + 1 + 1
                SR = JobData.Nspx + 1
            End If
            For iy As Integer = 1 To JobData.Nspy + 1
                For iz As Integer = 1 To JobData.Nspz + 1
                    ab.b.node(Flag2, iy, iz).x = ab.b.node(SR, iy, iz).x
                    ab.b.node(Flag2, iy, iz).y = ab.b.node(SR, iy, iz).y
                    ab.b.node(Flag2, iy, iz).z = ab.b.node(SR, iy, iz).z
                Next iz
            Next iy

            If Flag = 1 Then
                Flag2 = 0
                SR = 1
            Else
                Flag2 = JobData.Nspy + 1 + 1
                SR = JobData.Nspy + 1
            End If

            For ix As Integer = 1 To JobData.Nspx + 1
                For iz As Integer = 1 To JobData.Nspz + 1
                    ab.b.node(ix, Flag2, iz).x = ab.b.node(ix, SR, iz).x
                    ab.b.node(ix, Flag2, iz).y = ab.b.node(ix, SR, iz).y
                    ab.b.node(ix, Flag2, iz).z = ab.b.node(ix, SR, iz).z
                Next iz
            Next ix

            If Flag = 1 Then
                Flag2 = 0
                SR = 1
            Else
                Flag2 = JobData.Nspz + 1 + 1
                SR = JobData.Nspz + 1
            End If

            For ix As Integer = 1 To JobData.Nspx + 1
                For iy As Integer = 1 To JobData.Nspy + 1
                    ab.b.node(ix, iy, Flag2).x = ab.b.node(ix, iy, SR).x
                    ab.b.node(ix, iy, Flag2).y = ab.b.node(ix, iy, SR).y
                    ab.b.node(ix, iy, Flag2).z = ab.b.node(ix, iy, SR).z
                Next iy
            Next ix

        Next Flag

        ' Every claimed grid point, border layers included, that ended more than 1.0 from its
        ' snapshot on any axis becomes one correction record holding its offset. These offsets
        ' include the plan shift applied above.
        For k = 0 To JobData.Nspz + 1 + 1
            For i = 0 To JobData.Nspx + 1 + 1
                For j = 0 To JobData.Nspy + 1 + 1

                    '初期値とすり替わったらMNODEテーブルに書き出す

                    If ab.b.node(i, j, k).RewritingFlag = True Then

                        If (Math.Abs(ab.b.node(i, j, k).x - internodes(i, j, k).x) > 1.0 Or
                            Math.Abs(ab.b.node(i, j, k).y - internodes(i, j, k).y) > 1.0 Or
                            Math.Abs(ab.b.node(i, j, k).z - internodes(i, j, k).z) > 1.0) Then

                            M144count += 1

                            '次のレコードをいれなきゃいけない
                            If UBound(A) < M144count Then
                                ' The array grows in steps with ten spare slots; it is trimmed to
                                ' the exact count below.
                                ReDim Preserve A(M144count + 10)
                            End If

                            A(M144count) = New FileFormat.KEI401xStructure With {
                               .Sx = i, .Ex = i,
                               .Sy = j, .Ey = j,
                               .Kai1 = k, .Kai2 = k,
                               .Flag = BasicTool.YellowLine,
                               .X = ab.b.node(i, j, k).x - internodes(i, j, k).x,
                               .Y = ab.b.node(i, j, k).y - internodes(i, j, k).y,
                               .Z = ab.b.node(i, j, k).z - internodes(i, j, k).z
                            }

                        End If
                    End If
                Next j
            Next i
        Next k

        ReDim Preserve A(M144count)
        ReDim B(M144count)

        ' B gets each element's Clone, slot 0 included, so both writes receive the same records.
        For p = 0 To M144count
            B(p) = A(p).Clone
        Next p

        ' Maps node id to its index in StbNodes, up to the largest id, so ids must be non-negative.
        ' An id not in the model reads -1, as the member steps test it, and for a duplicate id the
        ' later node wins.
        Dim maxNodeId As Integer = stb.StbModel.StbNodes.Count
        For Each nd As STBclass14.StbModelClass.StbNode In stb.StbModel.StbNodes
            maxNodeId = Math.Max(maxNodeId, nd.id)
        Next
        ReDim NodeIndexById(maxNodeId)
        For i = 0 To maxNodeId
            NodeIndexById(i) = -1
        Next


        For i = 0 To stb.StbModel.StbNodes.Count - 1 Step 1
            If UBound(NodeIndexById) < stb.StbModel.StbNodes(i).id Then
                ReDim Preserve NodeIndexById(stb.StbModel.StbNodes(i).id)
            End If

            NodeIndexById(stb.StbModel.StbNodes(i).id) = i

        Next

        ' Nothing is written and AddMENUONOFF is not called when no grid point moved. A failing write
        ' adds its message to ConvCommon.ConvLog.ErrorList, and the next step still runs.
        If M144count > 0 Then

            ' KEI401 and KEI402 are written from the same record set; a failure in the first write
            ' does not stop the second.
            result = KD.WriteKEI401(A)

            If result <> 0 Then

                ConvCommon.ConvLog.ErrorList.Add(KD.GetErrorMsg(result))

            End If

            result = KD.WriteKEI402(B)

            If result <> 0 Then

                ConvCommon.ConvLog.ErrorList.Add(KD.GetErrorMsg(result))

            End If

            Call AddMENUONOFF(1121, 1)

        End If

        ' Both are set to Nothing once the grid is settled, so any later step that reads them gets
        ' Nothing.
        JobData.KeiNode = Nothing
        JobData.KeiTori = Nothing

        ' The gauge is set to exactly 100 at the end, whatever total the counted ticks reached.
        cntNode = 100
        BasicTool.GaugeProgress.GaugePercent(cntNode, GaugeTitle(3))

    End Sub

End Module
