''' <summary>
''' Runs a conversion with no user input by loading every option into the shared StbConvert.ConvData
''' state, showing FrSTBForm modally, then reading the log and result back from that same state once
''' the dialog closes. Settings must be written before the form is constructed and shown, and
''' results are read only after ShowDialog returns. A separate helper tests whether a 2D point lies
''' strictly inside a line segment.
''' </summary>
Public Class FromStBridgeAutoConvert

    ''' <summary>
    ''' ConvertResult is reset to False first, so a run that never sets it reports failure; the
    ''' Boolean returned is whatever ConvData holds after the dialog closes.
    ''' </summary>
    Public Shared Function Convert(ByVal AppFlag As Integer, ByVal outputJobFullFileName As String, ByVal STBfile As String, ByVal ConvFormCaption As String, ByRef ConvertLog As String(), Optional ByVal WallFlag As Integer = 0, Optional ByVal WallAtu As Double = 10.0, Optional ByVal SlabFlag As Integer = 0, Optional ByVal SlabAtu As Double = 10.0, Optional ByVal SlabOffsetFlag As Integer = 0, Optional ByVal MabashiraFlag As Integer = 1, Optional ByVal HariZofsFlag As Integer = 0, Optional ByVal YukaKeishaFlag As Integer = 0, Optional ByVal KaburiFlag As Integer = 0, Optional ByVal HakamaFlag As Integer = 0, Optional ByVal HakamaKEI As String = "", Optional ByVal LevelSetFlag As Integer = 0, Optional ByVal StandardLevel As Double() = Nothing, Optional ByVal Kisokai_Flag As Integer = 0, Optional ByVal Kisokai_Height As Integer = 2000, Optional ByVal MadoKaiko_Flag As Integer = 0, Optional ByVal IpponBuzai_Flag As Integer = 0, Optional ByVal IpponBuzai_HasiraFugo As String = "C,SC", Optional ByVal ColumnIpponBuzai_Flag As Integer = 1, Optional ByVal KuiKisoInputType As Integer = 0, Optional ByVal ParentFormFlag As Boolean = False, Optional ByVal ParentFormLeft As Integer = 0, Optional ByVal ParentFormTop As Integer = 0, Optional ByVal ParentFormWidth As Integer = 0, Optional ByVal ParentFormHeight As Integer = 0) As Boolean
        StbConvert.ConvData.ConvertResult = False
        StbConvert.ConvData.ConvSettings = New StbConvert.ConvOption() With {.InputFile = STBfile, .JobName = System.IO.Path.GetFileNameWithoutExtension(outputJobFullFileName), .JobPath = System.IO.Path.GetDirectoryName(outputJobFullFileName), .JobFullFileName = outputJobFullFileName, .NonConvert_Watu_Flag = WallFlag, .NonConvert_Watu = WallAtu, .NonConvert_Satu_Flag = SlabFlag, .NonConvert_Satu = SlabAtu, .CCC2PPP_Flag = MabashiraFlag, .Kaburi_Flag = KaburiFlag, .SlabOffset_Flag = SlabOffsetFlag, .YukagumiKeisya_Flag = YukaKeishaFlag, .GGG_Zofs_Flag = HariZofsFlag, .Hakama_Flag = HakamaFlag, .Hakama_KEI = HakamaKEI, .Kisokai_Flag = Kisokai_Flag, .Kisokai_Height = Kisokai_Height, .Kisokai_NGmsg = False, .MadoKaiko_Flag = MadoKaiko_Flag, .IpponBuzai_Flag = IpponBuzai_Flag, .IpponBuzai_HasiraFugo = IpponBuzai_HasiraFugo, .ColumnIpponBuzai_Flag = ColumnIpponBuzai_Flag, .KuiKisoInputType = KuiKisoInputType}
        StbConvert.ConvData.ConvSettings.LevelSet_Flag = LevelSetFlag
        StbConvert.ConvData.ConvSettings.Standard_Level = New Double(2) {}
        ' StandardLevel defaults to Nothing and may hold fewer than three values, so indexing it
        ' can fail. Any error disables level setting and zeroes all three levels, including ones
        ' already copied. For example, a two-element array copies indexes 0 and 1, fails at 2, and
        ' ends with all three at 0.0.
        On Error Resume Next
        Err.Clear()
        StbConvert.ConvData.ConvSettings.Standard_Level(0) = StandardLevel(0)
        StbConvert.ConvData.ConvSettings.Standard_Level(1) = StandardLevel(1)
        StbConvert.ConvData.ConvSettings.Standard_Level(2) = StandardLevel(2)
        If Err.Number <> 0 Then
            StbConvert.ConvData.ConvSettings.LevelSet_Flag = 0
            StbConvert.ConvData.ConvSettings.Standard_Level(0) = 0.0
            StbConvert.ConvData.ConvSettings.Standard_Level(1) = 0.0
            StbConvert.ConvData.ConvSettings.Standard_Level(2) = 0.0
        End If
        ' Restores normal error handling so later failures are raised instead of silently skipped.
        On Error GoTo 0
        ' Nine slots, indexes 0 to 8. The loop sets only 1 to 8 to 1, so slot 0 stays 0.
        StbConvert.ConvData.ConvSettings.cnvFromSTB = New Integer(8) {}
        Dim convForm As FrSTBForm
        For i As Integer = 1 To 8
            StbConvert.ConvData.ConvSettings.cnvFromSTB(i) = 1
        Next
        StbConvert.ConvData.AutoConvertFlag = True
        StbConvert.ConvData.ConvFormCaption = ConvFormCaption
        StbConvert.ConvData.ParentFormFlag = ParentFormFlag
        StbConvert.ConvData.ParentFormLeft = ParentFormLeft
        StbConvert.ConvData.ParentFormTop = ParentFormTop
        StbConvert.ConvData.ParentFormWidth = ParentFormWidth
        StbConvert.ConvData.ParentFormHeight = ParentFormHeight
        StbConvert.ConvData.AppMode0 = False
        StbConvert.ConvData.AppMode1 = False
        StbConvert.ConvData.AppMode9 = False
        ' Any AppFlag other than 0, 1 or 9 leaves all three mode flags False.
        Select Case AppFlag
            Case 0
                StbConvert.ConvData.AppMode0 = True
            Case 1
                StbConvert.ConvData.AppMode1 = True
            Case 9
                StbConvert.ConvData.AppMode9 = True
        End Select
        convForm = New FrSTBForm(True)
        ' ShowDialog blocks until the form closes, which is why the log and result below are read
        ' only afterwards.
        convForm.ShowDialog()
        convForm.Dispose()
        ' Index 0 of ConvertLog is always left empty and the log entries are shifted up by one. A
        ' three-entry log gives a four-element array with entries at 1 to 3; an empty or missing
        ' log gives a single empty slot.
        ConvertLog = New String(0) {}
        If StbConvert.ConvData.ConvLog IsNot Nothing Then
            ConvertLog = New String(StbConvert.ConvData.ConvLog.Count) {}
            For g As Integer = 0 To StbConvert.ConvData.ConvLog.Count - 1
                ConvertLog(g + 1) = StbConvert.ConvData.ConvLog(g)
            Next
        End If
        Return StbConvert.ConvData.ConvertResult
    End Function

    ''' <summary>
    ''' Returns 1 when the unit direction from the start to the point matches the start-to-end
    ''' direction and the same test from the end also matches, otherwise 0. For segment
    ''' (0,0)-(10,0), point (5,0) passes both tests. Point (12,0) fails the second test, because
    ''' (-1,0) differs from (1,0).
    ''' </summary>
    Friend Shared Function PointOnSegmentCheck(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal px As Double, ByVal py As Double) As Integer
        Dim result As Integer = 0
        Dim dx1 As Double = x2 - x1
        Dim dy1 As Double = y2 - y1
        Dim dx2 As Double = px - x1
        Dim dy2 As Double = py - y1
        Dim length As Double = Math.Sqrt(dx1 ^ 2 + dy1 ^ 2)
        ' The zero-length guard avoids dividing by zero. A point on an endpoint keeps the vector
        ' (0,0), which never matches a unit vector, so endpoints return 0 unless the segment
        ' itself has zero length.
        If length > 0 Then
            dx1 /= length
            dy1 /= length
        End If
        length = Math.Sqrt(dx2 ^ 2 + dy2 ^ 2)
        If length > 0 Then
            dx2 /= length
            dy2 /= length
        End If
        ' The 0.00001 tolerance applies to unit-vector components, so it limits angle, not
        ' distance. A far point can be rejected for a smaller offset than a near one.
        If Math.Abs(dx1 - dx2) < 0.00001 And Math.Abs(dy1 - dy2) < 0.00001 Then
            dx1 = x1 - x2
            dy1 = y1 - y2
            dx2 = px - x2
            dy2 = py - y2
            length = Math.Sqrt(dx1 ^ 2 + dy1 ^ 2)
            If length > 0 Then
                dx1 /= length
                dy1 /= length
            End If
            length = Math.Sqrt(dx2 ^ 2 + dy2 ^ 2)
            If length > 0 Then
                dx2 /= length
                dy2 /= length
            End If
            If Math.Abs(dx1 - dx2) < 0.00001 And Math.Abs(dy1 - dy2) < 0.00001 Then
                result = 1
            End If
        End If
        Return result
    End Function

End Class
