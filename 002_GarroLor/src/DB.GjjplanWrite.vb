' Stores an array of GJJPLAN records in the SQLite database, one row per element, by running one
' parameterised insert statement per record on the shared command object. Elements are read from
' index 1 upward, and each record's position becomes its PLno value. A failure during the inserts
' becomes a non-zero return code and clears the success flag. Only a fully successful write goes
' on to UpdateJobInfo and WritePolygonAndDetailArrays, so those follow-up steps see the newly
' written rows.
Partial Public Class DB

    ''' <summary>
    ''' Returns 0 when every row is written, a SQLite error code when SQLite throws, and 10000 for
    ''' any other exception.
    ''' </summary>
    Public Function WriteGJJPLAN(ByVal GJJPLANdata As FileFormat.GJJPLANxStructure()) As Integer
        Dim ret As Integer = 0

        If AutoAccess Then Open()

        ' The schema call runs before the empty-input check, so it happens even when nothing is
        ' written.
        CreateSchema2()

        ' A missing array and an array whose upper bound is 0 both return 0 with no rows written
        ' and no follow-up updates. Index 0 is never used, so a one-element array counts as empty.
        If GJJPLANdata Is Nothing Then
            If AutoAccess Then Close()
            Return ret
        ElseIf UBound(GJJPLANdata) < 1 Then
            If AutoAccess Then Close()
            Return ret
        End If


        '3.1 INSERT INTO文

        Dim sqlStr1 As String = sql.GJJPLAN.INSERTsql1

        ' The first exception ends the loop. Rows inserted before it are not removed by this
        ' method.
        Try

            ' For an array with upper bound 3, rows with PLno 1, 2 and 3 are inserted, and element
            ' 0 is skipped.
            For jNo As Integer = 1 To UBound(GJJPLANdata) Step 1

                ' The command object is shared and reused for every row, so the previous row's
                ' parameters must be removed first. Otherwise parameters with the same names would
                ' pile up.
                _command.Parameters.Clear()
                ' The loop index is stored as the row's PLno value, so the number comes from the
                ' array position, not from the record itself.
                _command.Parameters.Add(sql.GJJPLAN.PLno, Data.DbType.Int16).Value = jNo
                _command.Parameters.Add(sql.GJJPLAN.KaiName, Data.DbType.String).Value = GJJPLANdata(jNo).KaiName
                _command.Parameters.Add(sql.GJJPLAN.Fugo, Data.DbType.String).Value = GJJPLANdata(jNo).Fugo
                _command.Parameters.Add(sql.GJJPLAN.prnFlag, Data.DbType.Int16).Value = GJJPLANdata(jNo).prnFlag
                _command.Parameters.Add(sql.GJJPLAN.LockFlag, Data.DbType.Int16).Value = GJJPLANdata(jNo).lockFlag

                ' The Shape, Fran and Web sub-structures are flattened into columns of the same
                ' row.
                _command.Parameters.Add(sql.GJJPLAN.KEI, Data.DbType.String).Value = GJJPLANdata(jNo).Shape.KEI
                _command.Parameters.Add(sql.GJJPLAN.HH, Data.DbType.Double).Value = GJJPLANdata(jNo).Shape.HH
                _command.Parameters.Add(sql.GJJPLAN.BB, Data.DbType.Double).Value = GJJPLANdata(jNo).Shape.BB
                _command.Parameters.Add(sql.GJJPLAN.TW, Data.DbType.Double).Value = GJJPLANdata(jNo).Shape.TW
                _command.Parameters.Add(sql.GJJPLAN.TF, Data.DbType.Double).Value = GJJPLANdata(jNo).Shape.TF
                _command.Parameters.Add(sql.GJJPLAN.RR, Data.DbType.Double).Value = GJJPLANdata(jNo).Shape.RR
                _command.Parameters.Add(sql.GJJPLAN.MM, Data.DbType.Int16).Value = GJJPLANdata(jNo).Shape.MM
                _command.Parameters.Add(sql.GJJPLAN.BltMei, Data.DbType.String).Value = GJJPLANdata(jNo).Shape.BltMei
                _command.Parameters.Add(sql.GJJPLAN.Mritu, Data.DbType.Double).Value = GJJPLANdata(jNo).Mritu
                _command.Parameters.Add(sql.GJJPLAN.SoeZai, Data.DbType.Int16).Value = GJJPLANdata(jNo).SupportMember
                _command.Parameters.Add(sql.GJJPLAN.BltZai, Data.DbType.String).Value = GJJPLANdata(jNo).BoltMaterial
                _command.Parameters.Add(sql.GJJPLAN.FranBlt_nf, Data.DbType.Int16).Value = GJJPLANdata(jNo).Fran.Blt_nf
                _command.Parameters.Add(sql.GJJPLAN.FranBlt_mf, Data.DbType.Int16).Value = GJJPLANdata(jNo).Fran.Blt_mf
                _command.Parameters.Add(sql.GJJPLAN.FranKubiLen, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.KubiLen
                _command.Parameters.Add(sql.GJJPLAN.Franpl_g1, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.g1
                _command.Parameters.Add(sql.GJJPLAN.Franpl_g2, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.g2
                _command.Parameters.Add(sql.GJJPLAN.FranPIT, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.PIT
                _command.Parameters.Add(sql.GJJPLAN.FranAki, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.Aki
                _command.Parameters.Add(sql.GJJPLAN.Franchidori, Data.DbType.Int16).Value = GJJPLANdata(jNo).Fran.chidori
                _command.Parameters.Add(sql.GJJPLAN.Franpl_Atu1, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.pl_Atu1
                _command.Parameters.Add(sql.GJJPLAN.Franpl_Wid1, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.pl_Wid1
                _command.Parameters.Add(sql.GJJPLAN.Franpl_Len1, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.pl_Len1
                _command.Parameters.Add(sql.GJJPLAN.Franpl_Atu2, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.pl_Atu2
                _command.Parameters.Add(sql.GJJPLAN.Franpl_Wid2, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.pl_Wid2
                _command.Parameters.Add(sql.GJJPLAN.Franpl_Len2, Data.DbType.Double).Value = GJJPLANdata(jNo).Fran.pl_Len2
                _command.Parameters.Add(sql.GJJPLAN.WebBlt_mw, Data.DbType.Int16).Value = GJJPLANdata(jNo).Web.Blt_mw
                _command.Parameters.Add(sql.GJJPLAN.WebBlt_nw, Data.DbType.Int16).Value = GJJPLANdata(jNo).Web.Blt_nw
                _command.Parameters.Add(sql.GJJPLAN.WebKubiLen, Data.DbType.Double).Value = GJJPLANdata(jNo).Web.KubiLen
                _command.Parameters.Add(sql.GJJPLAN.WebPc, Data.DbType.Int16).Value = GJJPLANdata(jNo).Web.Pc
                _command.Parameters.Add(sql.GJJPLAN.WebpL, Data.DbType.Double).Value = GJJPLANdata(jNo).Web.pL
                _command.Parameters.Add(sql.GJJPLAN.WebAki, Data.DbType.Double).Value = GJJPLANdata(jNo).Web.Aki
                _command.Parameters.Add(sql.GJJPLAN.WebAki0, Data.DbType.Double).Value = GJJPLANdata(jNo).Web.Aki0
                _command.Parameters.Add(sql.GJJPLAN.Webpl_Atu, Data.DbType.Double).Value = GJJPLANdata(jNo).Web.pl_Atu
                _command.Parameters.Add(sql.GJJPLAN.Webpl_Wid, Data.DbType.Double).Value = GJJPLANdata(jNo).Web.pl_Wid
                _command.Parameters.Add(sql.GJJPLAN.Webpl_Len, Data.DbType.Double).Value = GJJPLANdata(jNo).Web.pl_Len


                _command.Parameters.Add(sql.GJJPLAN.CalFlag, Data.DbType.Boolean).Value = GJJPLANdata(jNo).CalFlag
                _command.Parameters.Add(sql.GJJPLAN.H97Flag, Data.DbType.Int16).Value = GJJPLANdata(jNo).H97Flag
                _command.Parameters.Add(sql.GJJPLAN.MrituHosei, Data.DbType.Double).Value = GJJPLANdata(jNo).MrituHosei
                _command.Parameters.Add(sql.GJJPLAN.AlfaJ, Data.DbType.Double).Value = GJJPLANdata(jNo).AlfaJ
                _command.Parameters.Add(sql.GJJPLAN.Hanteis, Data.DbType.Boolean).Value = GJJPLANdata(jNo).Hantei
                _command.Parameters.Add(sql.GJJPLAN.ACCESS_ActiveFlag, Data.DbType.Int16).Value = GJJPLANdata(jNo).ActiveFlag
                _command.Parameters.Add(sql.GJJPLAN.GJJPlanFugo, Data.DbType.String).Value = GJJPLANdata(jNo).JGFugo

                ' The statement text is set on every pass because the command is shared with other
                ' methods of the class.
                _command.CommandText = sqlStr1

                ' Any positive row count is turned back into 0, so ret reflects only errors. A
                ' later iteration overwrites the value from an earlier one.
                ret = _command.ExecuteNonQuery()
                If ret > 0 Then
                    ret = 0
                End If

            Next

        Catch ex As SQLite.SQLiteException
            ' The SQLite error code becomes the return value, and the message is not saved.
            ret = ex.ErrorCode
        Catch ex As Exception
            ' For exceptions that are not from SQLite, the message is kept for the caller, and the
            ' fixed code 10000 keeps these cases apart from SQLite codes.
            _lastErrorMessage = ex.Message
            ret = 10000
        End Try


        ' Only a failure clears the success flag. A success leaves it as it was.
        If ret <> 0 Then
            _succeeded = False
        End If

        ' The connection is closed on both success and failure, but only when the class manages
        ' access itself.
        If AutoAccess Then Close()

        ' The job information and the polygon and detail arrays are refreshed only after a
        ' complete write.
        If ret = 0 Then
            UpdateJobInfo()
            ' The development flag decides the argument. When StaChangePolyCalc1 is True, False is
            ' passed, and otherwise True is passed.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 = True Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If

        Return ret
    End Function


End Class
