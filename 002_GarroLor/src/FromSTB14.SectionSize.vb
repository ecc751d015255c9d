' Looks up a beam section by id in the loaded STB model and returns its overall width and depth
' through the ByRef parameters. The RC, steel and SRC beam section lists are searched in that
' order, and the first usable match ends the search. For RC and SRC figures that vary along the
' beam, each dimension is the largest value found at any station, taken separately. Steel sizes
' come from the shape names that 断面情報を作成 resolves, merged by maximum. Both results stay 0 when no
' list yields a size.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports GarroLor.Form1
Imports GarroLor.Module1
Imports GarroLor.Module4
Imports GarroLor.FileFormat.GGGSTAxStructure

Partial Public Module FromSTB14

    'STB→構造伏図
    Private Sub GetSectionSize(ByVal secId As Integer, ByRef width As Double, ByRef depth As Double)
        ' Resetting first matters because the steel search merges by keeping the larger value, so
        ' leftover caller values would otherwise survive as results.
        width = 0 : depth = 0
        ' The RC list is searched first, so an id with a recognized RC figure returns here even if
        ' the same id also appears in the steel or SRC lists.
        If StbDocument.StbModel.StbSections.StbSecBeams_RC IsNot Nothing Then
            ' The loops are 1-based and index with i - 1, so the counter runs from 1 to Count.
            For i = 1 To StbDocument.StbModel.StbSections.StbSecBeams_RC.Count
                If StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).id = secId Then
                    ' An id match whose figure is missing, or is none of the three kinds tested,
                    ' does not end the search: it continues to later RC entries and then to the
                    ' steel and SRC lists.
                    If StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure IsNot Nothing Then
                        If StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecStraight IsNot Nothing Then
                            ' A straight figure has one constant size, so it is used as given.
                            width = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecStraight.width
                            depth = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecStraight.depth
                            Exit Sub
                        ElseIf StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch IsNot Nothing Then
                            ' Width and depth are maximized independently over start, end and
                            ' center, so the pair can mix stations. For example, start 400x700,
                            ' end 450x800 and center 400x600 give width 450 and depth 800.
                            width = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.width_start
                            depth = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.depth_start
                            If width < StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.width_end Then width = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.width_end
                            If depth < StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.depth_end Then depth = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.depth_end
                            If width < StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.width_center Then width = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.width_center
                            If depth < StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.depth_center Then
                                depth = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecHaunch.depth_center
                            End If
                            Exit Sub
                        ElseIf StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecTaper IsNot Nothing Then
                            ' Only the start and end of a taper are compared here, and the larger
                            ' of each is kept.
                            width = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecTaper.width_start
                            depth = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecTaper.depth_start
                            If width < StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecTaper.width_end Then width = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecTaper.width_end
                            If depth < StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecTaper.depth_end Then
                                depth = StbDocument.StbModel.StbSections.StbSecBeams_RC(i - 1).StbSecFigure.StbSecTaper.depth_end
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            Next
        End If
        ' One shape object is reused for every shape name, and its BB and HH are read only after a
        ' call that returns 0.
        Dim shapeName As String = "", shape As New SGGSTAxSHAPE, shapeNote As String = ""
        If StbDocument.StbModel.StbSections.StbSecBeams_S IsNot Nothing Then
            For i = 1 To StbDocument.StbModel.StbSections.StbSecBeams_S.Count
                If StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).id = secId AndAlso StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).StbSecSteelBeam IsNot Nothing Then
                    ' Every steel shape listed under a matching section is merged, so the results
                    ' become the largest BB and largest HH among the shapes that resolved,
                    ' possibly taken from different shapes.
                    For j = 1 To StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).StbSecSteelBeam.Count
                        ' Null entries in the shape list are skipped rather than ending the loop.
                        If StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).StbSecSteelBeam(j - 1) IsNot Nothing Then
                            shapeName = StbDocument.StbModel.StbSections.StbSecBeams_S(i - 1).StbSecSteelBeam(j - 1).shape
                            If 断面情報を作成(shape, shapeName, shapeNote, "") = 0 Then
                                If width < shape.BB Then width = shape.BB
                                If depth < shape.HH Then depth = shape.HH
                            End If
                        End If
                    Next
                    ' The search ends only when both values are positive. Otherwise it goes on to
                    ' later steel entries with the same id and then to SRC, and the partial values
                    ' are kept.
                    If width > 0 And depth > 0 Then Exit Sub
                End If
            Next
        End If
        ' The SRC search runs only when RC and steel gave no complete size. Its straight, haunch
        ' and taper branches each assign the start or straight values outright, so they replace
        ' any partial steel values.
        If StbDocument.StbModel.StbSections.StbSecBeams_SRC IsNot Nothing Then
            For i = 1 To StbDocument.StbModel.StbSections.StbSecBeams_SRC.Count
                ' Matching works as in the RC block: an entry with no usable figure lets the loop
                ' move on to later entries.
                If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).id = secId Then
                    If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure IsNot Nothing Then
                        If StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecStraight IsNot Nothing Then
                            width = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecStraight.width
                            depth = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecStraight.depth
                            Exit Sub
                        ElseIf StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch IsNot Nothing Then
                            ' The haunch is merged exactly as in the RC branch, taking the larger
                            ' value per dimension over start, end and center.
                            width = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.width_start
                            depth = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.depth_start
                            If width < StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.width_end Then width = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.width_end
                            If depth < StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.depth_end Then depth = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.depth_end
                            If width < StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.width_center Then width = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.width_center
                            If depth < StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.depth_center Then
                                depth = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecHaunch.depth_center
                            End If
                            Exit Sub
                        ElseIf StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecTaper IsNot Nothing Then
                            ' The taper compares only its start and end, as in the RC branch.
                            width = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecTaper.width_start
                            depth = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecTaper.depth_start
                            If width < StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecTaper.width_end Then width = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecTaper.width_end
                            If depth < StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecTaper.depth_end Then
                                depth = StbDocument.StbModel.StbSections.StbSecBeams_SRC(i - 1).StbSecFigure.StbSecTaper.depth_end
                            End If
                            ' If no SRC entry matches, the sub ends with whatever the steel search
                            ' left, which may still be 0 in one or both values.
                            Exit Sub
                        End If
                    End If
                End If
            Next
        End If
    End Sub

End Module
