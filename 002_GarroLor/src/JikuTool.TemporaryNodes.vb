' Builds and adjusts node coordinates on a grid indexed by X, Y and floor numbers, and keeps the
' vertical and horizontal plane tables those numbers map to. MakeTemporaryNode applies the KEI402
' records to KeiNode and the KEI401 records to KeiTori. AnaAll or TAnaAll then places each
' outer-ring node that no record covers, offsetting it by JikuAki from its inner neighbour, and
' the result is written back. IN03SPANCMD loads the span counts and creates default plane tables
' when none exist. INXPLANE and INZPLANE turn grid numbers into plane IDs, drawing new IDs from
' the KEI001 counters. All routines share the class-level arrays and counters, and WRITEJIKUTOOL
' saves the whole set in one open database session.
Imports BasicTool
Imports BasicTool.TextFile
Imports FileFormat
Imports SCLib4
Imports SCLib4.TextFile
Imports SBIMtool

Partial Public Class JikuTool


    ''' <summary>
    ''' Holds a Tno/Syu pair, the same two values INXPLANE matches against VerticalPlane entries.
    ''' </summary>
    Public Class VHXYZ
        Public Tno As Integer
        Public Syu As Integer
    End Class

    ''' <summary>
    ''' Holds one grid position as three integers, in the X, Y, floor order that ANAOK and NODEARRAY
    ''' take.
    ''' </summary>
    Public Class XYZNO
        Public Xn As Integer
        Public Yn As Integer
        Public Zn As Integer
    End Class


    ''' <summary>
    ''' Runs two independent passes. KEI402 records move nodes in KeiNode and KEI401 records move
    ''' nodes in KeiTori, and each pass ends by deriving that pass's outer-ring nodes and saving the
    ''' array. ZK only controls whether the progress gauge is shown; the computed positions are the
    ''' same either way.
    ''' </summary>
    Private Shared Sub MakeTemporaryNode(ByVal ZK As Boolean)

        Dim i As Integer
        Dim j As Integer
        Dim Imax As Integer
        Dim Cnt As Integer
        ' Both arrays are sized (1) so that index 1 holds the single gauge row; index 0 is never
        ' used.
        Dim GROUPNAME(1) As String
        Dim PER(1) As Integer
        Dim DA As DB

        '201404
        DA = New DB(selectedJob, "")
        ' The pass runs only when the read returns 0 and the list has at least one record past the
        ' unused slot 0.
        If DA.ReadKEI402(KEI402, "") = 0 And UBound(KEI402) > 0 Then
            Imax = UBound(KEI402)
            Cnt = 0
            GROUPNAME(1) = JTEXT.TONGOCHECK
            PER(1) = 0
            If ZK = True Then
                GaugeProgress.GaugeShow(GROUPNAME, Nothing)
                GaugeProgress.GaugePercent(PER(1), GROUPNAME(1))
            End If
            For i = 1 To Imax
                Cnt = i
                ' Percent of records started, e.g. with Imax = 3 it reports 33, 67 and then 100.
                PER(1) = CInt((Cnt / Imax) * 100)
                If ZK = True Then
                    GaugeProgress.GaugePercent(PER(1), GROUPNAME(1))
                End If
                ' Ranges are inclusive on floor, Y and X; a record whose start exceeds its end in
                ' any axis touches nothing.
                For j = KEI402(i).Kai1 To KEI402(i).Kai2
                    For iy = KEI402(i).Sy To KEI402(i).Ey
                        For ix = KEI402(i).Sx To KEI402(i).Ex
                            Dim IDX As Integer = INDNODE(ix, iy, j)
                            ' An index of 0 means there is no node at that grid position, so the
                            ' position is skipped.
                            If IDX > 0 Then
                                ' A Zi record sets the absolute position, and any other flag adds
                                ' an offset. Records apply in list order, so for a node at X =
                                ' 1000, two offset records of 50 give 1100, and a later Zi record
                                ' with X = 300 replaces that with 300.
                                If KEI402(i).Flag = JTEXT.Zi Then
                                    KeiNode(IDX).PosiX = KEI402(i).X
                                    KeiNode(IDX).PosiY = KEI402(i).Y
                                    KeiNode(IDX).PosiZ = KEI402(i).Z
                                Else
                                    KeiNode(IDX).PosiX = KeiNode(IDX).PosiX + KEI402(i).X
                                    KeiNode(IDX).PosiY = KeiNode(IDX).PosiY + KEI402(i).Y
                                    KeiNode(IDX).PosiZ = KeiNode(IDX).PosiZ + KEI402(i).Z
                                End If
                            End If
                        Next
                    Next
                Next
            Next

            ' Runs after every record is applied, so derived outer nodes follow the final
            ' positions of their neighbours, and before the write, so they are saved too.
            AnaAll()
            DA.WriteKEINODE(KeiNode)

            If ZK = True Then
                PER(1) = 100
                GaugeProgress.GaugePercent(PER(1), GROUPNAME(1))
                GaugeProgress.GaugeClose()
            End If
        End If


        '201404
        If DA.ReadKEI401(KEI401) = 0 And UBound(KEI401) > 0 Then
            ' Same procedure as the KEI402 pass, applied to KeiTori; here Cnt is incremented each
            ' loop and so equals i.
            Imax = UBound(KEI401)
            Cnt = 0
            GROUPNAME(1) = JTEXT.TONGOCHECK
            PER(1) = 0
            If ZK = True Then
                GaugeProgress.GaugeShow(GROUPNAME, Nothing)
                GaugeProgress.GaugePercent(PER(1), GROUPNAME(1))
            End If
            For i = 1 To Imax
                Cnt = Cnt + 1
                PER(1) = CInt((Cnt / Imax) * 100)
                If ZK = True Then
                    GaugeProgress.GaugePercent(PER(1), GROUPNAME(1))
                End If
                For j = KEI401(i).Kai1 To KEI401(i).Kai2
                    For iy = KEI401(i).Sy To KEI401(i).Ey
                        For ix = KEI401(i).Sx To KEI401(i).Ex
                            Dim IDX As Integer = INDNODE(ix, iy, j)
                            If IDX > 0 Then
                                ' Same absolute-or-offset rule as the KeiNode pass, using the flag
                                ' of each KEI401 record.
                                If KEI401(i).Flag = JTEXT.Zi Then
                                    KeiTori(IDX).PosiX = KEI401(i).X
                                    KeiTori(IDX).PosiY = KEI401(i).Y
                                    KeiTori(IDX).PosiZ = KEI401(i).Z
                                Else
                                    KeiTori(IDX).PosiX = KeiTori(IDX).PosiX + KEI401(i).X
                                    KeiTori(IDX).PosiY = KeiTori(IDX).PosiY + KEI401(i).Y
                                    KeiTori(IDX).PosiZ = KeiTori(IDX).PosiZ + KEI401(i).Z
                                End If
                            End If
                        Next
                    Next
                Next
            Next

            ' Derives KeiTori's outer-ring nodes from the adjusted positions before they are
            ' saved.
            TAnaAll()

            DA.WriteKEITORI(KeiTori)

            If ZK = True Then
                PER(1) = 100
                GaugeProgress.GaugePercent(PER(1), GROUPNAME(1))
                GaugeProgress.GaugeClose()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Places KeiNode's outer-ring nodes (index 0 or N + 2 in any axis) that no KEI402 record
    ''' covers. Each is copied from its inner neighbour and pushed JikuAki further out, and nodes a
    ''' record covers keep the position the record gave them.
    ''' </summary>
    Private Shared Sub AnaAll()
        Dim HC As Integer = 0
        Dim KC As Integer = 0
        Dim JC As Integer = 0
        Dim OYA As Integer
        Dim MAE As Integer
        Dim ID As Integer
        For HC = 1 To NSPZ + 1
            For JC = 1 To NSPX + 1
                ' The KC = 0 row copies the KC = 1 node, shifted by -JikuAki in Y. With JikuAki =
                ' 1000 and the neighbour at Y = 0, the outer node gets Y = -1000; KC = NSPY + 2
                ' mirrors this with +JikuAki.
                KC = 0
                If ANAOK(0, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC, KC + 1, HC)
                    KeiNode(OYA).PosiX = KeiNode(ID).PosiX
                    KeiNode(OYA).PosiY = KeiNode(ID).PosiY - JikuAki
                    KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
                End If
                KC = NSPY + 2
                If ANAOK(0, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC, KC - 1, HC)
                    KeiNode(OYA).PosiX = KeiNode(ID).PosiX
                    KeiNode(OYA).PosiY = KeiNode(ID).PosiY + JikuAki
                    KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
                End If
            Next
            ' Same idea along X: JC = 0 takes the JC = 1 node minus JikuAki in X, and JC = NSPX +
            ' 2 takes the JC = NSPX + 1 node plus JikuAki.
            For KC = 1 To NSPY + 1
                JC = 0
                If ANAOK(0, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC + 1, KC, HC)
                    KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                    KeiNode(OYA).PosiX = KeiNode(ID).PosiX - JikuAki
                    KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
                End If
                JC = NSPX + 2
                If ANAOK(0, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC - 1, KC, HC)
                    KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                    KeiNode(OYA).PosiX = KeiNode(ID).PosiX + JikuAki
                    KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
                End If
            Next
            '201501
            If ANAOK(0, 0, 0, HC) = False Then
                ' A corner takes X from the edge node beside it in Y and takes Y and Z from the
                ' edge node beside it in X. Both edge nodes were set earlier in this floor's
                ' iteration, so these corner steps must stay after the edge loops. E.g. inner node
                ' (1,1) at (0,0) gives corner (0,0) at (-1000,-1000).
                OYA = INDNODE(0, 0, HC)
                MAE = INDNODE(0, 1, HC)
                ID = INDNODE(1, 0, HC)
                KeiNode(OYA).PosiX = KeiNode(MAE).PosiX
                KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
            End If
            If ANAOK(0, 0, NSPY + 2, HC) = False Then
                OYA = INDNODE(0, NSPY + 2, HC)
                MAE = INDNODE(0, NSPY + 1, HC)
                ID = INDNODE(1, NSPY + 2, HC)
                KeiNode(OYA).PosiX = KeiNode(MAE).PosiX
                KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
            End If
            If ANAOK(0, NSPX + 2, NSPY + 2, HC) = False Then
                OYA = INDNODE(NSPX + 2, NSPY + 2, HC)
                MAE = INDNODE(NSPX + 2, NSPY + 1, HC)
                ID = INDNODE(NSPX + 1, NSPY + 2, HC)
                KeiNode(OYA).PosiX = KeiNode(MAE).PosiX
                KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
            End If
            If ANAOK(0, NSPX + 2, 0, HC) = False Then
                OYA = INDNODE(NSPX + 2, 0, HC)
                MAE = INDNODE(NSPX + 2, 1, HC)
                ID = INDNODE(NSPX + 1, 0, HC)
                KeiNode(OYA).PosiX = KeiNode(MAE).PosiX
                KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ
            End If
        Next
        ' Runs after all floors, so the bottom level copies floor 1 and the top level copies floor
        ' NSPZ + 1, edges and corners included, shifted by JikuAki in Z.
        For JC = 0 To NSPX + 2
            For KC = 0 To NSPY + 2
                If ANAOK(0, JC, KC, 0) = False Then
                    OYA = INDNODE(JC, KC, 0)
                    ID = INDNODE(JC, KC, 1)
                    KeiNode(OYA).PosiX = KeiNode(ID).PosiX
                    KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                    'base altitude
                    KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ - JikuAki
                End If
                If ANAOK(0, JC, KC, NSPZ + 2) = False Then
                    OYA = INDNODE(JC, KC, NSPZ + 2)
                    ID = INDNODE(JC, KC, NSPZ + 1)
                    KeiNode(OYA).PosiX = KeiNode(ID).PosiX
                    KeiNode(OYA).PosiY = KeiNode(ID).PosiY
                    KeiNode(OYA).PosiZ = KeiNode(ID).PosiZ + JikuAki
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Same procedure as AnaAll, applied to KeiTori; coverage is checked against KEI401 through
    ''' ANAOK group 1.
    ''' </summary>
    Private Shared Sub TAnaAll()
        Dim HC As Integer = 0
        Dim KC As Integer = 0
        Dim JC As Integer = 0
        Dim OYA As Integer
        Dim MAE As Integer
        Dim ID As Integer
        For HC = 1 To NSPZ + 1
            For JC = 1 To NSPX + 1
                KC = 0
                If ANAOK(1, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC, KC + 1, HC)
                    KeiTori(OYA).PosiX = KeiTori(ID).PosiX
                    KeiTori(OYA).PosiY = KeiTori(ID).PosiY - JikuAki
                    KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
                End If
                KC = NSPY + 2
                If ANAOK(1, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC, KC - 1, HC)
                    KeiTori(OYA).PosiX = KeiTori(ID).PosiX
                    KeiTori(OYA).PosiY = KeiTori(ID).PosiY + JikuAki
                    KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
                End If
            Next
            For KC = 1 To NSPY + 1
                JC = 0
                If ANAOK(1, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC + 1, KC, HC)
                    KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                    KeiTori(OYA).PosiX = KeiTori(ID).PosiX - JikuAki
                    KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
                End If
                JC = NSPX + 2
                If ANAOK(1, JC, KC, HC) = False Then
                    OYA = INDNODE(JC, KC, HC)
                    ID = INDNODE(JC - 1, KC, HC)
                    KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                    KeiTori(OYA).PosiX = KeiTori(ID).PosiX + JikuAki
                    KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
                End If
            Next
            '201501
            If ANAOK(1, 0, 0, HC) = False Then
                OYA = INDNODE(0, 0, HC)
                MAE = INDNODE(0, 1, HC)
                ID = INDNODE(1, 0, HC)
                KeiTori(OYA).PosiX = KeiTori(MAE).PosiX
                KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
            End If
            If ANAOK(1, 0, NSPY + 2, HC) = False Then
                OYA = INDNODE(0, NSPY + 2, HC)
                MAE = INDNODE(0, NSPY + 1, HC)
                ID = INDNODE(1, NSPY + 2, HC)
                KeiTori(OYA).PosiX = KeiTori(MAE).PosiX
                KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
            End If
            If ANAOK(1, NSPX + 2, NSPY + 2, HC) = False Then
                OYA = INDNODE(NSPX + 2, NSPY + 2, HC)
                MAE = INDNODE(NSPX + 2, NSPY + 1, HC)
                ID = INDNODE(NSPX + 1, NSPY + 2, HC)
                KeiTori(OYA).PosiX = KeiTori(MAE).PosiX
                KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
            End If
            If ANAOK(1, NSPX + 2, 0, HC) = False Then
                OYA = INDNODE(NSPX + 2, 0, HC)
                MAE = INDNODE(NSPX + 2, 1, HC)
                ID = INDNODE(NSPX + 1, 0, HC)
                KeiTori(OYA).PosiX = KeiTori(MAE).PosiX
                KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ
            End If
        Next
        For JC = 0 To NSPX + 2
            For KC = 0 To NSPY + 2
                If ANAOK(1, JC, KC, 0) = False Then
                    OYA = INDNODE(JC, KC, 0)
                    ID = INDNODE(JC, KC, 1)
                    KeiTori(OYA).PosiX = KeiTori(ID).PosiX
                    KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                    KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ - JikuAki
                End If
                If ANAOK(1, JC, KC, NSPZ + 2) = False Then
                    OYA = INDNODE(JC, KC, NSPZ + 2)
                    ID = INDNODE(JC, KC, NSPZ + 1)
                    KeiTori(OYA).PosiX = KeiTori(ID).PosiX
                    KeiTori(OYA).PosiY = KeiTori(ID).PosiY
                    KeiTori(OYA).PosiZ = KeiTori(ID).PosiZ + JikuAki
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns True when any record's inclusive X, Y and floor ranges all contain the given
    ''' position. Group 0 checks KEI402 and any other value checks KEI401, and the scan stops at the
    ''' first match.
    ''' </summary>
    Private Shared Function ANAOK(Gno As Integer, Xn As Integer, Yn As Integer, Zn As Integer) As Boolean
        ANAOK = False
        Dim i As Integer
        If Gno = 0 Then
            ' Starts at 1, so slot 0 is ignored; with only slot 0 present the loop does not run
            ' and the result stays False.
            For i = 1 To UBound(KEI402)
                If KEI402(i).Sx <= Xn And Xn <= KEI402(i).Ex _
                    And KEI402(i).Sy <= Yn And Yn <= KEI402(i).Ey _
                    And KEI402(i).Kai1 <= Zn And Zn <= KEI402(i).Kai2 Then
                    ANAOK = True
                    Exit Function
                End If
            Next
        Else
            '2409
            For i = 1 To UBound(KEI401)
                If KEI401(i).Sx <= Xn And Xn <= KEI401(i).Ex _
                    And KEI401(i).Sy <= Yn And Yn <= KEI401(i).Ey _
                    And KEI401(i).Kai1 <= Zn And Zn <= KEI401(i).Kai2 Then
                    ANAOK = True
                    Exit Function
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Returns a new structure holding the eight listed fields of the input; any field not listed
    ''' keeps its default value.
    ''' </summary>
    Private Shared Function CNODCOPY(NODIN As KEINODExStructure) As KEINODExStructure
        CNODCOPY = (New KEINODExStructure With {
            .GroupID = NODIN.GroupID,
            .HID = NODIN.HID,
            .ID = NODIN.ID,
            .PosiX = NODIN.PosiX,
            .PosiY = NODIN.PosiY,
            .PosiZ = NODIN.PosiZ,
            .VID1 = NODIN.VID1,
            .VID2 = NODIN.VID2
        })
    End Function

    ''' <summary>
    ''' Compares each axis separately against KEI001.NearL, so points match within a box, not a sphere.
    ''' A gap exactly equal to NearL still counts as the same.
    ''' </summary>
    Private Shared Function ISSAME(x1 As Double, Y1 As Double, Z1 As Double, x2 As Double, Y2 As Double, Z2 As Double) As Boolean
        ' Because each axis is tested alone, offsets of 4 on all three axes with NearL = 5 still
        ' match, although the straight-line gap is about 6.9.
        If Math.Abs(x2 - x1) > KEI001.NearL Or Math.Abs(Y2 - Y1) > KEI001.NearL Or Math.Abs(Z2 - Z1) > KEI001.NearL Then
            ISSAME = False
        Else
            ISSAME = True
        End If
    End Function

    '201502 Dimension
    Private Shared Function NODEARRAY(Xn As Integer, Yn As Integer, Zn As Integer, ByRef Z As Integer, ByRef X As Integer, ByRef Y As Integer, ByRef IDX As Integer) As Integer
        ' X, Y and Z are set from xAxisIds, yAxisIds and zAxisIds on both paths. With no nodes loaded, a new ID is
        ' taken from KEI001.MaxNID (10 gives IDX 11 and MaxNID 11) and 0 is returned. Otherwise
        ' IDX and the result both equal NodeIndex at that position.
        Dim IDXT As Integer

        Z = zAxisIds(Zn)
        X = xAxisIds(Xn)
        Y = yAxisIds(Yn)

        IDXT = 0
        ' An array holding only slot 0 is treated the same as no array.
        If KeiNode Is Nothing OrElse UBound(KeiNode) = 0 Then
            IDX = KEI001.MaxNID + 1
            KEI001.MaxNID = IDX
            NODEARRAY = IDXT
            Exit Function
        End If
        IDXT = NodeIndex(Xn, Yn, Zn)
        IDX = IDXT
        NODEARRAY = IDXT

    End Function


    '2409
    Private Shared Function la(i As Integer, j As Integer, k As Integer, ByRef EIDX As Integer) As Integer

        'neighborhood ID

        Dim kmax As Integer
        Dim kkn As Integer
        ' Decides whether grid line j of kind k on floor i falls inside a KeiEnko entry. It
        ' returns 2 and sets EIDX to that entry's index when one matches, and returns 1 otherwise.
        kmax = UBound(KeiEnko)


        'base node
        If kmax = 0 Or j = 0 Or (j = NSPX + 2 And k = 1) Or (j = NSPY + 2 And k = 2) Then
            ' An empty KeiEnko list, index 0, or the far outer line of the given kind always
            ' returns 1 without touching EIDX.
            Return 1
        End If


        ' Entries are tried in order and the first whose VID equals this line's plane ID and whose
        ' Kai1 to Kai2 range, inclusive, holds the floor's plane ID wins. INXPLANE runs for every
        ' entry checked, and INZPLANE runs once for each entry whose VID matches.
        For kkn = 1 To kmax
            'VID
            If KeiEnko(kkn).VID = INXPLANE(j, k) Then
                Dim hhh As Integer

                ' The floor is converted to its horizontal plane ID before comparing, so Kai1 and
                ' Kai2 are compared as plane IDs.
                hhh = INZPLANE(i, 1)
                If hhh >= KeiEnko(kkn).Kai1 And hhh <= KeiEnko(kkn).Kai2 Then
                    EIDX = kkn
                    Return 2
                End If
            End If

        Next

        ' No match: EIDX keeps whatever value the caller passed in.
        Return 1


    End Function


    ''' <summary>
    ''' Loads the span counts and span lengths into SpanTX, SpanTY and SpanTZ, and creates default
    ''' plane tables when either is missing. It returns -1 when either plan span count is 0 and 0
    ''' otherwise.
    ''' </summary>
    Private Shared Function IN03SPANCMD() As Integer

        JobData.ReadSpan("")
        ' Only the X and Y counts are tested, so a job with NSPZ = 0 still proceeds.
        If NSPX = 0 Or NSPY = 0 Then
            IN03SPANCMD = -1
            Exit Function
        End If

        Dim DA As DB = New DB(selectedJob, "")
        DA.ReadKEI002(KEI002)

        ' ReDim discards previous contents. The arrays are 1-based with slot 0 unused, e.g. NSPX =
        ' 3 gives SpanTX(0..3) with entries 1 to 3 taken from KEI002.Xspan.
        ReDim SpanTX(NSPX)
        ReDim SpanTY(NSPY)
        ReDim SpanTZ(NSPZ)

        Dim i As Integer
        For i = 1 To NSPX
            SpanTX(i) = KEI002.Xspan(i)
        Next
        For i = 1 To NSPY
            SpanTY(i) = KEI002.Yspan(i)
        Next

        For i = 1 To NSPZ
            SpanTZ(i) = KEI002.Zspan(i)
        Next

        ' Existing plane tables are kept; defaults are built only when the table is absent or
        ' holds only slot 0.
        If VerticalPlane Is Nothing OrElse UBound(VerticalPlane) = 0 Then
            Call SETVERTICAL()
        End If

        If HorizontalPlane Is Nothing OrElse UBound(HorizontalPlane) = 0 Then
            Call SETHORZ()
        End If

        IN03SPANCMD = 0
    End Function


    ''' <summary>
    ''' Rebuilds VerticalPlane with one entry per X line and per Y line plus four outer lines, each
    ''' spanning floors 1 to NSPZ + 1. It saves the table and sets KEI001.MaxVID, and each VID
    ''' equals its array index.
    ''' </summary>
    Private Shared Sub SETVERTICAL()
        Dim i As Integer

        Dim VIDmax As Integer

        ' Counts NSPX + 1 X lines, NSPY + 1 Y lines and 4 outer lines; e.g. NSPX = 2 and NSPY = 3
        ' give VIDs 1 to 11 with no empty slot past 0.
        VIDmax = NSPX + NSPY + 6
        ReDim VerticalPlane(VIDmax)

        i = 0
        For nx = 1 To NSPX + 1
            i += 1
            VerticalPlane(i) = New VerticalPlanexStructure With {
                .VID = i,
                .Syu = 1,
                .Tno = nx,
                .Tname = JTEXT.Xsen & nx,
                .Kai1 = 1,
                .Kai2 = NSPZ + 1
            }
        Next
        For ny = 1 To NSPY + 1
            i += 1
            VerticalPlane(i) = New VerticalPlanexStructure With {
                .VID = i,
                .Syu = 2,
                .Tno = ny,
                .Tname = JTEXT.Ysen & ny,
                .Kai1 = 1,
                .Kai2 = NSPZ + 1
            }
        Next

        ' Outer lines use Tno -1 for the low side and -2 for the high side, the same values
        ' INXPLANE maps indices 0 and N + 2 to.
        i += 1
        VerticalPlane(i) = New VerticalPlanexStructure With {
            .VID = i,
            .Syu = 1,
            .Tno = -1,
            .Tname = JTEXT.KJIKU1,
            .Kai1 = 1,
            .Kai2 = NSPZ + 1
        }
        i += 1
        ' In VB, + binds tighter than &, so the name ends in the number NSPX + 2, e.g. 4 when NSPX
        ' = 2.
        VerticalPlane(i) = New VerticalPlanexStructure With {
            .VID = i,
            .Syu = 1,
            .Tno = -2,
            .Tname = JTEXT.Xsen & NSPX + 2,
            .Kai1 = 1,
            .Kai2 = NSPZ + 1
        }

        i += 1
        VerticalPlane(i) = New VerticalPlanexStructure With {
            .VID = i,
            .Syu = 2,
            .Tno = -1,
            .Tname = JTEXT.KJIKU2,
            .Kai1 = 1,
            .Kai2 = NSPZ + 1
        }
        i += 1
        VerticalPlane(i) = New VerticalPlanexStructure With {
            .VID = i,
            .Syu = 2,
            .Tno = -2,
            .Tname = JTEXT.Ysen & NSPY + 2,
            .Kai1 = 1,
            .Kai2 = NSPZ + 1
        }

        Dim DA As DB = New DB(selectedJob, "")
        DA.WriteVerticalPlane(VerticalPlane)
        ' Equals the last VID assigned above, so the next ID issued by INXPLANE continues after
        ' it.
        KEI001.MaxVID = NSPX + NSPY + 6
    End Sub

    ''' <summary>
    ''' Rebuilds HorizontalPlane with floors 1 to NSPZ + 1 plus a low and a high outer level, all
    ''' with Syu 1. It saves the table and sets KEI001.MaxHID, and each HID equals its array index.
    ''' </summary>
    Private Shared Sub SETHORZ()

        '2410
        ReDim HorizontalPlane(NSPZ + 3)
        Dim i As Integer
        Dim j As Integer
        For i = 1 To NSPZ + 1
            HorizontalPlane(i) = New HorizontalPlanexStructure With {
            .HID = i,
            .Syu = 1,
            .Zname = JTEXT.KAI & i,
            .Zno = i,
            .ConnectHID = 0
            }
        Next i
        ' Zno -1 and -2 match what INZPLANE maps floor 0 and floor NSPZ + 2 to.
        j = NSPZ + 2
        HorizontalPlane(j) = New HorizontalPlanexStructure With {
        .HID = j,
        .Syu = 1,
        .Zname = JTEXT.KJIKU0,
        .Zno = -1,
        .ConnectHID = 0
        }
        j = j + 1
        HorizontalPlane(j) = New HorizontalPlanexStructure With {
        .HID = j,
        .Syu = 1,
        .Zname = JTEXT.KAI & NSPZ + 2,
        .Zno = -2,
        .ConnectHID = 0
        }

        Dim DA As DB = New DB(selectedJob, "")
        Call DA.WriteHorizontalPlane(HorizontalPlane)
        ' The last HID assigned, so newly issued IDs continue after it.
        KEI001.MaxHID = NSPZ + 3
    End Sub

    '2409
    Private Shared Function INXPLANE(ix As Integer, Syu As Integer) As Integer
        ' Maps grid index ix of kind Syu to a Tno, then returns the VID of the first VerticalPlane
        ' entry with that Tno and Syu. When none matches, KEI001.MaxVID is raised by one and the
        ' new value is returned, e.g. 11 gives 12. VerticalPlane itself is not extended.
        Dim ICNT As Integer
        'New ID
        Dim MaxVID As Integer = KEI001.MaxVID + 1
        Dim tno As Integer = ix

        ' Index 0 maps to Tno -1 for either kind. The far index maps to -2 only when it matches
        ' its kind's span count, NSPX + 2 for Syu 1 and NSPY + 2 for Syu 2.
        If ix = 0 Then
            '201106
            tno = -1
        ElseIf ix = NSPX + 2 And Syu = 1 Then
            tno = -2
        ElseIf ix = NSPY + 2 And Syu = 2 Then
            tno = -2
        End If


        For ICNT = 1 To UBound(VerticalPlane)
            '2409Syu
            If VerticalPlane(ICNT).Tno = tno And VerticalPlane(ICNT).Syu = Syu Then
                INXPLANE = VerticalPlane(ICNT).VID
                Exit Function
            End If
        Next
        '新規
        KEI001.MaxVID = KEI001.MaxVID + 1
        INXPLANE = MaxVID
    End Function
    ''' <summary>
    ''' Same lookup as the shared-state version, but it uses the span counts, counter and plane
    ''' table passed in. KEI001 is ByRef, so issuing a new ID raises the caller's counter.
    ''' </summary>
    Private Shared Function INXPLANE(ix As Integer, Syu As Integer, NSPX As Integer, NSPY As Integer, ByRef KEI001 As KEI001xStructure, VerticalPlane() As VerticalPlanexStructure) As Integer
        Dim ICNT As Integer

        Dim MaxVID As Integer = KEI001.MaxVID + 1
        Dim tno As Integer = ix

        If ix = 0 Then
            '201106
            tno = -1
        ElseIf ix = NSPX + 2 And Syu = 1 Then
            tno = -2
        ElseIf ix = NSPY + 2 And Syu = 2 Then
            tno = -2
        End If

        For ICNT = 1 To UBound(VerticalPlane)
            If VerticalPlane(ICNT).Tno = tno And VerticalPlane(ICNT).Syu = Syu Then
                INXPLANE = VerticalPlane(ICNT).VID
                Exit Function
            End If
        Next
        '新規
        KEI001.MaxVID = KEI001.MaxVID + 1
        INXPLANE = MaxVID
    End Function

    ''' <summary>
    ''' Maps floor index Zn to a Zno, then returns the HID of the first HorizontalPlane entry with
    ''' that Zno and Syu. When none matches, KEI001.MaxHID is raised by one and the new value is
    ''' returned; no entry is added.
    ''' </summary>
    Private Shared Function INZPLANE(Zn As Integer, Syu As Integer) As Integer
        'New ID
        Dim MaxHID As Integer = KEI001.MaxHID + 1

        Dim ICNT As Integer
        Dim tzno As Integer = Zn

        ' Floor 0 maps to -1 for any Syu, but floor NSPZ + 2 maps to -2 only for Syu 1; other
        ' values pass through unchanged.
        Select Case Zn
            Case 0
                '201106
                tzno = -1
            Case NSPZ + 2
                If Syu = 1 Then
                    tzno = -2
                End If
        End Select
        For ICNT = 1 To UBound(HorizontalPlane)
            If HorizontalPlane(ICNT).Zno = tzno And HorizontalPlane(ICNT).Syu = Syu Then
                INZPLANE = HorizontalPlane(ICNT).HID
                Exit Function
            End If
        Next
        '新規
        KEI001.MaxHID = KEI001.MaxHID + 1

        INZPLANE = MaxHID
    End Function

    ''' <summary>
    ''' Same lookup as the shared-state version, working on the arguments passed in, with the
    ''' counter updated through ByRef.
    ''' </summary>
    Private Shared Function INZPLANE(Zn As Integer, Syu As Integer, NSPZ As Integer, ByRef KEI001 As KEI001xStructure, HorizontalPlane() As HorizontalPlanexStructure) As Integer
        'New ID
        Dim MaxHID As Integer = KEI001.MaxHID + 1

        Dim ICNT As Integer

        Dim tzno As Integer = Zn

        Select Case Zn
            Case 0
                '201106
                tzno = -1
            Case NSPZ + 2
                '外部 201411
                If Syu = 1 Then
                    tzno = -2
                End If
        End Select


        '201106
        For ICNT = 1 To UBound(HorizontalPlane)
            '141106
            If HorizontalPlane(ICNT).Zno = tzno And HorizontalPlane(ICNT).Syu = Syu Then
                INZPLANE = HorizontalPlane(ICNT).HID
                Exit Function
            End If
        Next
        '新規
        KEI001.MaxHID = KEI001.MaxHID + 1
        INZPLANE = MaxHID
    End Function

    ''' <summary>
    ''' Resets JobData, reloads all job data and the spans for selectedJob, and replaces the
    ''' caller's variable with a new StockData filled from that reloaded state. Initialising before
    ''' reading and reading before copying keeps the snapshot free of earlier state.
    ''' </summary>
    Private Shared Sub CopyJobData(ByRef tempstk As JobData.StockData)
        JobData.JobDataInitialize()
        Call JobData.ReadAllJobData("", "", 0, -1)
        JobData.ReadSpan(selectedJob)

        tempstk = New JobData.StockData
        Call tempstk.CopyFromJobData()

    End Sub
    ''' <summary>
    ''' Saves the class-level tables through one DB connection: AutoAccess is off and the connection
    ''' is opened before the first write and closed after the last.
    ''' </summary>
    Private Shared Sub WRITEJIKUTOOL()
        If KeiNode Is Nothing OrElse UBound(KeiNode) = 0 Then
        Else
            ' MaxNID is set to the node array's upper bound before KEI001 is written, so the saved
            ' counter matches the nodes saved; with no nodes the counter is left as it is.
            KEI001.MaxNID = UBound(KeiNode)
        End If
        Dim DA As DB = New DB(selectedJob, "") With {
            .AutoAccess = False
        }

        DA.Open()

        ' Written first and after the MaxNID update, so it carries the current node, plane and
        ' level counters.
        DA.WriteKEI001(KEI001)
        DA.WriteKEI002(KEI002)
        DA.WriteDWTNAME(JikuName)

        DA.WriteKEI401(KEI401)
        DA.WriteKEI402(KEI402)

        DA.WriteVerticalPlane(JobData.VerticalPlane)
        DA.WriteHorizontalPlane(JobData.HorizontalPlane)

        DA.WriteKEITORI(KeiTori)
        DA.WriteKEINODE(KeiNode)
        DA.WriteKTSPTL(KeiToolLine)

        DA.WriteKEI301(DummyFloor)
        DA.WriteKEIENKO(KeiEnko)

        DA.WriteMATEZS(MateFcZs, Nothing)
        DA.WriteMATETKZS(MateRebarZs, Nothing)

        DA.WriteBARJOINT(BarJoint)

        DA.WriteGBTMANC(GBtmAnc)

        DA.WriteFFFSTA(FFFSTA, False)
        DA.WriteCCCSTA(CCCSTA, False)
        DA.WritePPPSTA(PPPSTA, False)
        DA.WriteNNNSTA(NNNSTA, False)

        DA.WriteBPLSTA(BPLSTA, False)
        DA.WriteCBPSTA(CBPSTA, False)

        DA.WriteGGGSTA(1, GGGSTA, False)
        DA.WriteGGGSTA(2, CGGSTA, False)

        DA.WriteFFFHAI(FFhai)
        DA.WriteNNNHAI(NNhai)

        DA.WriteFCCHAI(FChai)
        DA.WriteCCCHAI(CChai, False)
        DA.WritePPTHAI(PPhai, False)
        DA.WriteGGGHAI(GGhai, False)
        DA.WriteWWWHAI(WWhai, False)
        DA.WriteXWWHAI(XWhai, False)

        DA.WriteBRATHAI(BRAThai)

        DA.WriteKOBTHAI(KOBAhai)
        DA.WriteSLBTHAI(SLABhai)
        DA.WriteSUNHAI(SUNhai)

        DA.WriteSPTHAI(SPThai)
        DA.WriteSCCSIGD(SCSIGD)

        DA.WriteCCCHP(CCCHP)

        DA.WriteVIEW3D(View3DSetting)

        Call DA.Close()

    End Sub


End Class
