' Renames grid planes from a job's axis-name file, finds node indices from coordinates or plane
' IDs, and keeps member data in step when a floor is inserted or removed. JikuNameChange opens the
' job database, reads the name table into JobData and loads plane arrays only if they are absent.
' It then passes them to JikuNameChangeData and writes them back. The two INDNODE overloads and
' FindNodeIndex scan a 1-based KeiNode array for a (HID, VID1, VID2) match, so slot 0 is never a
' result. The le, lc and ld pairs renumber floor fields, or shift BarJoint and GBtmAnc entries up
' or down to open or close a slot.
Imports FileFormat.BuildModel
Imports SCLib4
Imports System.Math
Imports SBIMtool.SBCODE

Partial Public Class JikuTool

    ''' <summary>
    ''' 通り名称ファイルからレイヤ，通り名称を変更する
    ''' </summary>
    Public Shared Sub JikuNameChange(Optional IOjob As String = "")
        ' An empty argument reuses the job name kept in selectedJob from an earlier call.
        If IOjob <> "" Then
            selectedJob = IOjob
        End If
        ' Open and Close are called explicitly around all reads and writes, and Close is reached
        ' on both the early-return path and the normal path.
        Dim jobDb As DB = New DB(selectedJob, "") With {.AutoAccess = False}

        jobDb.Open()
        ' Each count passed is one more than the matching JobData value, the same upper bound the
        ' loops in JikuNameChangeData use; any nonzero result ends the method before any plane is
        ' read or written.
        If jobDb.ReadDWTNAME(JobData.Nspx + 1, JobData.Nspy + 1, JobData.Nspz + 1, JobData.JikuName) <> 0 Then
            ' 通り名称ファイルがない場合は何もしないで終了
            jobDb.Close()
            Return
        End If
        ' Planes are read only when not already loaded, so arrays already in JobData are renamed
        ' and saved rather than reloaded.
        If JobData.HorizontalPlane Is Nothing Then jobDb.ReadHorizontalPlane(JobData.HorizontalPlane, "")
        If JobData.VerticalPlane Is Nothing Then jobDb.ReadVerticalPlane(JobData.VerticalPlane, "")
        ' レイヤ，通り名称の変更
        JikuNameChangeData(JobData.JikuName, JobData.HorizontalPlane, JobData.VerticalPlane)
        ' Both arrays are written back even when no plane matched a name index.
        jobDb.WriteHorizontalPlane(JobData.HorizontalPlane)
        jobDb.WriteVerticalPlane(JobData.VerticalPlane)

        jobDb.Close()
        jobDb = Nothing
    End Sub


    ''' <summary>
    ''' 通り名称データによりレイヤ，通り名称を変更する
    ''' </summary>
    Public Shared Sub JikuNameChangeData(ByVal JName As FileFormat.DWTNAMExStructure, ByRef Hplane() As FileFormat.HorizontalPlanexStructure, ByRef Vplane() As FileFormat.VerticalPlanexStructure)
        Dim i As Integer

        ' Each Z index from 1 to Nspz+1 scans every horizontal plane, so the work is (Nspz+1)
        ' times UBound(Hplane); element 0 of Hplane is skipped.
        For i = 1 To JobData.Nspz + 1
            Dim j As Integer
            For j = 1 To UBound(Hplane)
                ' Only planes with Syu = 1 are renamed; for example, a plane with Zno = 3 and Syu
                ' = 1 takes JName.Zname(3), and planes of any other Syu keep their name.
                If Hplane(j).Zno = i And Hplane(j).Syu = 1 Then
                    Hplane(j).Zname = JName.Zname(i)
                End If
            Next
        Next
        ' Vertical planes with Syu = 1 take X names by their Tno; the next loop gives planes with
        ' Syu = 2 the Y names, and other Syu values are left unchanged.
        For i = 1 To JobData.Nspx + 1
            Dim j As Integer
            For j = 1 To UBound(Vplane)
                If Vplane(j).Tno = i And Vplane(j).Syu = 1 Then
                    Vplane(j).Tname = JName.Xname(i)
                End If
            Next
        Next
        ' A plane whose Tno exceeds Nspy+1 is never matched here and keeps its current name.
        For i = 1 To JobData.Nspy + 1
            Dim j As Integer
            For j = 1 To UBound(Vplane)
                If Vplane(j).Tno = i And Vplane(j).Syu = 2 Then
                    Vplane(j).Tname = JName.Yname(i)
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' 座標により接合度情報のインデックスを求める関数
    ''' </summary>
    ''' <param name="X">X座標値[mm]</param>
    ''' <param name="Y">Y座標値[mm]</param>
    ''' <param name="Z">Z座標値[mm]</param>
    ''' <returns>接合度情報のインデックス</returns>
    Public Shared Function INDNODE(ByVal X As Integer, ByVal Y As Integer, ByVal Z As Integer) As Integer
        ' Once NodeIndex is filled, its element at (X, Y, Z) is returned unchanged and the KeiNode
        ' scan is skipped. X, Y and Z must then lie within the bounds of NodeIndex.
        If NodeIndex IsNot Nothing Then Return NodeIndex(X, Y, Z)

        Dim NoID As Integer, i As Integer
        Dim IndNo As Integer
        Dim z1 As Integer, x1 As Integer, y1 As Integer

        ' Zero is the not-found result; because matches start at index 1, it never names a real
        ' node.
        NoID = 0
        ' A missing KeiNode array, or one holding only slot 0, returns 0 before any plane lookup
        ' is made.
        If JobData.KeiNode Is Nothing = False Then
            If UBound(JobData.KeiNode) <= 0 Then Return NoID
        Else
            Return NoID
        End If

        ' Coordinates are first turned into plane IDs, Z through INZPLANE and X and Y through
        ' INXPLANE with 1 and 2 as the second argument, and the node is then matched on those IDs
        ' rather than on coordinates.
        z1 = INZPLANE(Z, 1)
        x1 = INXPLANE(X, 1)
        y1 = INXPLANE(Y, 2)

        ' Linear scan; the first match is returned, so if several nodes share the same three IDs
        ' the lowest index wins.
        For i = 1 To UBound(JobData.KeiNode)
            If JobData.KeiNode(i).HID = z1 And JobData.KeiNode(i).VID1 = x1 And JobData.KeiNode(i).VID2 = y1 Then
                IndNo = i
                Return IndNo
            End If
        Next

        Return NoID

    End Function

    ''' <summary>
    ''' 座標により接合度情報のインデックスを求める関数
    ''' </summary>
    ''' <param name="X">X座標値[mm]</param>
    ''' <param name="Y">Y座標値[mm]</param>
    ''' <param name="Z">Z座標値[mm]</param>
    ''' <returns>接合度情報のインデックス</returns>
    Public Shared Function INDNODE(ByVal X As Integer, ByVal Y As Integer, ByVal Z As Integer, ByVal Nsx As Integer, ByVal Nsy As Integer, ByVal Nsz As Integer, ByRef K001 As FileFormat.KEI001xStructure, ByVal Vplane() As FileFormat.VerticalPlanexStructure, ByVal Hplane() As FileFormat.HorizontalPlanexStructure, ByVal Knode() As FileFormat.KEINODExStructure) As Integer
        ' This overload uses only the arrays passed in and never reads NodeIndex, so the result
        ' depends on the arguments alone.
        Dim NoID As Integer, I As Integer
        Dim IndNo As Integer
        Dim z1 As Integer, x1 As Integer, y1 As Integer

        ' Zero again means not found, matching the other overload.
        NoID = 0

        If Knode Is Nothing = False Then
            If UBound(Knode) <= 0 Then Return NoID
        Else
            Return NoID
        End If

        ' Same steps as the parameterless overload, but the plane lookups get the span counts,
        ' K001 and the plane arrays explicitly instead of reading JobData.
        z1 = INZPLANE(Z, 1, Nsz, K001, Hplane)
        x1 = INXPLANE(X, 1, Nsx, Nsy, K001, Vplane)
        y1 = INXPLANE(Y, 2, Nsx, Nsy, K001, Vplane)


        ' First match wins; Knode slot 0 is never examined.
        For I = 1 To UBound(Knode)
            If Knode(I).HID = z1 And Knode(I).VID1 = x1 And Knode(I).VID2 = y1 Then
                IndNo = I
                Return IndNo
            End If
        Next

        Return NoID

    End Function

    ''' <summary>
    ''' 階の挿入に伴い部材の階番号をずらす
    ''' </summary>
    ''' <param name="stock">モデルデータ</param>
    Private Shared Sub le(ByRef stock As JobData.StockData, ByVal kai As Integer, ByVal direction As Double)
        Dim ii As Integer, jj As Integer

        ' Insertion at floor kai: a member entirely above kai, or starting at kai with negative
        ' direction, moves up whole (Bkai and Tkai +1). A member that starts at kai with positive
        ' direction, ends at kai with negative direction, or strictly spans kai, only grows at the
        ' top. Example Bkai 2, Tkai 4: kai 1 gives 3..5, kai 2 with direction > 0 gives 2..5, kai
        ' 3 gives 2..5, kai 4 with direction > 0 or kai 5 leaves 2..4.
        For ii = 1 To UBound(stock.CCCSTA)
            ' A direction of exactly 0 passes neither sign test, so only the below-Bkai and
            ' strictly-inside cases apply then.
            If kai < stock.CCCSTA(ii).Bkai Or (kai = stock.CCCSTA(ii).Bkai And direction < 0.0) Then
                stock.CCCSTA(ii).Bkai += 1 : stock.CCCSTA(ii).Tkai += 1
            ElseIf (kai = stock.CCCSTA(ii).Bkai And direction > 0.0) Or (kai = stock.CCCSTA(ii).Tkai And direction < 0.0) Or (kai > stock.CCCSTA(ii).Bkai And kai < stock.CCCSTA(ii).Tkai) Then
                stock.CCCSTA(ii).Tkai += 1
            End If
        Next ii

        For ii = 1 To UBound(stock.PPPSTA)
            If kai < stock.PPPSTA(ii).Bkai Or (kai = stock.PPPSTA(ii).Bkai And direction < 0.0) Then
                stock.PPPSTA(ii).Bkai += 1 : stock.PPPSTA(ii).Tkai += 1
            ElseIf (kai = stock.PPPSTA(ii).Bkai And direction > 0.0) Or (kai = stock.PPPSTA(ii).Tkai And direction < 0.0) Or (kai > stock.PPPSTA(ii).Bkai And kai < stock.PPPSTA(ii).Tkai) Then
                stock.PPPSTA(ii).Tkai += 1
            End If
        Next ii

        For jj = 1 To UBound(stock.NNNSTA)
            ' Single-floor records move up when kai is below their floor, or equal with negative
            ' direction; otherwise they stay.
            If kai < stock.NNNSTA(jj).Kai Or (kai = stock.NNNSTA(jj).Kai And direction < 0.0) Then stock.NNNSTA(jj).Kai += 1
        Next jj

        For jj = 1 To UBound(stock.BPLSTA)
            If kai < stock.BPLSTA(jj).Kai Or (kai = stock.BPLSTA(jj).Kai And direction < 0.0) Then stock.BPLSTA(jj).Kai += 1
        Next jj

        For jj = 1 To UBound(stock.CBPSTA)
            If kai < stock.CBPSTA(jj).Kai Or (kai = stock.CBPSTA(jj).Kai And direction < 0.0) Then stock.CBPSTA(jj).Kai += 1
        Next jj

        ' Same rule as for CCCSTA and PPPSTA, applied to GGGSTA and then CGGSTA.
        For jj = 1 To UBound(stock.GGGSTA)
            If kai < stock.GGGSTA(jj).Bkai Or (kai = stock.GGGSTA(jj).Bkai And direction < 0.0) Then
                stock.GGGSTA(jj).Bkai += 1 : stock.GGGSTA(jj).Tkai += 1
            ElseIf (kai = stock.GGGSTA(jj).Bkai And direction > 0.0) Or (kai = stock.GGGSTA(jj).Tkai And direction < 0.0) Or (kai > stock.GGGSTA(jj).Bkai And kai < stock.GGGSTA(jj).Tkai) Then
                stock.GGGSTA(jj).Tkai += 1
            End If
        Next jj


        For jj = 1 To UBound(stock.CGGSTA)
            If kai < stock.CGGSTA(jj).Bkai Or (kai = stock.CGGSTA(jj).Bkai And direction < 0.0) Then
                stock.CGGSTA(jj).Bkai += 1 : stock.CGGSTA(jj).Tkai += 1
            ElseIf (kai = stock.CGGSTA(jj).Bkai And direction > 0.0) Or (kai = stock.CGGSTA(jj).Tkai And direction < 0.0) Or (kai > stock.CGGSTA(jj).Bkai And kai < stock.CGGSTA(jj).Tkai) Then
                stock.CGGSTA(jj).Tkai += 1
            End If
        Next jj
    End Sub

    ''' <summary>
    ''' 階の削除に伴い部材の階番号をずらす
    ''' </summary>
    ''' <param name="stock">モデルデータ</param>
    Private Shared Sub le(ByRef stock As JobData.StockData, ByVal kai As Integer)
        Dim ii As Integer, jj As Integer

        ' Deletion of floor kai: members entirely above kai drop by one at both ends, and members
        ' whose range includes kai lose one from Tkai only. Example Bkai 2, Tkai 4: kai 1 gives
        ' 1..3, kai 3 gives 2..3, kai 5 leaves 2..4.
        For ii = 1 To UBound(stock.CCCSTA)
            If kai < stock.CCCSTA(ii).Bkai Then
                stock.CCCSTA(ii).Bkai -= 1 : stock.CCCSTA(ii).Tkai -= 1
            ElseIf (kai >= stock.CCCSTA(ii).Bkai And kai <= stock.CCCSTA(ii).Tkai) Then
                stock.CCCSTA(ii).Tkai -= 1
            End If
        Next ii

        For ii = 1 To UBound(stock.PPPSTA)
            If kai < stock.PPPSTA(ii).Bkai Then
                stock.PPPSTA(ii).Bkai -= 1 : stock.PPPSTA(ii).Tkai -= 1
            ElseIf (kai >= stock.PPPSTA(ii).Bkai And kai <= stock.PPPSTA(ii).Tkai) Then
                stock.PPPSTA(ii).Tkai -= 1
            End If
        Next ii

        For jj = 1 To UBound(stock.NNNSTA)
            ' Records lying on kai itself keep their floor number; only those above it move down.
            If kai < stock.NNNSTA(jj).Kai Then stock.NNNSTA(jj).Kai -= 1
        Next jj

        For jj = 1 To UBound(stock.BPLSTA)
            If kai < stock.BPLSTA(jj).Kai Then stock.BPLSTA(jj).Kai -= 1
        Next jj

        For jj = 1 To UBound(stock.CBPSTA)
            If kai < stock.CBPSTA(jj).Kai Then stock.CBPSTA(jj).Kai -= 1
        Next jj

        ' The same deletion rule covers GGGSTA and CGGSTA.
        For jj = 1 To UBound(stock.GGGSTA)
            If kai < stock.GGGSTA(jj).Bkai Then
                stock.GGGSTA(jj).Bkai -= 1 : stock.GGGSTA(jj).Tkai -= 1
            ElseIf (kai >= stock.GGGSTA(jj).Bkai And kai <= stock.GGGSTA(jj).Tkai) Then
                stock.GGGSTA(jj).Tkai -= 1
            End If
        Next jj


        For jj = 1 To UBound(stock.CGGSTA)
            If kai < stock.CGGSTA(jj).Bkai Then
                stock.CGGSTA(jj).Bkai -= 1 : stock.CGGSTA(jj).Tkai -= 1
            ElseIf (kai >= stock.CGGSTA(jj).Bkai And kai <= stock.CGGSTA(jj).Tkai) Then
                stock.CGGSTA(jj).Tkai -= 1
            End If
        Next jj

    End Sub

    Private Shared Sub lc(ByRef stock As JobData.StockData, ByVal index As Integer,
       ByVal direction As Double)
        ' A missing array, or one holding only slot 0, is left unchanged; an index above UBound
        ' also does nothing.
        If stock.BarJoint Is Nothing = False Then
            If UBound(stock.BarJoint) <> 0 Then
                Dim id As Integer = index
                Dim iu As Integer = UBound(stock.BarJoint)
                If id <= iu Then
                    ' The array grows by one; ReDim Preserve keeps existing elements, and the new
                    ' top slot gets a fresh structure before the shift fills it.
                    iu = iu + 1
                    ReDim Preserve stock.BarJoint(iu)
                    stock.BarJoint(iu) = New FileFormat.BARJOINTxStructure
                    stock.BarJoint(id).Beam.JointType = stock.BarJoint(index).Beam.JointType
                    stock.BarJoint(id).Beam.L1 = stock.BarJoint(index).Beam.L1
                    stock.BarJoint(id).Beam.Way = stock.BarJoint(index).Beam.Way
                    stock.BarJoint(id).Column.JointType = stock.BarJoint(index).Column.JointType
                    stock.BarJoint(id).Column.L1 = stock.BarJoint(index).Column.L1
                    stock.BarJoint(id).Column.Way = stock.BarJoint(index).Column.Way
                    stock.BarJoint(id).Girder.JointType = stock.BarJoint(index).Girder.JointType
                    stock.BarJoint(id).Girder.L1 = stock.BarJoint(index).Girder.L1
                    stock.BarJoint(id).Girder.Way = stock.BarJoint(index).Girder.Way
                    stock.BarJoint(id).Kiso.JointType = stock.BarJoint(index).Kiso.JointType
                    stock.BarJoint(id).Kiso.L1 = stock.BarJoint(index).Kiso.L1
                    stock.BarJoint(id).Kiso.Way = stock.BarJoint(index).Kiso.Way
                    stock.BarJoint(id).Post.JointType = stock.BarJoint(index).Post.JointType
                    stock.BarJoint(id).Post.L1 = stock.BarJoint(index).Post.L1
                    stock.BarJoint(id).Post.Way = stock.BarJoint(index).Post.Way
                    stock.BarJoint(id).Slab.JointType = stock.BarJoint(index).Slab.JointType
                    stock.BarJoint(id).Slab.L1 = stock.BarJoint(index).Slab.L1
                    stock.BarJoint(id).Slab.Way = stock.BarJoint(index).Slab.Way
                    stock.BarJoint(id).Wall.JointType = stock.BarJoint(index).Wall.JointType
                    stock.BarJoint(id).Wall.L1 = stock.BarJoint(index).Wall.L1
                    stock.BarJoint(id).Wall.Way = stock.BarJoint(index).Wall.Way

                    ' 間に挿入
                    Dim ic As Integer
                    ' Copying runs from the top down so each source slot is read before it is
                    ' overwritten. Example UBound 3, index 2: iu becomes 4, then 4←3 and 3←2, so
                    ' slots 2 and 3 hold the old slot 2 values and old slot 3 sits at 4.
                    For ic = iu To id + 1 Step -1
                        ' Only JointType, L1 and Way of the seven sub-records are copied; any
                        ' other fields of an element are not moved.
                        stock.BarJoint(ic).Beam.JointType = stock.BarJoint(ic - 1).Beam.JointType
                        stock.BarJoint(ic).Beam.L1 = stock.BarJoint(ic - 1).Beam.L1
                        stock.BarJoint(ic).Beam.Way = stock.BarJoint(ic - 1).Beam.Way
                        stock.BarJoint(ic).Column.JointType = stock.BarJoint(ic - 1).Column.JointType
                        stock.BarJoint(ic).Column.L1 = stock.BarJoint(ic - 1).Column.L1
                        stock.BarJoint(ic).Column.Way = stock.BarJoint(ic - 1).Column.Way
                        stock.BarJoint(ic).Girder.JointType = stock.BarJoint(ic - 1).Girder.JointType
                        stock.BarJoint(ic).Girder.L1 = stock.BarJoint(ic - 1).Girder.L1
                        stock.BarJoint(ic).Girder.Way = stock.BarJoint(ic - 1).Girder.Way
                        stock.BarJoint(ic).Kiso.JointType = stock.BarJoint(ic - 1).Kiso.JointType
                        stock.BarJoint(ic).Kiso.L1 = stock.BarJoint(ic - 1).Kiso.L1
                        stock.BarJoint(ic).Kiso.Way = stock.BarJoint(ic - 1).Kiso.Way
                        stock.BarJoint(ic).Post.JointType = stock.BarJoint(ic - 1).Post.JointType
                        stock.BarJoint(ic).Post.L1 = stock.BarJoint(ic - 1).Post.L1
                        stock.BarJoint(ic).Post.Way = stock.BarJoint(ic - 1).Post.Way
                        stock.BarJoint(ic).Slab.JointType = stock.BarJoint(ic - 1).Slab.JointType
                        stock.BarJoint(ic).Slab.L1 = stock.BarJoint(ic - 1).Slab.L1
                        stock.BarJoint(ic).Slab.Way = stock.BarJoint(ic - 1).Slab.Way
                        stock.BarJoint(ic).Wall.JointType = stock.BarJoint(ic - 1).Wall.JointType
                        stock.BarJoint(ic).Wall.L1 = stock.BarJoint(ic - 1).Wall.L1
                        stock.BarJoint(ic).Wall.Way = stock.BarJoint(ic - 1).Wall.Way
                    Next

                End If
            End If
        End If
    End Sub

    Private Shared Sub lc(ByRef stock As JobData.StockData, ByVal index As Integer)
        ' Same empty-array and index-above-UBound guards as the insertion overload.
        If stock.BarJoint Is Nothing = False Then
            If UBound(stock.BarJoint) <> 0 Then
                Dim iu As Integer = UBound(stock.BarJoint)
                If index <= iu Then
                    ' 間の詰め
                    Dim ic As Integer
                    ' Each slot from index upward takes the next one's values, overwriting the
                    ' entry at index, and the duplicate last slot is then dropped. Example UBound
                    ' 4, index 2: 2←3, 3←4, then the array shrinks to UBound 3. With index =
                    ' UBound the loop does not run and only the trim removes it.
                    For ic = index To iu - 1
                        stock.BarJoint(ic).Beam.JointType = stock.BarJoint(ic + 1).Beam.JointType
                        stock.BarJoint(ic).Beam.L1 = stock.BarJoint(ic + 1).Beam.L1
                        stock.BarJoint(ic).Beam.Way = stock.BarJoint(ic + 1).Beam.Way
                        stock.BarJoint(ic).Column.JointType = stock.BarJoint(ic + 1).Column.JointType
                        stock.BarJoint(ic).Column.L1 = stock.BarJoint(ic + 1).Column.L1
                        stock.BarJoint(ic).Column.Way = stock.BarJoint(ic + 1).Column.Way
                        stock.BarJoint(ic).Girder.JointType = stock.BarJoint(ic + 1).Girder.JointType
                        stock.BarJoint(ic).Girder.L1 = stock.BarJoint(ic + 1).Girder.L1
                        stock.BarJoint(ic).Girder.Way = stock.BarJoint(ic + 1).Girder.Way
                        stock.BarJoint(ic).Kiso.JointType = stock.BarJoint(ic + 1).Kiso.JointType
                        stock.BarJoint(ic).Kiso.L1 = stock.BarJoint(ic + 1).Kiso.L1
                        stock.BarJoint(ic).Kiso.Way = stock.BarJoint(ic + 1).Kiso.Way
                        stock.BarJoint(ic).Post.JointType = stock.BarJoint(ic + 1).Post.JointType
                        stock.BarJoint(ic).Post.L1 = stock.BarJoint(ic + 1).Post.L1
                        stock.BarJoint(ic).Post.Way = stock.BarJoint(ic + 1).Post.Way
                        stock.BarJoint(ic).Slab.JointType = stock.BarJoint(ic + 1).Slab.JointType
                        stock.BarJoint(ic).Slab.L1 = stock.BarJoint(ic + 1).Slab.L1
                        stock.BarJoint(ic).Slab.Way = stock.BarJoint(ic + 1).Slab.Way
                        stock.BarJoint(ic).Wall.JointType = stock.BarJoint(ic + 1).Wall.JointType
                        stock.BarJoint(ic).Wall.L1 = stock.BarJoint(ic + 1).Wall.L1
                        stock.BarJoint(ic).Wall.Way = stock.BarJoint(ic + 1).Wall.Way
                    Next

                    ' If UBound was 1, only slot 0 remains, which the guards above treat as empty
                    ' on later calls.
                    ReDim Preserve stock.BarJoint(iu - 1)
                End If
            End If
        End If
    End Sub

    Private Shared Sub ld(ByRef stock As JobData.StockData, ByVal index As Integer, ByVal direction As Double)
        ' Mirrors the BarJoint insertion for GBtmAnc: no change for a missing array, one with only
        ' slot 0, or an index above UBound.
        If stock.GBtmAnc Is Nothing = False Then
            If UBound(stock.GBtmAnc) <> 0 Then
                Dim id As Integer = index
                Dim iu As Integer = UBound(stock.GBtmAnc)
                If id <= iu Then
                    iu = iu + 1
                    ' ReDim Preserve keeps existing elements, and the new top slot starts as a
                    ' fresh structure before the shift below fills it.
                    ReDim Preserve stock.GBtmAnc(iu)
                    stock.GBtmAnc(iu) = New FileFormat.GBTMANCxStructure
                    stock.GBtmAnc(id).BeamGapMain = stock.GBtmAnc(index).BeamGapMain
                    stock.GBtmAnc(id).ColumnBeamGap = stock.GBtmAnc(index).ColumnBeamGap
                    stock.GBtmAnc(id).ColumnFlangeBeamGap = stock.GBtmAnc(index).ColumnFlangeBeamGap
                    stock.GBtmAnc(id).ColumnFlangeGirderGap = stock.GBtmAnc(index).ColumnFlangeGirderGap
                    stock.GBtmAnc(id).ColumnGirderGap = stock.GBtmAnc(index).ColumnGirderGap
                    stock.GBtmAnc(id).FlangeBeamGap = stock.GBtmAnc(index).FlangeBeamGap
                    stock.GBtmAnc(id).FlangeGirderGap = stock.GBtmAnc(index).FlangeGirderGap
                    stock.GBtmAnc(id).GirderGapMain = stock.GBtmAnc(index).GirderGapMain

                    ' 間に挿入
                    Dim ic As Integer
                    ' Top-down shift of the eight gap fields; afterwards slots index and index+1
                    ' hold the same values, leaving the entry at index duplicated.
                    For ic = iu To id + 1 Step -1
                        stock.GBtmAnc(ic).BeamGapMain = stock.GBtmAnc(ic - 1).BeamGapMain
                        stock.GBtmAnc(ic).ColumnBeamGap = stock.GBtmAnc(ic - 1).ColumnBeamGap
                        stock.GBtmAnc(ic).ColumnFlangeBeamGap = stock.GBtmAnc(ic - 1).ColumnFlangeBeamGap
                        stock.GBtmAnc(ic).ColumnFlangeGirderGap = stock.GBtmAnc(ic - 1).ColumnFlangeGirderGap
                        stock.GBtmAnc(ic).ColumnGirderGap = stock.GBtmAnc(ic - 1).ColumnGirderGap
                        stock.GBtmAnc(ic).FlangeBeamGap = stock.GBtmAnc(ic - 1).FlangeBeamGap
                        stock.GBtmAnc(ic).FlangeGirderGap = stock.GBtmAnc(ic - 1).FlangeGirderGap
                        stock.GBtmAnc(ic).GirderGapMain = stock.GBtmAnc(ic - 1).GirderGapMain
                    Next

                End If
            End If
        End If
    End Sub

    Private Shared Sub ld(ByRef stock As JobData.StockData, ByVal index As Integer)
        If stock.GBtmAnc Is Nothing = False Then
            If UBound(stock.GBtmAnc) <> 0 Then
                Dim iu As Integer = UBound(stock.GBtmAnc)
                If index <= iu Then
                    ' 間の詰め
                    Dim ic As Integer
                    ' Moves every later entry's eight gap fields down one slot, overwriting index,
                    ' before the top slot is cut off.
                    For ic = index To iu - 1
                        stock.GBtmAnc(ic).BeamGapMain = stock.GBtmAnc(ic + 1).BeamGapMain
                        stock.GBtmAnc(ic).ColumnBeamGap = stock.GBtmAnc(ic + 1).ColumnBeamGap
                        stock.GBtmAnc(ic).ColumnFlangeBeamGap = stock.GBtmAnc(ic + 1).ColumnFlangeBeamGap
                        stock.GBtmAnc(ic).ColumnFlangeGirderGap = stock.GBtmAnc(ic + 1).ColumnFlangeGirderGap
                        stock.GBtmAnc(ic).ColumnGirderGap = stock.GBtmAnc(ic + 1).ColumnGirderGap
                        stock.GBtmAnc(ic).FlangeBeamGap = stock.GBtmAnc(ic + 1).FlangeBeamGap
                        stock.GBtmAnc(ic).FlangeGirderGap = stock.GBtmAnc(ic + 1).FlangeGirderGap
                        stock.GBtmAnc(ic).GirderGapMain = stock.GBtmAnc(ic + 1).GirderGapMain
                    Next

                    ' Shrinking by one removes the now-duplicated last element; other elements
                    ' keep their values.
                    ReDim Preserve stock.GBtmAnc(iu - 1)
                End If
            End If
        End If
    End Sub

    Private Shared Function FindNodeIndex(ByVal stock As JobData.StockData, ByVal hid As Integer, ByVal vid1 As Integer, ByVal vid2 As Integer) As Integer
        ' Not-found is -1 here, unlike the 0 that INDNODE returns; a missing array or one holding
        ' only slot 0 gives -1 at once.
        If stock.KeiNode Is Nothing = True Then Return -1
        If UBound(stock.KeiNode) = 0 Then Return -1
        FindNodeIndex = -1
        ' Matches plane IDs directly with no coordinate conversion, and returns the first matching
        ' index, so duplicates resolve to the lowest.
        For ib As Integer = 1 To UBound(stock.KeiNode)
            If stock.KeiNode(ib).HID = hid And stock.KeiNode(ib).VID1 = vid1 And stock.KeiNode(ib).VID2 = vid2 Then
                FindNodeIndex = ib
                Exit Function
            End If
        Next
    End Function

End Class
