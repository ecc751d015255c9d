' Replaces and reads back two tables through the shared _command object: a material table built
' from a grid of MATETKSTDxStructure records plus an optional base row, and a HIGHBAR table built
' from a one-dimensional array. Each write first runs a clearing step, then inserts one command
' per record using SQL text joined from fixed Queries.SqlQueryText pieces. On a nonzero result it
' clears _succeeded, and only on a zero result does it call UpdateJobInfo. When AutoAccess is
' True, each public method opens the connection itself and closes it on every exit path. Results
' are 0 for success, 10000 as the generic failure code, or a SQLiteException's ErrorCode, and
' ReadHIGHBAR falls back to DefaultDataSet.ib() when there is nothing usable to return.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Data.SQLite
Partial Public Class DB

#Region "RAUF Object"
#Region "MATETKZS"
    ''' <summary>
    ''' Copies barKei and barMate into the slot of data chosen by barType, role and, for types 8 to
    ''' 15, axis. barType -1 selects TKSTD, and any barType without a case leaves data
    ''' untouched. The DetailClass or other sub-object for barType must already exist, because its
    ''' members are written through it.
    ''' </summary>
    Private Function AssignBarValues(ByRef data As FileFormat.MATETKSTDxStructure, ByVal barType As Integer, ByVal role As String, ByVal axis As String, ByVal barKei As String, ByVal barMate As String) As Integer

        ' No path assigns the function's result, so every call returns 0 whether or not a slot was
        ' written. A caller cannot learn from the return value which branch ran.
        Select Case barType
            Case -1
                ' TKSTD is the only target that treats an empty barMate specially: the text from
                ' amx() is stored in its place, so TKSTD.BarMate never ends up empty. BarKei is
                ' copied unchanged on both branches.
                If barMate <> "" Then
                    data.TKSTD.BarKei = barKei
                    data.TKSTD.BarMate = barMate
                Else
                    data.TKSTD.BarKei = barKei
                    data.TKSTD.BarMate = Queries.SqlQueryText.amx()
                End If
            Case 1
                ' String.Compare with two arguments is case-sensitive and uses the current
                ' culture, and 0 means equal. For types 1 to 7, a role matching neither aky() nor
                ' ami() falls through to Other, so an empty or unknown role still writes a slot.
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.FFF.Main.BarKei = barKei
                    data.FFF.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.FFF.Hokyo.BarKei = barKei
                    data.FFF.Hokyo.BarMate = barMate
                Else
                    data.FFF.Other.BarKei = barKei
                    data.FFF.Other.BarMate = barMate
                End If
            Case 2
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.KUI.Main.BarKei = barKei
                    data.KUI.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.KUI.Hokyo.BarKei = barKei
                    data.KUI.Hokyo.BarMate = barMate
                Else
                    data.KUI.Other.BarKei = barKei
                    data.KUI.Other.BarMate = barMate
                End If
            Case 3
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.NNN.Main.BarKei = barKei
                    data.NNN.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.NNN.Hokyo.BarKei = barKei
                    data.NNN.Hokyo.BarMate = barMate
                Else
                    data.NNN.Other.BarKei = barKei
                    data.NNN.Other.BarMate = barMate
                End If
            Case 4
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.CCC.Main.BarKei = barKei
                    data.CCC.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.CCC.Hokyo.BarKei = barKei
                    data.CCC.Hokyo.BarMate = barMate
                Else
                    data.CCC.Other.BarKei = barKei
                    data.CCC.Other.BarMate = barMate
                End If
            Case 5
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.CFT.Main.BarKei = barKei
                    data.CFT.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.CFT.Hokyo.BarKei = barKei
                    data.CFT.Hokyo.BarMate = barMate
                Else
                    data.CFT.Other.BarKei = barKei
                    data.CFT.Other.BarMate = barMate
                End If
            Case 6
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.FCC.Main.BarKei = barKei
                    data.FCC.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.FCC.Hokyo.BarKei = barKei
                    data.FCC.Hokyo.BarMate = barMate
                Else
                    data.FCC.Other.BarKei = barKei
                    data.FCC.Other.BarMate = barMate
                End If
            Case 7
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.PPP.Main.BarKei = barKei
                    data.PPP.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.PPP.Hokyo.BarKei = barKei
                    data.PPP.Hokyo.BarMate = barMate
                Else
                    data.PPP.Other.BarKei = barKei
                    data.PPP.Other.BarMate = barMate
                End If
            Case 8
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    ' Only an axis equal to Њ() selects an X slot. Any other axis, including an
                    ' empty string, selects the Y slot. For example, type 8 with role aky() and
                    ' axis "" writes FGG.MainY.
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.FGG.MainX.BarKei = barKei
                        data.FGG.MainX.BarMate = barMate
                    Else
                        data.FGG.MainY.BarKei = barKei
                        data.FGG.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.FGG.HokyoX.BarKei = barKei
                        data.FGG.HokyoX.BarMate = barMate
                    Else
                        data.FGG.HokyoY.BarKei = barKei
                        data.FGG.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.FGG.OtherX.BarKei = barKei
                        data.FGG.OtherX.BarMate = barMate
                    Else
                        data.FGG.OtherY.BarKei = barKei
                        data.FGG.OtherY.BarMate = barMate
                    End If
                End If
            ' Types 9 to 15 repeat type 8's rule on their own sub-object: role picks Main, Hokyo
            ' or Other, then axis picks X or Y, giving six possible slots each.
            Case 9
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CFG.MainX.BarKei = barKei
                        data.CFG.MainX.BarMate = barMate
                    Else
                        data.CFG.MainY.BarKei = barKei
                        data.CFG.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CFG.HokyoX.BarKei = barKei
                        data.CFG.HokyoX.BarMate = barMate
                    Else
                        data.CFG.HokyoY.BarKei = barKei
                        data.CFG.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CFG.OtherX.BarKei = barKei
                        data.CFG.OtherX.BarMate = barMate
                    Else
                        data.CFG.OtherY.BarKei = barKei
                        data.CFG.OtherY.BarMate = barMate
                    End If
                End If
            Case 10
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.GGG.MainX.BarKei = barKei
                        data.GGG.MainX.BarMate = barMate
                    Else
                        data.GGG.MainY.BarKei = barKei
                        data.GGG.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.GGG.HokyoX.BarKei = barKei
                        data.GGG.HokyoX.BarMate = barMate
                    Else
                        data.GGG.HokyoY.BarKei = barKei
                        data.GGG.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.GGG.OtherX.BarKei = barKei
                        data.GGG.OtherX.BarMate = barMate
                    Else
                        data.GGG.OtherY.BarKei = barKei
                        data.GGG.OtherY.BarMate = barMate
                    End If
                End If
            Case 11
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CGG.MainX.BarKei = barKei
                        data.CGG.MainX.BarMate = barMate
                    Else
                        data.CGG.MainY.BarKei = barKei
                        data.CGG.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CGG.HokyoX.BarKei = barKei
                        data.CGG.HokyoX.BarMate = barMate
                    Else
                        data.CGG.HokyoY.BarKei = barKei
                        data.CGG.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CGG.OtherX.BarKei = barKei
                        data.CGG.OtherX.BarMate = barMate
                    Else
                        data.CGG.OtherY.BarKei = barKei
                        data.CGG.OtherY.BarMate = barMate
                    End If
                End If
            Case 12
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.FBB.MainX.BarKei = barKei
                        data.FBB.MainX.BarMate = barMate
                    Else
                        data.FBB.MainY.BarKei = barKei
                        data.FBB.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.FBB.HokyoX.BarKei = barKei
                        data.FBB.HokyoX.BarMate = barMate
                    Else
                        data.FBB.HokyoY.BarKei = barKei
                        data.FBB.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.FBB.OtherX.BarKei = barKei
                        data.FBB.OtherX.BarMate = barMate
                    Else
                        data.FBB.OtherY.BarKei = barKei
                        data.FBB.OtherY.BarMate = barMate
                    End If
                End If
            Case 13
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CFB.MainX.BarKei = barKei
                        data.CFB.MainX.BarMate = barMate
                    Else
                        data.CFB.MainY.BarKei = barKei
                        data.CFB.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CFB.HokyoX.BarKei = barKei
                        data.CFB.HokyoX.BarMate = barMate
                    Else
                        data.CFB.HokyoY.BarKei = barKei
                        data.CFB.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CFB.OtherX.BarKei = barKei
                        data.CFB.OtherX.BarMate = barMate
                    Else
                        data.CFB.OtherY.BarKei = barKei
                        data.CFB.OtherY.BarMate = barMate
                    End If
                End If
            Case 14
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.BBB.MainX.BarKei = barKei
                        data.BBB.MainX.BarMate = barMate
                    Else
                        data.BBB.MainY.BarKei = barKei
                        data.BBB.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.BBB.HokyoX.BarKei = barKei
                        data.BBB.HokyoX.BarMate = barMate
                    Else
                        data.BBB.HokyoY.BarKei = barKei
                        data.BBB.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.BBB.OtherX.BarKei = barKei
                        data.BBB.OtherX.BarMate = barMate
                    Else
                        data.BBB.OtherY.BarKei = barKei
                        data.BBB.OtherY.BarMate = barMate
                    End If
                End If
            Case 15
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CBB.MainX.BarKei = barKei
                        data.CBB.MainX.BarMate = barMate
                    Else
                        data.CBB.MainY.BarKei = barKei
                        data.CBB.MainY.BarMate = barMate
                    End If
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CBB.HokyoX.BarKei = barKei
                        data.CBB.HokyoX.BarMate = barMate
                    Else
                        data.CBB.HokyoY.BarKei = barKei
                        data.CBB.HokyoY.BarMate = barMate
                    End If
                Else
                    If String.Compare(axis, Queries.SqlQueryText.Њ()) = 0 Then
                        data.CBB.OtherX.BarKei = barKei
                        data.CBB.OtherX.BarMate = barMate
                    Else
                        data.CBB.OtherY.BarKei = barKei
                        data.CBB.OtherY.BarMate = barMate
                    End If
                End If
            Case 16
                ' Types 16 and 17 differ from types 1 to 7 in two ways. Other is reached only
                ' through the akz() role, and a role matching none of aky(), akz() or ami() writes
                ' nothing and leaves the sub-object as it was.
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.WWW.Main.BarKei = barKei
                    data.WWW.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.akz()) = 0 Then
                    data.WWW.Other.BarKei = barKei
                    data.WWW.Other.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.WWW.Hokyo.BarKei = barKei
                    data.WWW.Hokyo.BarMate = barMate
                End If
            Case 17
                ' Type 17 follows the same three named roles as type 16, applied to BWW.
                If String.Compare(role, Queries.SqlQueryText.aky()) = 0 Then
                    data.BWW.Main.BarKei = barKei
                    data.BWW.Main.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.akz()) = 0 Then
                    data.BWW.Other.BarKei = barKei
                    data.BWW.Other.BarMate = barMate
                ElseIf String.Compare(role, Queries.SqlQueryText.ami()) = 0 Then
                    data.BWW.Hokyo.BarKei = barKei
                    data.BWW.Hokyo.BarMate = barMate
                End If
            ' Types 18 to 20 hold a single pair each, so role and axis are ignored for them.
            Case 18
                data.SSS.BarKei = barKei
                data.SSS.BarMate = barMate
            Case 19
                data.SSF.BarKei = barKei
                data.SSF.BarMate = barMate
            Case 20
                data.VOID.BarKei = barKei
                data.VOID.BarMate = barMate

            ' Type 0, values below -1 and values above 20 all land here and leave data unchanged.
            Case Else

        End Select

    End Function

    ''' <summary>
    ''' Empties the material table, then sends one ExecuteCommandSet call for each non-Nothing
    ''' sub-object found in wdata and Basedata. Each wdata record goes with its row index j, and
    ''' each Basedata record goes with -1. Column 0 of wdata and element 0 of Basedata are never
    ''' sent. The result is 0, 10000, or a SQLite error code.
    ''' </summary>
    Public Function WriteMATETKZS(ByVal wdata(,) As FileFormat.MATETKSTDxStructure, _
                   Optional ByVal Basedata() As FileFormat.MATETKSTDxStructure = Nothing) As Integer

        Dim i, j As Integer
        Dim x1, x2 As Integer
        Dim wcom As String
        Dim ectr As Integer = 0

        ' In AutoAccess mode this call opens its own connection, so every early return below
        ' closes it before leaving.
        If Me.AutoAccess = True Then Me.Open()

        ' The clearing step runs before the empty-input check, so even a call with nothing to
        ' insert performs it.
        If Not Me.ClearMateTable() Then
            Me._succeeded = False
            If Me.AutoAccess = True Then Me.Close()
            ' 10000 is the generic failure code used throughout this file, alongside the error
            ' codes taken from SQLiteException.
            WriteMATETKZS = 10000
            Exit Function
        End If

        ' A wdata with no rows, or a Basedata whose first dimension only has index 0, counts as
        ' empty here. The inserts are skipped only when both wdata and Basedata are empty.
        If (wdata Is Nothing OrElse UBound(wdata, 1) < 0) And _
           (Basedata Is Nothing OrElse UBound(Basedata, 1) < 1) Then
            If Me.AutoAccess = True Then Me.Close()
            WriteMATETKZS = ectr
            Exit Function
        End If

        '手順⑪
        wcom = Queries.SqlQueryText.ψё()
        ' wcom is assembled once from fixed pieces. The same text is handed to every
        ' ExecuteCommandSet call, together with the type code, the record and the row index.
        wcom &= Queries.SqlQueryText.ψЯ()
        wcom &= Queries.SqlQueryText.ihu()
        wcom &= Queries.SqlQueryText.Πө()
        wcom &= Queries.SqlQueryText.iip()
        wcom &= Queries.SqlQueryText.iiq()
        wcom &= Queries.SqlQueryText.iir()
        wcom &= Queries.SqlQueryText.cti()
        wcom &= Queries.SqlQueryText.ψб()
        wcom &= Queries.SqlQueryText.iig()
        wcom &= Queries.SqlQueryText.iis()
        wcom &= Queries.SqlQueryText.iit()
        wcom &= Queries.SqlQueryText.iiu()
        wcom &= Queries.SqlQueryText.iiv()


        Try

            ' x2, the second-dimension length of wdata (or the length of Basedata when wdata is
            ' Nothing), also bounds the Basedata loop, so Basedata
            ' needs at least x2 elements or the IndexOutOfRangeException ends in 10000. For
            ' example, wdata(3, 5) gives x1 = 4 and x2 = 6: rows 0 to 3, columns 1 to 5, and
            ' Basedata(1) to Basedata(5).
            If wdata Is Nothing Then
                ' With wdata Nothing, x1 is 0, so the grid loop does not run and only Basedata
                ' records are sent.
                x1 = 0
                x2 = Basedata.Length
            Else
                ' GetLongLength returns a Long, which Option Strict Off lets narrow implicitly
                ' into the Integer variables.
                x1 = wdata.GetLongLength(0)
                x2 = wdata.GetLongLength(1)
            End If

            ' Rows run from 0, but columns run from 1, so wdata(j, 0) is never sent for any row.
            For j = 0 To x1 - 1
                For i = 1 To x2 - 1
                    ' A Nothing cell produces no call at all, and its sub-objects are not
                    ' inspected.
                    If wdata(j, i) Is Nothing Then
                        'Do Nothing
                    Else

                        ' The codes 1 to 20 passed here must stay in step with the cases in
                        ' AssignBarValues: 1 to 17 for FFF to BWW, 18 for
                        ' SSS, 19 for SSF and 20 for VOID. A sub-object that is
                        ' Nothing gets no command.
                        If Not wdata(j, i).FFF Is Nothing Then
                            ' Each assignment replaces ectr, so the value tested after both loops
                            ' is the result of the last ExecuteCommandSet call made. A nonzero
                            ' result does not stop the loops; only an exception does.
                            ectr = Me.ExecuteCommandSet(wcom, 1, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).KUI Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 2, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).NNN Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 3, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).CCC Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 4, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).CFT Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 5, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).FCC Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 6, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).PPP Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 7, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).FGG Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 8, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).CFG Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 9, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).GGG Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 10, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).CGG Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 11, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).FBB Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 12, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).CFB Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 13, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).BBB Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 14, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).CBB Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 15, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).WWW Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 16, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).BWW Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 17, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).SSS Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 18, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).SSF Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 19, wdata(j, i), j)
                        End If

                        If Not wdata(j, i).VOID Is Nothing Then
                            ectr = Me.ExecuteCommandSet(wcom, 20, wdata(j, i), j)
                        End If

                    End If
                Next i
            Next j

            If Not Basedata Is Nothing Then
                ' j is reused here as the row index passed along, and -1 marks these records as
                ' coming from Basedata rather than from a wdata row.
                j = -1
                ' Starting at 1 skips Basedata(0), which matches the empty check above that treats
                ' a one-element Basedata as having nothing to write.
                For i = 1 To x2 - 1
                    If Not Basedata(i).FFF Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 1, Basedata(i), j)
                    End If
                    If Not Basedata(i).KUI Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 2, Basedata(i), j)
                    End If
                    If Not Basedata(i).NNN Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 3, Basedata(i), j)
                    End If

                    If Not Basedata(i).CCC Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 4, Basedata(i), j)
                    End If
                    If Not Basedata(i).CFT Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 5, Basedata(i), j)
                    End If

                    If Not Basedata(i).FCC Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 6, Basedata(i), j)
                    End If

                    If Not Basedata(i).PPP Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 7, Basedata(i), j)
                    End If

                    If Not Basedata(i).FGG Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 8, Basedata(i), j)
                    End If

                    If Not Basedata(i).CFG Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 9, Basedata(i), j)
                    End If

                    If Not Basedata(i).GGG Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 10, Basedata(i), j)
                    End If

                    If Not Basedata(i).CGG Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 11, Basedata(i), j)
                    End If

                    If Not Basedata(i).FBB Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 12, Basedata(i), j)
                    End If
                    If Not Basedata(i).CFB Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 13, Basedata(i), j)
                    End If
                    If Not Basedata(i).BBB Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 14, Basedata(i), j)
                    End If
                    If Not Basedata(i).CBB Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 15, Basedata(i), j)
                    End If
                    If Not Basedata(i).WWW Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 16, Basedata(i), j)
                    End If
                    If Not Basedata(i).BWW Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 17, Basedata(i), j)
                    End If

                    If Not Basedata(i).SSS Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 18, Basedata(i), j)
                    End If
                    If Not Basedata(i).SSF Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 19, Basedata(i), j)
                    End If

                    If Not Basedata(i).VOID Is Nothing Then
                        ectr = Me.ExecuteCommandSet(wcom, 20, Basedata(i), j)
                    End If

                Next i
            End If

        Catch ex As SQLiteException
            ' An exception ends both loops at the record being sent, so no later record is
            ' processed. The SQLite error code becomes the result.
            ectr = ex.ErrorCode
        Catch ex As Exception
            ' Only non-SQLite exceptions record their message in _lastErrorMessage.
            Me._lastErrorMessage = ex.Message
            ectr = 10000
        End Try

        '更新

        If ectr <> 0 Then
            ' This method only ever sets _succeeded to False and never back to True.
            Me._succeeded = False
        End If

        If Me.AutoAccess = True Then Me.Close()

        If ectr = 0 Then
            ' UpdateJobInfo runs only after a write with a zero result, and in AutoAccess mode it
            ' runs after the connection has already been closed.
            Me.UpdateJobInfo()
        End If

        WriteMATETKZS = ectr
    End Function


    ''' <summary>
    ''' Runs the clearing statement for the material table on the shared _command, using whatever
    ''' connection the caller has open; it does not open one itself. Any exception, including one
    ''' from the DeleteFrom fallback, returns False, and WriteMATETKZS turns that into 10000 before
    ''' sending any record.
    ''' </summary>
    Private Function ClearMateTable() As Boolean

        Dim rtnval As Boolean
        Dim wstr As String
        rtnval = True

        '手順⑩
        wstr = Queries.SqlQueryText.ψъ()
        wstr &= Queries.SqlQueryText.ψЦ()
        wstr &= Queries.SqlQueryText.ψы()
        wstr &= Queries.SqlQueryText.ijb()
        wstr &= Queries.SqlQueryText.ijc()
        wstr &= Queries.SqlQueryText.ψь()
        wstr &= Queries.SqlQueryText.ije()
        wstr &= Queries.SqlQueryText.ψэ()


        Try
            _command.CommandText = wstr
            Dim kos As Integer = _command.ExecuteNonQuery()
            ' A negative count from ExecuteNonQuery triggers a second clearing step through
            ' DeleteFrom with the ψю() text. A count of 0 or more is accepted as done.
            If kos < 0 Then
                Me.DeleteFrom(Queries.SqlQueryText.ψю())
            End If


        Catch ex As Exception '失敗
            rtnval = False
        End Try


        ClearMateTable = rtnval
    End Function
