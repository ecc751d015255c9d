' Loads rows of the FCCHAI table into a caller-supplied array of FileFormat.FCCHAIxStructure, one
' element per row starting at index 1. It first sizes the array from GetRecordNumber's count of
' the whole table, then runs the given SQL through the shared _command and copies each non-null
' column into the matching structure member by comparing the column name with the CHAI name
' constants. When AutoAccess is True the method opens and closes the connection itself; otherwise
' the caller must have opened it first. The result is 0 on success or an empty table, the SQLite
' error code on a database error, and 10000 when no row was read or another exception occurred.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB

    '---------------------------------------------------------------------------------------
    '   Argment :(O)   rdatas() As FCCHAIxStructure
    Public Function ReadFCCHAI(ByRef rdatas() As FileFormat.FCCHAIxStructure, _
                              Optional ByVal whereinfo As String = _
                             "SELECT * FROM FCCHAI" _
                                ) As Integer
        '----------------------------
        'ローカル変数
        '----------------------------
        Dim cx As Integer      'カウンタ
        ' cy has two roles: first it holds the table's row count, then it becomes the 1-based
        ' index of the row being copied.
        Dim cy As Integer      'カウンタ
        Dim sql As String      'SQL文
        Dim myReader As SQLiteDataReader
        ' Stays 0 unless a later step records a failure; this value is also what the caller gets
        ' back.
        Dim ret As Integer = 0
        '----------------------------
        'データエンティティ数整合性
        '----------------------------
        ReDim rdatas(0)
        '-------------------------
        '   データベースオープン
        '-------------------------
        If AutoAccess = True Then
            ' With AutoAccess False no connection is opened here, so _command must already be
            ' usable.
            Open()
        End If
        '-----------------------------
        '   カウントを取得する
        '-----------------------------
        cy = GetRecordNumber(Tbls.FCCHAI, "")
        ' The count covers the whole FCCHAI table regardless of whereinfo, so an empty table ends
        ' the read before any SQL runs.
        If cy < 1 Then
            '----------------------
            '   データなしで戻る
            '----------------------
            If AutoAccess = True Then
                Close()
            End If
            ' The caller then gets an array holding only the unused index 0, and _succeeded is
            ' left unchanged.
            Return 0
        End If
        ' Slot 0 is never filled; records go to 1..cy, so a table of 3 rows gives rdatas(0..3)
        ' with data in 1 to 3.
        ReDim rdatas(cy)  'レコード数＋１
        '------------------------------
        '   領域を確保する
        '------------------------------
        For cx = 1 To cy
            ' Every slot gets a fresh instance so members whose columns are null or absent keep
            ' their default values instead of failing on an empty slot.
            rdatas(cx) = New FileFormat.FCCHAIxStructure
        Next
        ' whereinfo is used as the full statement text, not appended as a WHERE clause, so any
        ' override must be a complete SELECT on FCCHAI.
        sql = whereinfo
        Try
            _command.CommandText = sql
            ' If this throws, myReader stays Nothing, which the Finally block checks before
            ' closing.
            myReader = _command.ExecuteReader()

            '-----------------------------------------
            '   データを構造体に
            '-----------------------------------------
            cy = 1
            ' cy is reset to 1 before this loop so the first row read lands in rdatas(1).
            Do While True
                myReader.Read()
                ' The loop leaves only when HasRows reports False.
                If myReader.HasRows = False Then
                    Exit Do
                End If
                ' Columns are matched by name rather than by position, so the column order of the
                ' SELECT does not matter and unknown columns are skipped.
                For cx = 0 To myReader.FieldCount - 1
                    ' Null columns are skipped, leaving the default value set when the slot was
                    ' created.
                    If myReader.IsDBNull(cx) = False Then
                        Dim pnt As String = myReader.GetName(cx)

                        '--------------------------------------------------------------------------------
                        '       select COMMONstructure
                        '--------------------------------------------------------------------------------
                        Select Case pnt
                            ' Each Case converts with CInt, CDbl or CStr; a stored value that
                            ' cannot be converted raises an exception that the general Catch turns
                            ' into 10000.
                            Case CHAI.GID
                                rdatas(cy).GID = CInt(myReader(CHAI.GID))
                            Case CHAI.NodeID
                                rdatas(cy).NodeID = CInt(myReader(CHAI.NodeID))
                            Case CHAI.Fugo
                                rdatas(cy).Fugo = CStr(myReader(CHAI.Fugo))
                            Case CHAI.Angle
                                rdatas(cy).Angle = CDbl(myReader(CHAI.Angle))

                                '-----------------------------
                                '   ORIGINALstructure
                                '-----------------------------
                            Case CHAI.Level.KKAI
                                rdatas(cy).Level.KKAI = CInt(myReader(CHAI.Level.KKAI))
                            Case CHAI.Level.KLVL
                                rdatas(cy).Level.KLVL = CDbl(myReader(CHAI.Level.KLVL))
                            Case CHAI.Level.KLVL2
                                rdatas(cy).Level.KLVL2 = CDbl(myReader(CHAI.Level.KLVL2))

                            ' Reading the X offset also marks the Yori X part as CONSTRUCT and
                            ' copies the same value into Yori.X, so Yori is filled only for rows
                            ' whose offset column is non-null.
                            Case CHAI.Offset.X
                                rdatas(cy).Offset.X = CDbl(myReader(CHAI.Offset.X))
                                rdatas(cy).Yori.Fx = YoriKbn.CONSTRUCT
                                rdatas(cy).Yori.X = rdatas(cy).Offset.X

                            ' Same as the X offset: the Y value is stored in both Offset.Y and
                            ' Yori.Y, and Fy is set to CONSTRUCT.
                            Case CHAI.Offset.Y
                                rdatas(cy).Offset.Y = CDbl(myReader(CHAI.Offset.Y))
                                rdatas(cy).Yori.Fy = YoriKbn.CONSTRUCT
                                rdatas(cy).Yori.Y = rdatas(cy).Offset.Y

                            Case CHAI.Fks.LW
                                rdatas(cy).Fks.LW = CDbl(myReader(CHAI.Fks.LW))
                            Case CHAI.Fks.DW
                                rdatas(cy).Fks.DW = CDbl(myReader(CHAI.Fks.DW))
                            Case CHAI.Fks.RW
                                rdatas(cy).Fks.RW = CDbl(myReader(CHAI.Fks.RW))
                            Case CHAI.Fks.UW
                                rdatas(cy).Fks.UW = CDbl(myReader(CHAI.Fks.UW))
                            Case CHAI.Fks.MW
                                rdatas(cy).Fks.MW = CDbl(myReader(CHAI.Fks.MW))

                            ' The three members of TekM1 come from separate columns, so a row may
                            ' have some of them set and others left at their defaults.
                            Case CHAI.Fks.TekM1.KEI
                                rdatas(cy).Fks.TekM1.KEI = CStr(myReader(CHAI.Fks.TekM1.KEI))
                            Case CHAI.Fks.TekM1.NUM
                                rdatas(cy).Fks.TekM1.NUM = CInt(myReader(CHAI.Fks.TekM1.NUM))
                            Case CHAI.Fks.TekM1.LENG
                                rdatas(cy).Fks.TekM1.LENG = CDbl(myReader(CHAI.Fks.TekM1.LENG))

                            Case CHAI.Fks.TekM2.KEI
                                rdatas(cy).Fks.TekM2.KEI = CStr(myReader(CHAI.Fks.TekM2.KEI))
                            Case CHAI.Fks.TekM2.NUM
                                rdatas(cy).Fks.TekM2.NUM = CInt(myReader(CHAI.Fks.TekM2.NUM))
                            Case CHAI.Fks.TekM2.LENG
                                rdatas(cy).Fks.TekM2.LENG = CDbl(myReader(CHAI.Fks.TekM2.LENG))

                            Case CHAI.Fks.TekM3.KEI
                                rdatas(cy).Fks.TekM3.KEI = CStr(myReader(CHAI.Fks.TekM3.KEI))
                            Case CHAI.Fks.TekM3.NUM
                                rdatas(cy).Fks.TekM3.NUM = CInt(myReader(CHAI.Fks.TekM3.NUM))
                            Case CHAI.Fks.TekM3.LENG
                                rdatas(cy).Fks.TekM3.LENG = CDbl(myReader(CHAI.Fks.TekM3.LENG))

                            Case CHAI.Fks.TekS1.KEI
                                rdatas(cy).Fks.TekS1.KEI = CStr(myReader(CHAI.Fks.TekS1.KEI))
                            Case CHAI.Fks.TekS1.NUM
                                rdatas(cy).Fks.TekS1.NUM = CInt(myReader(CHAI.Fks.TekS1.NUM))
                            Case CHAI.Fks.TekS1.LENG
                                rdatas(cy).Fks.TekS1.LENG = CDbl(myReader(CHAI.Fks.TekS1.LENG))

                            Case CHAI.Fks.TekS2.KEI
                                rdatas(cy).Fks.TekS2.KEI = CStr(myReader(CHAI.Fks.TekS2.KEI))
                            Case CHAI.Fks.TekS2.NUM
                                rdatas(cy).Fks.TekS2.NUM = CInt(myReader(CHAI.Fks.TekS2.NUM))
                            Case CHAI.Fks.TekS2.LENG
                                rdatas(cy).Fks.TekS2.LENG = CDbl(myReader(CHAI.Fks.TekS2.LENG))

                            ' All Teichaku Top and Btm values are read as integers with CInt,
                            ' unlike the Fks and Kbr widths, which are read as doubles.
                            Case CHAI.Teichaku.Top.KEI
                                rdatas(cy).Teichaku.Top.KEI = CInt(myReader(CHAI.Teichaku.Top.KEI))
                            Case CHAI.Teichaku.Top.EN
                                rdatas(cy).Teichaku.Top.EN = CInt(myReader(CHAI.Teichaku.Top.EN))
                            Case CHAI.Teichaku.Top.U1
                                rdatas(cy).Teichaku.Top.U1 = CInt(myReader(CHAI.Teichaku.Top.U1))
                            Case CHAI.Teichaku.Top.U2
                                rdatas(cy).Teichaku.Top.U2 = CInt(myReader(CHAI.Teichaku.Top.U2))
                            Case CHAI.Teichaku.Top.D1
                                rdatas(cy).Teichaku.Top.D1 = CInt(myReader(CHAI.Teichaku.Top.D1))
                            Case CHAI.Teichaku.Top.D2
                                rdatas(cy).Teichaku.Top.D2 = CInt(myReader(CHAI.Teichaku.Top.D2))
                            Case CHAI.Teichaku.Top.L1
                                rdatas(cy).Teichaku.Top.L1 = CInt(myReader(CHAI.Teichaku.Top.L1))
                            Case CHAI.Teichaku.Top.L2
                                rdatas(cy).Teichaku.Top.L2 = CInt(myReader(CHAI.Teichaku.Top.L2))
                            Case CHAI.Teichaku.Top.R1
                                rdatas(cy).Teichaku.Top.R1 = CInt(myReader(CHAI.Teichaku.Top.R1))
                            Case CHAI.Teichaku.Top.R2
                                rdatas(cy).Teichaku.Top.R2 = CInt(myReader(CHAI.Teichaku.Top.R2))

                            Case CHAI.Teichaku.Btm.KEI
                                rdatas(cy).Teichaku.Btm.KEI = CInt(myReader(CHAI.Teichaku.Btm.KEI))
                            Case CHAI.Teichaku.Btm.EN
                                rdatas(cy).Teichaku.Btm.EN = CInt(myReader(CHAI.Teichaku.Btm.EN))
                            Case CHAI.Teichaku.Btm.U1
                                rdatas(cy).Teichaku.Btm.U1 = CInt(myReader(CHAI.Teichaku.Btm.U1))
                            Case CHAI.Teichaku.Btm.U2
                                rdatas(cy).Teichaku.Btm.U2 = CInt(myReader(CHAI.Teichaku.Btm.U2))
                            Case CHAI.Teichaku.Btm.D1
                                rdatas(cy).Teichaku.Btm.D1 = CInt(myReader(CHAI.Teichaku.Btm.D1))
                            Case CHAI.Teichaku.Btm.D2
                                rdatas(cy).Teichaku.Btm.D2 = CInt(myReader(CHAI.Teichaku.Btm.D2))
                            Case CHAI.Teichaku.Btm.L1
                                rdatas(cy).Teichaku.Btm.L1 = CInt(myReader(CHAI.Teichaku.Btm.L1))
                            Case CHAI.Teichaku.Btm.L2
                                rdatas(cy).Teichaku.Btm.L2 = CInt(myReader(CHAI.Teichaku.Btm.L2))
                            Case CHAI.Teichaku.Btm.R1
                                rdatas(cy).Teichaku.Btm.R1 = CInt(myReader(CHAI.Teichaku.Btm.R1))
                            Case CHAI.Teichaku.Btm.R2
                                rdatas(cy).Teichaku.Btm.R2 = CInt(myReader(CHAI.Teichaku.Btm.R2))

                            Case CHAI.Kbr.L
                                rdatas(cy).Kbr.L = CDbl(myReader(CHAI.Kbr.L))
                            Case CHAI.Kbr.D
                                rdatas(cy).Kbr.D = CDbl(myReader(CHAI.Kbr.D))
                            Case CHAI.Kbr.R
                                rdatas(cy).Kbr.R = CDbl(myReader(CHAI.Kbr.R))
                            Case CHAI.Kbr.U
                                rdatas(cy).Kbr.U = CDbl(myReader(CHAI.Kbr.U))
                            Case CHAI.Kbr.M
                                rdatas(cy).Kbr.M = CDbl(myReader(CHAI.Kbr.M))

                            Case CHAI.FugoPos.FuseU.Flag
                                ' The FugoPos flags are kept as strings; only the positions are
                                ' converted to Double.
                                rdatas(cy).FugoPos.FuseU.Flag = CStr(myReader(CHAI.FugoPos.FuseU.Flag))
                            Case CHAI.FugoPos.FuseU.Xpos
                                rdatas(cy).FugoPos.FuseU.Xpos = CDbl(myReader(CHAI.FugoPos.FuseU.Xpos))
                            Case CHAI.FugoPos.FuseU.Ypos
                                rdatas(cy).FugoPos.FuseU.Ypos = CDbl(myReader(CHAI.FugoPos.FuseU.Ypos))

                            Case CHAI.FugoPos.FuseD.Flag
                                rdatas(cy).FugoPos.FuseD.Flag = CStr(myReader(CHAI.FugoPos.FuseD.Flag))
                            Case CHAI.FugoPos.FuseD.Xpos
                                rdatas(cy).FugoPos.FuseD.Xpos = CDbl(myReader(CHAI.FugoPos.FuseD.Xpos))
                            Case CHAI.FugoPos.FuseD.Ypos
                                rdatas(cy).FugoPos.FuseD.Ypos = CDbl(myReader(CHAI.FugoPos.FuseD.Ypos))

                            Case CHAI.FugoPos.JikuX.Flag
                                rdatas(cy).FugoPos.JikuX.Flag = CStr(myReader(CHAI.FugoPos.JikuX.Flag))
                            Case CHAI.FugoPos.JikuX.Xpos
                                rdatas(cy).FugoPos.JikuX.Xpos = CDbl(myReader(CHAI.FugoPos.JikuX.Xpos))
                            Case CHAI.FugoPos.JikuX.Ypos
                                rdatas(cy).FugoPos.JikuX.Ypos = CDbl(myReader(CHAI.FugoPos.JikuX.Ypos))

                            Case CHAI.FugoPos.JikuY.Flag
                                rdatas(cy).FugoPos.JikuY.Flag = CStr(myReader(CHAI.FugoPos.JikuY.Flag))
                            Case CHAI.FugoPos.JikuY.Xpos
                                rdatas(cy).FugoPos.JikuY.Xpos = CDbl(myReader(CHAI.FugoPos.JikuY.Xpos))
                            Case CHAI.FugoPos.JikuY.Ypos
                                rdatas(cy).FugoPos.JikuY.Ypos = CDbl(myReader(CHAI.FugoPos.JikuY.Ypos))

                            ' GUID is copied as text without any format check.
                            Case CHAI.GUID
                                rdatas(cy).GUID = CStr(myReader(CHAI.GUID))
                            Case CHAI.AutoFlagB
                                rdatas(cy).AutoFlagB = CInt(myReader(CHAI.AutoFlagB))
                        End Select
                    End If
                Next cx
                ' Advances to the next slot; the array was sized from the full table count, so a
                ' filtered query leaves the higher slots as untouched fresh instances.
                cy = cy + 1
            Loop
            ' Closed here on the normal path; the Finally block covers the exception paths.
            myReader.Close()
            '---------------------------------------------------------------
            '   すべて読み終わり
            '---------------------------------------------------------------
            If cy < 2 Then
                ' Because cy starts at 1 and rises once per row, cy below 2 means no row was
                ' copied, which is reported as 10000 even though the table count was positive.
                ret = 10000
            End If
        Catch ex As SQLiteException
            ' Only the SQLite error code is returned here; _lastErrorMessage is not updated on
            ' this path.
            ret = ex.ErrorCode
        Catch ex As Exception
            ' Any other failure, such as an index past the array or a failed conversion, keeps its
            ' message in _lastErrorMessage and returns the generic 10000.
            _lastErrorMessage = ex.Message
            ret = 10000 'ｼｽﾃﾑｴﾗｰ
        Finally
            ' The IsNot Nothing test covers the case where ExecuteReader itself failed and no
            ' reader was created.
            If myReader IsNot Nothing AndAlso Not myReader.IsClosed Then
                myReader.Close()
            End If
        End Try
        If ret <> 0 Then
            ' _succeeded is only ever cleared here and never set back to True, so a failure stays
            ' recorded until other code resets it.
            _succeeded = False
        End If
        If AutoAccess = True Then
            ' Closing after the Try block means the connection is released on error paths as well
            ' as on success when AutoAccess is True.
            Close()
        End If
        ' A return of 0 does not mean every slot holds data, since empty tables and short filtered
        ' results both return 0 from their own paths.
        Return ret
    End Function


End Class
