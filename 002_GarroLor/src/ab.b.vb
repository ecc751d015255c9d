Option Strict Off
Option Explicit On

Namespace ab
    ''' <summary>
    ''' The conversion state the obfuscated FromSTB14 routines share under short names. What ConvData,
    ''' ConvLog or FromSTB14 holds under a readable name the callers now name directly; this keeps
    ''' the rest.
    ''' </summary>
    Friend NotInheritable Class b
        Inherits Global.Queries.HiddenTable

        ' Switches the routines test and no file sets (False, as they start).
        Friend Shared zq As Boolean
        Friend Shared zr As Boolean
        ''' <summary>Set once a concrete strength key has been read (FromSTB14.SRCSteelShape); nothing reads it.</summary>
        Friend Shared aai As Boolean
        ''' <summary>A grid point: its coordinates, and whether a node of the file has moved it.</summary>
        Friend Class cf
            Public x As Double
            Public y As Double
            Public z As Double
            Public RewritingFlag As Boolean
        End Class
        ''' <summary>The grid points by X axis, Y axis and story number (built by CalcMatrix, read and moved by FromSTB14_Nodes).</summary>
        Friend Shared node(,,) As cf

        ''' <summary>
        ''' The material number (MM) of a steel grade in the job's steel table (KOZAI). A grade the
        ''' table lacks is added with the next free number, and the table is then written back with
        ''' the job. A blank grade gives 0.
        ''' </summary>
        Friend Shared Function aau(ByVal grade As String) As Integer
            grade = Trim(grade)
            If grade = "" Then Return 0
            Dim last As Integer = 0
            For i As Integer = 1 To UBound(FromSTB14.g_aryKozai)
                If FromSTB14.g_aryKozai(i) Is Nothing Then Continue For
                If Trim(FromSTB14.g_aryKozai(i).Kozai) = grade Then Return FromSTB14.g_aryKozai(i).MM
                last = Math.Max(last, FromSTB14.g_aryKozai(i).MM)
            Next
            Dim n As Integer = UBound(FromSTB14.g_aryKozai) + 1
            ReDim Preserve FromSTB14.g_aryKozai(n)
            FromSTB14.g_aryKozai(n) = New FileFormat.KOZAIxStructure With {.MM = last + 1, .Kozai = grade}
            FromSTB14.g_HasKozai_asParts = True
            Return last + 1
        End Function

        ''' <summary>
        ''' The mark that goes before a bar diameter of the given strength: the job's bar table
        ''' (HIGHBAR) names a bar of that strength by its mark and diameter (say "UD13" for D13).
        ''' "" when the table has no such bar.
        ''' </summary>
        Friend Shared Function aau(ByVal strength As String, ByVal diameter As String) As String
            strength = Trim(strength) : diameter = Trim(diameter)
            If strength = "" OrElse diameter = "" OrElse FromSTB14.g_aryHighQualityBar Is Nothing Then Return ""
            For Each bar As FileFormat.HIGHBARxStructure In FromSTB14.g_aryHighQualityBar
                If bar Is Nothing Then Continue For
                Dim mark As String = Trim(bar.KeiM)
                If Trim(bar.Mate) = strength AndAlso mark.Length > diameter.Length AndAlso mark.EndsWith(diameter) Then
                    Return mark.Substring(0, mark.Length - diameter.Length)
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Splits the axial bar count n of a rectangular column over its two faces, corner bars
        ''' counted on both: i + x = n / 2 + 2, i taking the larger half (for the longer side).
        ''' </summary>
        Friend Shared Sub aav(ByVal n As Integer, ByRef i As Integer, ByRef x As Integer)
            Dim perFacePair As Integer = (n + 4) \ 2
            i = (perFacePair + 1) \ 2
            x = perFacePair - i
        End Sub

        ''' <summary>The mark a section gets when the file gives it none (hidden text).</summary>
        Shared ReadOnly Property DefaultMark$ = B
        ''' <summary>A section's mark as the job keeps it: the file's mark, or the default mark when it is blank.</summary>
        Friend Shared Function aat(ByVal mark As String) As String
            If Trim(mark) = "" Then Return DefaultMark
            Return mark
        End Function

        ' Placements of parapets (aap, filled by FromSTB14.WallSections as SCsimai.Sims.aP_Haichi) and slabs
        ' (TData, filled by FromSTB14.SlabSections's GETSSSSTA), like ConvData.gGirPos.
        Friend Shared aap() As StbConvert.ConvData.GirPosInfo
        Friend Shared TData() As StbConvert.ConvData.GirPosInfo

        ''' <summary>A wall opening already converted: its mark, place and size, and the ids it was given.</summary>
        Friend Class ci
            Public Fugo As String = ""
            Public position_X As Double
            Public position_Y As Double
            Public length_X As Double
            Public length_Y As Double
            Public GID As Integer
            Public GUID As String = ""
        End Class
        ''' <summary>The wall openings converted so far, from 1.</summary>
        Friend Shared aaq() As ci

        ''' <summary>What stands between the two sizes of a two-size bar name (hidden text).</summary>
        Shared ReadOnly Property RebarPairSeparator$ = B
        ''' <summary>
        ''' Reads a bar name into the 0-based position of its size in the job's bar list (through
        ''' FromSTB14.g_aryRebar): 1 and rz for one size, 2 and rz, rrz for two sizes, 0 when a size
        ''' is not in the list. Like the other bar readers, the first character is dropped and the
        ''' number after it is the diameter ("D13" gives 13).
        ''' </summary>
        Friend Shared Function SeparateRebarName(ByVal name As String, ByRef rz As Integer, ByRef rrz As Integer) As Integer
            name = Trim(name)
            If RebarPairSeparator <> "" AndAlso name.Contains(RebarPairSeparator) Then
                Dim parts() As String = Split(name, RebarPairSeparator, 2)
                If BarPosition(parts(0), rz) AndAlso BarPosition(parts(1), rrz) Then Return 2
                Return 0
            End If
            If BarPosition(name, rz) Then Return 1
            Return 0
        End Function
        Private Shared Function BarPosition(ByVal name As String, ByRef position As Integer) As Boolean
            name = Trim(name)
            If name.Length < 2 OrElse FromSTB14.g_aryRebar Is Nothing Then Return False
            Dim dia As Integer = CInt(Val(name.Substring(1)))
            If dia < 1 OrElse dia > UBound(FromSTB14.g_aryRebar) OrElse FromSTB14.g_aryRebar(dia) < 1 Then Return False
            position = FromSTB14.g_aryRebar(dia) - 1
            Return True
        End Function

        ''' <summary>The grid numbers of a job node: its X axis, its Y axis (from 1, as ab.b.node takes it) and its story.</summary>
        Friend Class NodeGrid
            Public Xn As Integer
            Public Yn As Integer
            Public Zn As Integer
        End Class
        ''' <summary>The grid numbers of job node id (JobData.KeiNode): VID1, VID2 less the X axes (Nspx + 1), HID.</summary>
        Friend Shared Function zw(ByVal id As Integer) As NodeGrid
            Dim n As FileFormat.KEINODExStructure = JobData.KeiNode(id)
            Return New NodeGrid With {.Xn = n.VID1, .Yn = n.VID2 - (JobData.Nspx + 1), .Zn = n.HID}
        End Function

        ''' <summary>
        ''' True when the line along (dx2, dy2, dz2) slopes away from the line along (dx1, dy1, dz1)
        ''' by more than tolerance degrees, whichever way each runs (a zero-length direction has no
        ''' line and counts as sloping away): two girder pieces that do not slope away lie on one line.
        ''' </summary>
        Friend Shared Function aat(ByVal dx1 As Double, ByVal dy1 As Double, ByVal dz1 As Double, ByVal dx2 As Double, ByVal dy2 As Double, ByVal dz2 As Double, ByVal tolerance As Double) As Boolean
            Dim l1 As Double = Math.Sqrt(dx1 * dx1 + dy1 * dy1 + dz1 * dz1)
            Dim l2 As Double = Math.Sqrt(dx2 * dx2 + dy2 * dy2 + dz2 * dz2)
            If l1 = 0 OrElse l2 = 0 Then Return True
            Dim c As Double = Math.Min(1.0, Math.Abs(dx1 * dx2 + dy1 * dy2 + dz1 * dz2) / (l1 * l2))
            Return Math.Acos(c) * 180 / Math.PI > tolerance
        End Function

        ''' <summary>
        ''' Whether a column of this mark splits the girders it stands on: a column with a mark that
        ''' is not one of the first count marks of excluded (from 1).
        ''' </summary>
        Friend Shared Function aat(ByVal mark As String, ByVal count As Integer, ByVal excluded() As String) As Boolean
            mark = Trim(mark)
            If mark = "" Then Return False
            If excluded IsNot Nothing Then
                For i As Integer = 1 To Math.Min(count, UBound(excluded))
                    If Trim(excluded(i)) = mark Then Return False
                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' Turns a counter-clockwise outline clockwise: the corners (x, y) in reverse order, the
        ''' first corner kept first, and order() (each corner's original position) moved with them.
        ''' </summary>
        Friend Shared Sub CCWToCW(ByRef x() As Double, ByRef y() As Double, ByRef order() As Integer)
            Dim n As Integer = UBound(x)
            For i As Integer = 1 To n \ 2
                Dim j As Integer = n + 1 - i
                Dim tx As Double = x(i) : x(i) = x(j) : x(j) = tx
                Dim ty As Double = y(i) : y(i) = y(j) : y(j) = ty
                Dim t As Integer = order(i) : order(i) = order(j) : order(j) = t
            Next
        End Sub

        ''' <summary>
        ''' The bars at pitch along length (mm): one at the start and one every pitch after it
        ''' (length 1000 at 200 gives 6); 0 when the pitch or the length is not positive.
        ''' </summary>
        Friend Shared Function aat(ByVal length As Double, ByVal pitch As Double) As Integer
            If pitch <= 0 OrElse length <= 0 Then Return 0
            Return CInt(Int(length / pitch)) + 1
        End Function

        ''' <summary>
        ''' Records a pile row of the pile schedule (FromSTB14.PileSchedule) in the section list of the log, as
        ''' the other section steps record their rows: its footing mark, and where a column's row
        ''' shows its floors, the pile's two diameters (one when they are equal, a straight pile).
        ''' </summary>
        Friend Shared Sub aat(ByVal dia1 As Double, ByVal dia2 As Double, ByVal row As FileFormat.KUISTAxStructure)
            Dim size As String = CStr(dia1)
            If dia2 <> dia1 Then size &= ab.di.ϊ() & CStr(dia2)
            ConvCommon.ConvLog.SecLogList.Add(New ConvCommon.ConvLog.SecLogStructure With {.SecName = row.Fugo, .SecFloor = size, .SecBuzai = ConvCommon.ConvLog.SecLog.SecBuzai})
        End Sub

        ''' <summary>The number format of offsets written to the placement tables (hidden text).</summary>
        Shared ReadOnly Property aan$ = B
    End Class
End Namespace
