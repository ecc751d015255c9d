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
        ''' <summary>A grid point: its coordinates, and whether a node of the file has moved it.</summary>
        Friend Class cf
            Public x As Double
            Public y As Double
            Public z As Double
            Public RewritingFlag As Boolean
        End Class
        ''' <summary>The grid points by X axis, Y axis and story number (read by FromSTB14_Nodes; no file fills it).</summary>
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

        ''' <summary>The number format of offsets written to the placement tables (hidden text).</summary>
        Shared ReadOnly Property aan$ = B
    End Class
End Namespace