#End Region

#Region "HIGHBAR"
    ''' <summary>
    ''' Empties the HIGHBAR table, then inserts wdata(1) through wdata(UBound) as one row each,
    ''' binding six typed parameters per row on the shared _command. Element 0 is never written. The
    ''' return codes follow WriteMATETKZS: 0, 10000, or a SQLite error code.
    ''' </summary>
    Public Function WriteHIGHBAR(ByVal wdata() As FileFormat.HIGHBARxStructure) As Integer

        Dim i As Integer
        Dim wcom As String
        Dim ectr As Integer = 0

        If Me.AutoAccess = True Then Me.Open()
        ' A clearing failure returns 10000 before the input is even checked.
        If Not Me.ClearHighbarTable() Then
            Me._succeeded = False
            If Me.AutoAccess = True Then Me.Close()
            WriteHIGHBAR = 10000
            Exit Function
        End If
        ' An array holding only index 0 counts as empty, which matches the insert loop starting at
        ' 1. In that case the call returns 0 after the clearing step.
        If wdata Is Nothing OrElse UBound(wdata, 1) < 1 Then
            If Me.AutoAccess = True Then Me.Close()
            WriteHIGHBAR = ectr
            Exit Function
        End If


        '手順⑪
        wcom = Queries.SqlQueryText.ψщ()
        wcom &= Queries.SqlQueryText.ΣЏ()
        wcom &= Queries.SqlQueryText.ΣА()
        wcom &= Queries.SqlQueryText.ΉΔ()
        wcom &= Queries.SqlQueryText.ΣБ()
        wcom &= Queries.SqlQueryText.ΉΙ()
        wcom &= Queries.SqlQueryText.ΣВ()
        wcom &= Queries.SqlQueryText.cti()
        wcom &= Queries.SqlQueryText.ΣГ()
        wcom &= Queries.SqlQueryText.ΣД()
        wcom &= Queries.SqlQueryText.ΉЃ()
        wcom &= Queries.SqlQueryText.ΣЕ()
        wcom &= Queries.SqlQueryText.ΉЈ()
        wcom &= Queries.SqlQueryText.ΣЖ()

        Try

            For i = 1 To UBound(wdata, 1)

                ' Parameters.Add appends to the collection, so clearing it on each pass stops the
                ' previous row's parameters, or any left by earlier commands, from being bound
                ' again.
                _command.Parameters.Clear()
                ' KeiM and Mate are bound as strings, KeiS, Area and Weight as doubles, and
                ' ActiveFlag as Int16. ReadHIGHBAR converts the same fields back with CStr, CDbl
                ' and CInt.
                _command.Parameters.Add(Queries.SqlQueryText.ΣЗ(), DbType.String).Value = wdata(i).KeiM
                _command.Parameters.Add(Queries.SqlQueryText.ΣИ(), DbType.Double).Value = wdata(i).KeiS
                _command.Parameters.Add(Queries.SqlQueryText.ΣЙ(), DbType.String).Value = wdata(i).Mate
                _command.Parameters.Add(Queries.SqlQueryText.ΣК(), DbType.Double).Value = wdata(i).Area
                _command.Parameters.Add(Queries.SqlQueryText.Ίº(), DbType.Double).Value = wdata(i).Weight
                _command.Parameters.Add(Queries.SqlQueryText.ΣЛ(), DbType.Int16).Value = wdata(i).ActiveFlag

                ' Setting the text inside the loop keeps each execution independent of the text
                ' that ClearHighbarTable last placed on the shared _command.
                _command.CommandText = wcom

                ' The affected-row count is mapped: more than 0 becomes 0, exactly 0 becomes
                ' 10000, and a negative count is kept as is. The loop goes on after a failure,
                ' but the first nonzero result is kept as the return value.
                Dim rc As Integer = _command.ExecuteNonQuery()
                If rc > 0 Then
                    rc = 0
                ElseIf rc = 0 Then '失敗
                    rc = 10000
                End If
                ' For example, affected counts of 1, 0 and 1 on three rows give rc values of 0,
                ' 10000 and 0, so ectr ends as 10000 even though the third row succeeded.
                If ectr = 0 Then ectr = rc

            Next i


        Catch ex As SQLiteException
            ' An exception stops the loop at the current row, and rows after it are not sent.
            ectr = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            ectr = 10000
        End Try

        '更新

        If ectr <> 0 Then
            Me._succeeded = False
        End If

        If Me.AutoAccess = True Then Me.Close()

        If ectr = 0 Then
            Me.UpdateJobInfo()
        End If

        WriteHIGHBAR = ectr

    End Function

    ''' <summary>
    ''' Fills rdata with the HIGHBAR table's rows, starting at index 1. An empty table returns 0
    ''' with the default set from DefaultDataSet.ib(). A failed or empty read returns a nonzero
    ''' code, also with the defaults.
    ''' </summary>
    Public Function ReadHIGHBAR(ByRef rdata() As FileFormat.HIGHBARxStructure) As Integer

        Dim ectr As Integer = 0

        Dim i As Integer
        Dim rcnt As Integer = 0
        Dim wstr As String

        Dim wdr As SQLiteDataReader = Nothing
        ' The declared bound does not last: the assignment from DefaultDataSet.ib() replaces the
        ' array, so its size afterwards is whatever ib() returns.
        Dim tbData(57) As FileFormat.HIGHBARxStructure
        ReDim rdata(0)

        If Me.AutoAccess = True Then Me.Open()
        ' The defaults are loaded before the count is taken, so both fallback paths below have
        ' them ready.
        tbData = DefaultDataSet.ib()

        ' GetRecordNumber receives the same kfl() text that ClearHighbarTable passes to
        ' DeleteFrom, with an empty second argument.
        rcnt = Me.GetRecordNumber(Queries.SqlQueryText.kfl(), "")
        If rcnt < 1 Then
            If Me.AutoAccess = True Then Me.Close()
            ReDim rdata(57)
            ' Assigning tbData replaces the array just created by ReDim, so rdata ends up as the
            ' array returned by ib() rather than an array of 58 elements.
            rdata = tbData
            ReadHIGHBAR = 0
            Exit Function
        End If

        ' Slots 1 to rcnt receive new objects, and index 0 is left out. For example, a count of 3
        ' gives rdata(0 To 3) with rdata(1) to rdata(3) created here.
        ReDim rdata(rcnt)
        For i = 1 To rcnt
            rdata(i) = New FileFormat.HIGHBARxStructure
        Next i


        wstr = Queries.SqlQueryText.ψш()

        Try
            _command.CommandText = wstr

            wdr = _command.ExecuteReader()
            ' From here on rcnt is reused as the next slot to fill, so the first row read goes
            ' into rdata(1).
            rcnt = 1
            Do
                wdr.Read()
                If wdr.HasRows = False Then Exit Do

                ' Columns are matched by name against SqlQueryText texts. Their order in the query
                ' does not matter, and any column without a matching case is ignored. A NULL
                ' column leaves that field as the freshly created object had it.
                For i = 0 To wdr.FieldCount - 1
                    If wdr.IsDBNull(i) = False Then
                        Select Case wdr.GetName(i)
                            Case Queries.SqlQueryText.ΣЉ()
                                rdata(rcnt).KeiM = CStr(wdr(Queries.SqlQueryText.ΣЉ()))
                            Case Queries.SqlQueryText.ΣЊ()
                                rdata(rcnt).KeiS = CDbl(wdr(Queries.SqlQueryText.ΣЊ()))
                            Case Queries.SqlQueryText.Έҗ()
                                rdata(rcnt).Mate = CStr(wdr(Queries.SqlQueryText.Έҗ()))
                            Case Queries.SqlQueryText.ΣЋ()
                                rdata(rcnt).Area = CDbl(wdr(Queries.SqlQueryText.ΣЋ()))
                            Case Queries.SqlQueryText.ΈҢ()
                                rdata(rcnt).Weight = CDbl(wdr(Queries.SqlQueryText.ΈҢ()))
                            Case Queries.SqlQueryText.ΣЌ()
                                rdata(rcnt).ActiveFlag = CInt(wdr(Queries.SqlQueryText.ΣЌ()))
                        End Select
                    End If
                Next i
                ' rcnt advances once per pass, so after n rows it stands at n + 1. More rows than
                ' the earlier count would index past the end of rdata and end in the generic
                ' catch.
                rcnt += 1
            Loop

            ' rcnt below 2 means no row was stored. This counts as a failure even though the count
            ' query reported records.
            If rcnt < 2 Then
                ectr = 10000
            End If

            wdr.Close()

        Catch ex As SQLiteException
            ectr = ex.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            ectr = 10000
        Finally
            ' Finally closes the reader when an exception skipped the Close call above. A reader
            ' that is already closed is left alone.
            If wdr IsNot Nothing AndAlso Not wdr.IsClosed Then wdr.Close()
        End Try

        '更新

        If ectr <> 0 Then
            Me._succeeded = False
        End If

        If Me.AutoAccess = True Then Me.Close()


        ' On any failure, rows already read are dropped and the defaults are returned together
        ' with the nonzero code.
        If ectr <> 0 Then
            ReDim rdata(57)
            rdata = tbData
        End If
        ReadHIGHBAR = ectr
    End Function

    ''' <summary>
    ''' Applies the same clearing pattern as ClearMateTable to the HIGHBAR table. A negative count
    ''' falls back to DeleteFrom with the kfl() text, and any exception returns False, which
    ''' WriteHIGHBAR turns into 10000.
    ''' </summary>
    Private Function ClearHighbarTable() As Boolean

        Dim rtnval As Boolean
        Dim wstr As String
        rtnval = True

        '手順⑩
        wstr = Queries.SqlQueryText.ψц()
        wstr &= Queries.SqlQueryText.Σώ()
        wstr &= Queries.SqlQueryText.ΣЁ()
        wstr &= Queries.SqlQueryText.ΣЂ()
        wstr &= Queries.SqlQueryText.ΣЃ()
        wstr &= Queries.SqlQueryText.ΣЄ()
        wstr &= Queries.SqlQueryText.πњ()
        wstr &= Queries.SqlQueryText.ΣІ()


        Try
            ' Like ClearMateTable, this replaces only the command text and leaves
            ' _command.Parameters as it was.
            _command.CommandText = wstr
            Dim kos As Integer = _command.ExecuteNonQuery()
            If kos < 0 Then
                Me.DeleteFrom(Queries.SqlQueryText.kfl())
            End If


        Catch ex As Exception '失敗
            rtnval = False
        End Try


        ClearHighbarTable = rtnval

    End Function

#End Region

#End Region

End Class
