' Turns the job's wall records (WWhai) and cross-wall records (XWhai) into numbered 3D polygon
' entries, and projects one finished polygon into 2D line sets for a chosen view. Each builder
' loads a record into a shared FileFormat slot, resolves its points to nodes and grid indices, and
' keeps the lowest and highest Z index as the floor span. It then prepares a wall entry, a wider
' entry, one entry per opening and, for walls only, a summary entry, and hands them to the
' solid-building step. Results are collected 1-based in a growing buffer, trimmed and sorted with
' SortSeq, optionally followed by a rewrite of the source records without the indices listed in
' the shared _failedIndices.
Imports GarroLor
Namespace Global.Queries

Partial Friend Class PolygonBuilder

    Private Const DiagonalAngle As Double = 45
    Private Const DiagonalSlope As Double = 45
    ''' <summary>
    ''' Holds record indices to leave out of the source rewrite. Slot 0 is never read, so the list
    ''' counts as empty while its upper bound is 0. Both builders reset it to a single slot at their
    ''' start and read it only after their record loop, so entries must be added between those
    ''' points for the rewrite to run.
    ''' </summary>
    Private Shared _failedIndices As Integer()

    ''' <summary>
    ''' Returns Nothing when OutTHSDATA is off. Otherwise it returns a 1-based array with slot 0
    ''' unused. For each usable wall record the array holds the wall entry, then the wider entry,
    ''' the opening entries in order and the summary entry, each only when it received solids. A
    ''' record gives no output when any point's node has ID 0, when a node has no grid position,
    ''' when its normalized mark is empty, or when the mark has no status record.
    ''' </summary>
    Friend Shared Function BuildWwhPolygons() As GarroLor.FileFormat.Polygon3DArrayxStructure()
        Dim RetArray As GarroLor.FileFormat.Polygon3DArrayxStructure() = Nothing
        ' buf is the current upper bound of RetArray and grows in steps of 1000. cnt is the last
        ' filled slot, and it is raised before each store, so filling starts at index 1.
        Dim buf As Integer = 1000
        Dim cnt As Integer = 0
        Dim MaxI As Integer

        ' MaxI is the last record index and the denominator for progress. Record 0 is not
        ' processed, and with a single-element WWhai the loop below does not run, so MaxI of 0 is
        ' never divided by.
        MaxI = GarroLor.JobData.WWhai.Length - 1

        If GarroLor.Poly3D.Settings.OutTHSDATA = True Then
            ReDim RetArray(buf)
            ' Resetting to one slot marks the failed list empty for this run. Only entries at
            ' index 1 and up are skipped by the rewrite below.
            ReDim _failedIndices(0)
            Dim i1 As Integer
            For i1 = 1 To GarroLor.JobData.WWhai.Length - 1
                If GarroLor.Poly3D.GaugePercent = True Then
                    ' Progress is the record index over the last index, e.g. record 25 of 100
                    ' reports 25 percent, with CInt rounding the result.
                    Call GarroLor.BasicTool.GaugeProgress.GaugePercent(CInt(i1 / MaxI * 100), GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.WWWHAI3D))
                End If

                ' The loaded record is stored in the shared WebHaiData, and every later step of
                ' this iteration reads it from there. It must therefore be set before the arrays
                ' below are sized from its point count.
                GarroLor.FileFormat.WebHaiData = GarroLor.SetDataClass.SetWWWhai(GarroLor.JobData.WWhai(i1))
                Dim EndFlag As Boolean = False

                ' Point entries are 1-based, so Count - 1 usable points map to array slots 0
                ' through Count - 2. A record holding only slot 0 gives empty arrays and no nodes.
                Dim xNODExArray1(0 To GarroLor.FileFormat.WebHaiData.Point.Count() - 2) As GarroLor.FileFormat.KEINODExStructure
                Dim xPoint3D(0 To GarroLor.FileFormat.WebHaiData.Point.Count() - 2) As GarroLor.CoordTool.Point3D
                Dim i2 As Integer
                For i2 = 1 To GarroLor.FileFormat.WebHaiData.Point.Count() - 1
                    xNODExArray1(i2 - 1) = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.WebHaiData.Point(i2).NodeID)
                    ' Each 3D point is the node position shifted by the point's own offset, e.g.
                    ' node X 5000 with offset X 150 gives 5150. The point is computed before the
                    ' ID check below.
                    xPoint3D(i2 - 1) = New GarroLor.CoordTool.Point3D(xNODExArray1(i2 - 1).PosiX + GarroLor.FileFormat.WebHaiData.Point(i2).Offset.X _
                                                         , xNODExArray1(i2 - 1).PosiY + GarroLor.FileFormat.WebHaiData.Point(i2).Offset.Y _
                                                         , xNODExArray1(i2 - 1).PosiZ + GarroLor.FileFormat.WebHaiData.Point(i2).Offset.Z)

                    ' A node ID of 0 stops the point walk and skips the whole record, not just
                    ' this point.
                    If xNODExArray1(i2 - 1).ID = 0 Then
                        EndFlag = True
                        Exit For
                    End If
                Next
                If EndFlag = False Then
                    Dim NODExArray2() As GarroLor.Poly3D.PolyNodeClass
                    ReDim NODExArray2(0 To xNODExArray1.Count() - 1)
                    ' z1 starts one above Nspz and z2 at 0, so the first node's Z index sets both.
                    ' After the loop they are the lowest and highest Z index, e.g. indices 3, 5
                    ' and 4 give 3 and 5. With no nodes, z1 stays at Nspz + 1 and z2 at 0.
                    Dim z1 As Integer = GarroLor.JobData.Nspz + 1
                    Dim z2 As Integer = 0
                    Dim i3 As Integer
                    For i3 = 0 To xNODExArray1.Count() - 1
                        Dim Node As GarroLor.FileFormat.KEINODExStructure = xNODExArray1(i3)
                        Dim i_X As Integer
                        Dim i_Y As Integer
                        Dim i_Z As Integer
                        Dim vIin As String = ""
                        Dim vIout As String = ""
                        Dim vObj As String = ""
                        ' GetPolyNodeXYZ fills the node's X, Y and Z grid indices; the three
                        ' string outputs are not used afterwards. A False result drops the whole
                        ' record.
                        If GarroLor.CalcSub.GetPolyNodeXYZ(Node, i_X, i_Y, i_Z, vIin, vIout, vObj) = False Then
                            EndFlag = True
                            Exit For
                        End If
                        ' Each PolyNodeClass gets a fresh node structure built field by field from
                        ' the looked-up node, next to its grid indices.
                        NODExArray2(i3) = New GarroLor.Poly3D.PolyNodeClass With {
                            .Node = New GarroLor.FileFormat.KEINODExStructure With {
                                .ID = xNODExArray1(i3).ID,
                                .VID1 = xNODExArray1(i3).VID1,
                                .VID2 = xNODExArray1(i3).VID2,
                                .HID = xNODExArray1(i3).HID,
                                .PosiX = xNODExArray1(i3).PosiX,
                                .PosiY = xNODExArray1(i3).PosiY,
                                .PosiZ = xNODExArray1(i3).PosiZ,
                                .GroupID = xNODExArray1(i3).GroupID
                            },
                            .X = i_X,
                            .Y = i_Y,
                            .Z = i_Z
                        }
                        If z1 > i_Z Then z1 = i_Z
                        If z2 < i_Z Then z2 = i_Z
                    Next
                    If EndFlag = False Then
                        ' lz1 and lz2 carry the floor span into the solid builder. z1 and z2 go
                        ' into the FloorStart and FloorEnd of each prepared entry.
                        Dim lz1 As Integer = z1
                        Dim lz2 As Integer = z2

                        ' A mark that normalizes to an empty string has no status to look up, and
                        ' the record produces no polygons.
                        Dim fugo As String = SCLib4.NoSpc(GarroLor.FileFormat.WebHaiData.WFugo)

                        If fugo <> "" Then

                            Dim HaiFileName As String = ""
                            ' Looks up the mark's status record. HaiFileName is passed in, and its
                            ' value afterwards becomes the StaFile of the wall, wider and summary
                            ' entries. A return of 0 means no status record, and the record is
                            ' skipped.
                            Dim HaiRecNo As Integer = GarroLor.SetDataClass.SetWWWstaData(fugo, HaiFileName)

                            If HaiRecNo <> 0 Then
                                ' Wall entry: LineID 2602 under MarkID 2601, with Buzai1 set to
                                ' the ATU value of WebStaticData alone, read after the status
                                ' lookup above.
                                Dim p1 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                    .LineID = 2602,
                                    .HaiFile = AxisConstants.WwhFileName(),
                                    .HaiRec = GarroLor.FileFormat.WebHaiData.GID,
                                    .StaFile = HaiFileName,
                                    .StaRec = HaiRecNo,
                                    .MarkID = 2601,
                                    .FgoName = fugo,
                                    .Buzai1 = GarroLor.FileFormat.WebStaticData.ATU,
                                    .Buzai2 = 0,
                                    .GUID = GarroLor.FileFormat.WebHaiData.GUID,
                                    .ShapeType = 0,
                                    .FloorStart = z1,
                                    .FloorEnd = z2
                                }

                                ' Wider entry under the same mark. Its Buzai1 adds both Fks values
                                ' to ATU, e.g. ATU 150 with LW 20 and RW 25 gives 195.
                                Dim p2 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                    .LineID = 2605,
                                    .HaiFile = AxisConstants.WwhFileName(),
                                    .HaiRec = GarroLor.FileFormat.WebHaiData.GID,
                                    .StaFile = HaiFileName,
                                    .StaRec = HaiRecNo,
                                    .MarkID = 2601,
                                    .FgoName = fugo,
                                    .Buzai1 = GarroLor.FileFormat.WebStaticData.ATU + GarroLor.FileFormat.WebHaiData.Fks.LW + GarroLor.FileFormat.WebHaiData.Fks.RW,
                                    .Buzai2 = 0,
                                    .GUID = GarroLor.FileFormat.WebHaiData.GUID,
                                    .ShapeType = 0,
                                    .FloorStart = z1,
                                    .FloorEnd = z2
                                }
                                ' Open is 1-based like Point, so slot 0 of DetailP stays a default
                                ' structure and is never appended. Openings fill slots 1 and up in
                                ' their own order.
                                Dim DetailP(0 To GarroLor.FileFormat.WebHaiData.Open.Count() - 1) As GarroLor.FileFormat.Polygon3DArrayxStructure
                                Dim io As Integer
                                For io = 1 To GarroLor.FileFormat.WebHaiData.Open.Count() - 1
                                    ' Each opening points back to its wall. HaiRec is the
                                    ' opening's own GID and StaRec is the wall's GID.
                                    DetailP(io) = New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                        .LineID = 2652,
                                        .HaiFile = AxisConstants.WwkFileName(),
                                        .HaiRec = GarroLor.FileFormat.WebHaiData.Open(io).GID,
                                        .StaFile = AxisConstants.OpenStatusFileName(),
                                        .StaRec = GarroLor.FileFormat.WebHaiData.GID,
                                        .MarkID = 2651,
                                        .FgoName = GarroLor.FileFormat.WebHaiData.Open(io).Fugo,
                                        .Buzai1 = GarroLor.FileFormat.WebStaticData.ATU + GarroLor.FileFormat.WebHaiData.Fks.LW + GarroLor.FileFormat.WebHaiData.Fks.RW,
                                        .Buzai2 = 0,
                                        .GUID = GarroLor.FileFormat.WebHaiData.Open(io).GUID,
                                        .ShapeType = 0,
                                        .FloorStart = z1,
                                        .FloorEnd = z2
                                    }
                                Next

                                ' Summary entry for the wall. StaRec 0 ties it to no status
                                ' record, and its name comes from SummaryMarkName. It shares the
                                ' wall's GID, GUID, floor span and widened Buzai1.
                                Dim p3 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                    .LineID = 2699,
                                    .HaiFile = AxisConstants.WwhFileName(),
                                    .HaiRec = GarroLor.FileFormat.WebHaiData.GID,
                                    .StaFile = HaiFileName,
                                    .StaRec = 0,
                                    .MarkID = 2699,
                                    .FgoName = AxisConstants.SummaryMarkName(),
                                    .Buzai1 = GarroLor.FileFormat.WebStaticData.ATU + GarroLor.FileFormat.WebHaiData.Fks.LW + GarroLor.FileFormat.WebHaiData.Fks.RW,
                                    .Buzai2 = 0,
                                    .GUID = GarroLor.FileFormat.WebHaiData.GUID,
                                    .ShapeType = 0,
                                    .FloorStart = z1,
                                    .FloorEnd = z2
                                }

                                ' BuildPolySolids receives the record index, the floor span, both
                                ' node arrays, the 3D points and every prepared entry. Output is
                                ' kept only when it returns True and the wall entry has at least
                                ' one solid. Without a wall solid, the wider, opening and summary
                                ' entries of this record are dropped as well.
                                If BuildPolySolids(i1, lz1, lz2, NODExArray2, xNODExArray1, xPoint3D, p1, p2, DetailP, p3) AndAlso p1.SolidNum > 0 Then
                                    cnt += 1
                                    ' Grows once cnt passes the current bound, e.g. entry 1001
                                    ' raises buf to 2000 and keeps slots 1 to 1000.
                                    If cnt > buf Then
                                        buf += 1000
                                        ReDim Preserve RetArray(buf)
                                    End If
                                    ' Entries are appended in a fixed order per record: wall,
                                    ' wider, openings, summary. Each later entry is still checked
                                    ' for solids of its own.
                                    RetArray(cnt) = p1.Clone
                                    If p2.SolidNum > 0 Then
                                        cnt += 1
                                        If cnt > buf Then
                                            buf += 1000
                                            ReDim Preserve RetArray(buf)
                                        End If
                                        RetArray(cnt) = p2.Clone
                                    End If
                                    Dim iw As Integer
                                    ' UBound(DetailP) is Open.Count - 1, so every prepared opening
                                    ' slot from 1 up is checked and the default slot 0 is passed
                                    ' over.
                                    For iw = 1 To UBound(DetailP)
                                        If DetailP(iw).SolidNum > 0 Then
                                            cnt += 1
                                            If cnt > buf Then
                                                buf += 1000
                                                ReDim Preserve RetArray(buf)
                                            End If
                                            RetArray(cnt) = DetailP(iw).Clone
                                        End If
                                    Next
                                    If p3.SolidNum > 0 Then
                                        cnt += 1
                                        If cnt > buf Then
                                            buf += 1000
                                            ReDim Preserve RetArray(buf)
                                        End If
                                        RetArray(cnt) = p3.Clone
                                    End If
                                End If

                            End If
                        End If

                    End If

                End If
            Next i1
            ' Trims the buffer to the filled slots 0 through cnt. With no output, the result is a
            ' single-slot array rather than Nothing.
            ReDim Preserve RetArray(cnt)
            Call GarroLor.Poly3D.SortSeq(RetArray)
            ' And does not short-circuit, so both sides are evaluated. The rewrite runs only when
            ' at least one failed index is listed and OutAppliedDATA is on.
            If UBound(_failedIndices) > 0 And GarroLor.Poly3D.Source.OutAppliedDATA = True Then
                Dim w() As GarroLor.FileFormat.WWWHAIxStructure
                ' Sized so the kept records fill slots 1 and up, e.g. records 0 to 10 with two
                ' failed indices give w(0 To 8), holding the eight kept records in slots 1 to 8.
                ReDim w(UBound(GarroLor.JobData.WWhai) - UBound(_failedIndices))
                Dim j As Integer = 0
                Dim i As Integer
                For i = 1 To GarroLor.JobData.WWhai.Length - 1
                    Dim z As Integer
                    For z = 1 To UBound(_failedIndices)
                        ' A match jumps to EXITROOP, which sits just before Next, so the record is
                        ' not copied and j does not advance.
                        If i = _failedIndices(z) Then
                            GoTo EXITROOP
                        End If
                    Next
                    j += 1
                    w(j) = GarroLor.JobData.WWhai(i).Clone
EXITROOP:
                Next
                ' The writer is created with two empty strings, and WriteWWWHAI receives the
                ' filtered records with False as its second argument.
                Dim writer As New GarroLor.DB("", "")
                Call writer.WriteWWWHAI(w, False)
                ' IsEnabled is set to True only on this rewrite path.
                GarroLor.BasicTool.IsEnabled = True
            End If
            If GarroLor.Poly3D.GaugePercent = True Then
                ' A final 100 is reported after sorting and any rewrite. This also happens when
                ' the record loop had nothing to process.
                Call GarroLor.BasicTool.GaugeProgress.GaugePercent(100, GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.WWWHAI3D))
            End If
        End If
        ' Callers get either Nothing, when OutTHSDATA is False, or an array whose slot 0 is
        ' unused.
        Return RetArray
    End Function
    ''' <summary>
    ''' Follows the same steps as BuildWwhPolygons for the XWhai cross-wall records under
    ''' OutXTHSDATA, using the shared CrossWebHaiData slot and the Xwh and Xwk file names. It builds
    ''' no summary entry and hands only the wall, wider and opening entries to TryBuildPolygon. The
    ''' trimming, sorting and optional rewrite through WriteXWWHAI keep the same rules.
    ''' </summary>
    Friend Shared Function BuildXwhPolygons() As GarroLor.FileFormat.Polygon3DArrayxStructure()
        Dim RetArray As GarroLor.FileFormat.Polygon3DArrayxStructure() = Nothing
        Dim buf As Integer = 1000
        Dim cnt As Integer = 0
        Dim MaxI As Integer

        MaxI = GarroLor.JobData.XWhai.Length - 1

        If GarroLor.Poly3D.Settings.OutXTHSDATA = True Then
            ReDim RetArray(buf)
            ' Shares _failedIndices with the wall builder. This reset clears whatever that builder
            ' left in it.
            ReDim _failedIndices(0)
            Dim i1 As Integer
            For i1 = 1 To GarroLor.JobData.XWhai.Length - 1
                If GarroLor.Poly3D.GaugePercent = True Then
                    ' The gauge text uses the XWHAI3D setting, while the percentage is worked out
                    ' as in the wall builder.
                    Call GarroLor.BasicTool.GaugeProgress.GaugePercent(CInt(i1 / MaxI * 100), GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.XWHAI3D))
                End If
                ' Every later step of this iteration reads the record from CrossWebHaiData, so it
                ' must be loaded before the arrays are sized.
                GarroLor.FileFormat.CrossWebHaiData = GarroLor.SetDataClass.SetXWWhai(GarroLor.JobData.XWhai(i1))
                Dim EndFlag As Boolean = False

                ' Uses the same 1-based point mapping as the wall builder: Count - 1 points go to
                ' slots 0 through Count - 2.
                Dim xNODExArray1(0 To GarroLor.FileFormat.CrossWebHaiData.Point.Count() - 2) As GarroLor.FileFormat.KEINODExStructure
                Dim xPoint3D(0 To GarroLor.FileFormat.CrossWebHaiData.Point.Count() - 2) As GarroLor.CoordTool.Point3D
                Dim i2 As Integer
                For i2 = 1 To GarroLor.FileFormat.CrossWebHaiData.Point.Count() - 1
                    xNODExArray1(i2 - 1) = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.CrossWebHaiData.Point(i2).NodeID)
                    xPoint3D(i2 - 1) = New GarroLor.CoordTool.Point3D(xNODExArray1(i2 - 1).PosiX + GarroLor.FileFormat.CrossWebHaiData.Point(i2).Offset.X _
                                                         , xNODExArray1(i2 - 1).PosiY + GarroLor.FileFormat.CrossWebHaiData.Point(i2).Offset.Y _
                                                         , xNODExArray1(i2 - 1).PosiZ + GarroLor.FileFormat.CrossWebHaiData.Point(i2).Offset.Z)

                    ' Any point whose node has ID 0 skips the whole cross-wall record.
                    If xNODExArray1(i2 - 1).ID = 0 Then
                        EndFlag = True
                        Exit For
                    End If
                Next

                If EndFlag = False Then
                    Dim NODExArray2() As GarroLor.Poly3D.PolyNodeClass
                    ReDim NODExArray2(0 To xNODExArray1.Count() - 1)
                    ' Tracks the lowest and highest Z index of the nodes as the floor span,
                    ' starting from the same values as the wall builder.
                    Dim z1 As Integer = GarroLor.JobData.Nspz + 1
                    Dim z2 As Integer = 0
                    Dim i3 As Integer
                    For i3 = 0 To xNODExArray1.Count() - 1
                        Dim Node As GarroLor.FileFormat.KEINODExStructure = xNODExArray1(i3)
                        Dim i_X As Integer
                        Dim i_Y As Integer
                        Dim i_Z As Integer
                        Dim vIin As String = ""
                        Dim vIout As String = ""
                        Dim vObj As String = ""
                        ' A node without a grid position drops the whole cross-wall record.
                        If GarroLor.CalcSub.GetPolyNodeXYZ(Node, i_X, i_Y, i_Z, vIin, vIout, vObj) = False Then
                            EndFlag = True
                            Exit For
                        End If
                        NODExArray2(i3) = New GarroLor.Poly3D.PolyNodeClass With {
                            .Node = New GarroLor.FileFormat.KEINODExStructure With {
                                .ID = xNODExArray1(i3).ID,
                                .VID1 = xNODExArray1(i3).VID1,
                                .VID2 = xNODExArray1(i3).VID2,
                                .HID = xNODExArray1(i3).HID,
                                .PosiX = xNODExArray1(i3).PosiX,
                                .PosiY = xNODExArray1(i3).PosiY,
                                .PosiZ = xNODExArray1(i3).PosiZ,
                                .GroupID = xNODExArray1(i3).GroupID
                            },
                            .X = i_X,
                            .Y = i_Y,
                            .Z = i_Z
                        }
                        If z1 > i_Z Then
                            z1 = i_Z
                        End If
                        If z2 < i_Z Then
                            z2 = i_Z
                        End If
                    Next
                    If EndFlag = False Then
                        Dim lz1 As Integer = z1
                        Dim lz2 As Integer = z2

                        ' An empty normalized mark means the record produces nothing.
                        Dim fugo As String = SCLib4.NoSpc(GarroLor.FileFormat.CrossWebHaiData.WFugo)

                        If fugo <> "" Then
                            Dim HaiFileName As String = ""
                            ' The status lookup is the same SetWWWstaData call the wall builder
                            ' uses. A return of 0 skips the record.
                            Dim HaiRecNo As Integer = GarroLor.SetDataClass.SetWWWstaData(fugo, HaiFileName)

                            If HaiRecNo <> 0 Then
                                ' Buzai1 reads WebStaticData.ATU, the same static slot the wall
                                ' builder uses, after SetWWWstaData has run for this mark.
                                Dim p1 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                    .LineID = 2602,
                                    .HaiFile = AxisConstants.XwhFileName(),
                                    .HaiRec = GarroLor.FileFormat.CrossWebHaiData.GID,
                                    .StaFile = HaiFileName,
                                    .StaRec = HaiRecNo,
                                    .MarkID = 2601,
                                    .FgoName = fugo,
                                    .Buzai1 = GarroLor.FileFormat.WebStaticData.ATU,
                                    .Buzai2 = 0,
                                    .GUID = GarroLor.FileFormat.CrossWebHaiData.GUID,
                                    .ShapeType = 0,
                                    .FloorStart = z1,
                                    .FloorEnd = z2
                                }

                                Dim p2 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                    .LineID = 2605,
                                    .HaiFile = AxisConstants.XwhFileName(),
                                    .HaiRec = GarroLor.FileFormat.CrossWebHaiData.GID,
                                    .StaFile = HaiFileName,
                                    .StaRec = HaiRecNo,
                                    .MarkID = 2601,
                                    .FgoName = fugo,
                                    .Buzai1 = GarroLor.FileFormat.WebStaticData.ATU + GarroLor.FileFormat.CrossWebHaiData.Fks.LW + GarroLor.FileFormat.CrossWebHaiData.Fks.RW,
                                    .Buzai2 = 0,
                                    .GUID = GarroLor.FileFormat.CrossWebHaiData.GUID,
                                    .ShapeType = 0,
                                    .FloorStart = z1,
                                    .FloorEnd = z2
                                }
                                ' Opening entries point at XwkFileName and carry the cross-wall
                                ' GID as StaRec. Slot 0 stays default.
                                Dim DetailP(0 To GarroLor.FileFormat.CrossWebHaiData.Open.Count() - 1) As GarroLor.FileFormat.Polygon3DArrayxStructure
                                Dim io As Integer
                                For io = 1 To GarroLor.FileFormat.CrossWebHaiData.Open.Count() - 1
                                    DetailP(io) = New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                        .LineID = 2652,
                                        .HaiFile = AxisConstants.XwkFileName(),
                                        .HaiRec = GarroLor.FileFormat.CrossWebHaiData.Open(io).GID,
                                        .StaFile = AxisConstants.OpenStatusFileName(),
                                        .StaRec = GarroLor.FileFormat.CrossWebHaiData.GID,
                                        .MarkID = 2651,
                                        .FgoName = GarroLor.FileFormat.CrossWebHaiData.Open(io).Fugo,
                                        .Buzai1 = GarroLor.FileFormat.WebStaticData.ATU + GarroLor.FileFormat.CrossWebHaiData.Fks.LW + GarroLor.FileFormat.CrossWebHaiData.Fks.RW,
                                        .Buzai2 = 0,
                                        .GUID = GarroLor.FileFormat.CrossWebHaiData.Open(io).GUID,
                                        .ShapeType = 0,
                                        .FloorStart = z1,
                                        .FloorEnd = z2
                                    }
                                Next

                                ' TryBuildPolygon gets the same arguments as the wall builder's
                                ' call, minus the summary entry. Entries are kept only on a True
                                ' result with at least one wall solid.
                                If TryBuildPolygon(i1, lz1, lz2, NODExArray2, xNODExArray1, xPoint3D, p1, p2, DetailP) AndAlso p1.SolidNum > 0 Then
                                    cnt += 1
                                    ' Same 1000-slot growth as in the wall builder.
                                    If cnt > buf Then
                                        buf += 1000
                                        ReDim Preserve RetArray(buf)
                                    End If
                                    RetArray(cnt) = p1.Clone
                                    If p2.SolidNum > 0 Then
                                        cnt += 1
                                        If cnt > buf Then
                                            buf += 1000
                                            ReDim Preserve RetArray(buf)
                                        End If
                                        RetArray(cnt) = p2.Clone
                                    End If
                                    Dim iw As Integer
                                    For iw = 1 To UBound(DetailP)
                                        If DetailP(iw).SolidNum > 0 Then
                                            cnt += 1
                                            If cnt > buf Then
                                                buf += 1000
                                                ReDim Preserve RetArray(buf)
                                            End If
                                            RetArray(cnt) = DetailP(iw).Clone
                                        End If
                                    Next
                                End If

                            End If
                        End If

                    End If
                End If
            Next i1
            ' Trims to the filled slots. An empty run leaves a single default slot.
            ReDim Preserve RetArray(cnt)
            Call GarroLor.Poly3D.SortSeq(RetArray)
            ' The rewrite needs at least one listed failed index and OutAppliedDATA switched on.
            If UBound(_failedIndices) > 0 And GarroLor.Poly3D.Source.OutAppliedDATA = True Then
                Dim w() As GarroLor.FileFormat.XWTHAIxStructure
                ' w keeps one slot per record not listed as failed, filled from slot 1.
                ReDim w(UBound(GarroLor.JobData.XWhai) - UBound(_failedIndices))
                Dim j As Integer = 0
                Dim i As Integer
                For i = 1 To GarroLor.JobData.XWhai.Length - 1
                    Dim z As Integer
                    For z = 1 To UBound(_failedIndices)
                        ' A listed index jumps past the copy, so that record is left out and j
                        ' stays.
                        If i = _failedIndices(z) Then
                            GoTo EXITROOP
                        End If
                    Next
                    j += 1
                    w(j) = GarroLor.JobData.XWhai(i).Clone
EXITROOP:
                Next
                Dim writer As New GarroLor.DB("", "")
                ' Writes the filtered cross-wall records through WriteXWWHAI and then sets
                ' IsEnabled.
                Call writer.WriteXWWHAI(w, False)
                GarroLor.BasicTool.IsEnabled = True
            End If
            If GarroLor.Poly3D.GaugePercent = True Then
                Call GarroLor.BasicTool.GaugeProgress.GaugePercent(100, GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.XWHAI3D))
            End If
        End If
        ' Nothing is returned when OutXTHSDATA is False.
        Return RetArray
    End Function
    ''' <summary>
    ''' Projects the solids of one polygon into the Simple and Detail line sets of a new
    ''' PolyDataArrangeDraw, for the view named by Dspstr. In the plan view, each solid not flagged
    ''' PointNot is outlined into both sets. In the side views, a solid is outlined when its first
    ''' edge runs across the view and it has more than four points. The first solid that matches
    ''' neither side-view test switches to edge-by-edge handling and ends the loop.
    ''' </summary>
    Friend Shared Function CreateArrangedDraw(ByVal SBIMpolygonArray As GarroLor.FileFormat.Polygon3DArrayxStructure _
                                            , ByVal Dspstr As String, ByVal TargetPlane As GarroLor.CoordTool.Plane3D) As GarroLor.Poly3D.PolyDataArrangeDraw
        Dim retval As New GarroLor.Poly3D.PolyDataArrangeDraw

        Select Case Dspstr
            Case AxisConstants.ViewXY()
                Dim i1 As Integer
                For i1 = 1 To SBIMpolygonArray.SolidNum
                    ' Solids flagged with PointNot are left out of the plan view.
                    If SBIMpolygonArray.Solids(i1).PointNot = False Then
                        GarroLor.CalcSub.DrawSolidOutline(Dspstr, SBIMpolygonArray.Solids(i1), retval.Simple)
                        GarroLor.CalcSub.DrawSolidOutline(Dspstr, SBIMpolygonArray.Solids(i1), retval.Detail)
                    End If
                Next
            Case Else
                Dim i As Integer
                Dim xcnt As Integer = 0
                Dim Xa() As Double
                Dim Ya() As Double
                Dim Za() As Double
                Dim Zb() As Double

                ' The four removal arrays are 1-based. Slot 0 is never filled, and xcnt counts the
                ' stored lines.
                ReDim Xa(0)
                ReDim Ya(0)
                ReDim Za(0)
                ReDim Zb(0)

                Dim i2 As Integer
                For i2 = 1 To SBIMpolygonArray.SolidNum
                    ' The first edge, from point 1 to point 2, decides orientation. In the YZ view
                    ' a solid is outlined when that edge moves more in X than in Y, e.g. from (0,
                    ' 0) to (1000, 100). In the XZ view it is outlined when the edge moves more in
                    ' Y than in X.
                    If Dspstr = AxisConstants.ViewYZ() And Math.Abs(SBIMpolygonArray.Solids(i2).Points(1).y - SBIMpolygonArray.Solids(i2).Points(2).y) < Math.Abs(SBIMpolygonArray.Solids(i2).Points(1).x - SBIMpolygonArray.Solids(i2).Points(2).x) Then
                        If SBIMpolygonArray.Solids(i2).PointNum > 4 Then
                            GarroLor.CalcSub.DrawSolidOutline(Dspstr, SBIMpolygonArray.Solids(i2), retval.Simple)
                            GarroLor.CalcSub.DrawSolidOutline(Dspstr, SBIMpolygonArray.Solids(i2), retval.Detail)
                        End If
                    ElseIf Dspstr = AxisConstants.ViewXZ() And Math.Abs(SBIMpolygonArray.Solids(i2).Points(1).y - SBIMpolygonArray.Solids(i2).Points(2).y) > Math.Abs(SBIMpolygonArray.Solids(i2).Points(1).x - SBIMpolygonArray.Solids(i2).Points(2).x) Then
                        ' A matching solid with four or fewer points draws nothing and does not
                        ' fall through to the edge handling below.
                        If SBIMpolygonArray.Solids(i2).PointNum > 4 Then
                            GarroLor.CalcSub.DrawSolidOutline(Dspstr, SBIMpolygonArray.Solids(i2), retval.Simple)
                            GarroLor.CalcSub.DrawSolidOutline(Dspstr, SBIMpolygonArray.Solids(i2), retval.Detail)
                        End If
                    Else
                        ' i is set to the polygon's last solid index, so the edges below come from
                        ' that solid whichever i2 reached this branch.
                        i = SBIMpolygonArray.SolidNum
                        Dim k, l, ka, kb As Double
                        Dim i3 As Integer
                        ' Walks every edge of the solid, joining the last point back to point 1,
                        ' e.g. four points give edges 1-2, 2-3, 3-4 and 4-1.
                        For i3 = 1 To SBIMpolygonArray.Solids(i).PointNum
                            Dim j As Integer = i3
                            Dim jj As Integer = i3 + 1
                            If i3 = SBIMpolygonArray.Solids(i).PointNum Then
                                jj = 1
                            End If

                            ' Picks the two coordinates shown in the view: Y and Z for YZ, and X
                            ' and Z for XZ.
                            Select Case Dspstr
                                Case AxisConstants.ViewYZ()
                                    k = SBIMpolygonArray.Solids(i).Points(j).y
                                    l = SBIMpolygonArray.Solids(i).Points(j).z
                                    ka = SBIMpolygonArray.Solids(i).Points(jj).y
                                    kb = SBIMpolygonArray.Solids(i).Points(jj).z
                                Case AxisConstants.ViewXZ()
                                    k = SBIMpolygonArray.Solids(i).Points(j).x
                                    l = SBIMpolygonArray.Solids(i).Points(j).z
                                    ka = SBIMpolygonArray.Solids(i).Points(jj).x
                                    kb = SBIMpolygonArray.Solids(i).Points(jj).z
                            End Select

                            ' An edge already in Simple is not added again but queued for removal,
                            ' so after the loop it is gone from both sets. New edges go into both
                            ' Simple and Detail.
                            If retval.Simple.Contains(k, l, ka, kb) Then
                                xcnt = xcnt + 1
                                ReDim Preserve Xa(xcnt)
                                ReDim Preserve Ya(xcnt)
                                ReDim Preserve Za(xcnt)
                                ReDim Preserve Zb(xcnt)
                                Xa(xcnt) = k
                                Ya(xcnt) = l
                                Za(xcnt) = ka
                                Zb(xcnt) = kb
                            Else
                                retval.Simple.AddLine(k, l, ka, kb)
                                retval.Detail.AddLine(k, l, ka, kb)
                            End If
                        Next i3
                        Dim i4 As Integer
                        ' Removal waits until every edge is handled, so the Contains checks during
                        ' the walk still see the earlier lines.
                        For i4 = 1 To xcnt
                            retval.Simple.RemoveLine(Xa(i4), Ya(i4), Za(i4), Zb(i4))
                            retval.Detail.RemoveLine(Xa(i4), Ya(i4), Za(i4), Zb(i4))
                        Next i4
                        ' Leaves the solid loop, so no later solid is processed once this branch
                        ' has run.
                        Exit For
                    End If
                Next i2
        End Select
        ' The line sets are returned even when no solid qualified, holding only what the new
        ' PolyDataArrangeDraw starts with.
        Return retval
    End Function

End Class
End Namespace
