' Writes an array of SCCSIGD records to the SQLite database as part of the partial DB class,
' running one parameterized command per record. The connection is opened and closed here only when
' AutoAccess is set, and CreateTable2 always runs first, before the input is checked. The command
' text is built once from the TN string members, while the parameters are rebuilt for every
' record. A nonzero result code clears _succeeded. Only a zero result goes on to UpdateJobInfo and
' WritePolygonAndDetailArrays, which run after the connection has been closed.
Imports SCLib4
Imports System.Data.SQLite
Imports GarroLor.ModuleThreadRecord

Partial Public Class DB

    ''' <summary>
    '''     向数据库中写入 SCCSIGD 类型数据
    ''' </summary>
    ''' <param name="SCCSIGDdata">向数据库中写入的 SCCSIGD 类型数组</param>
    ''' <returns>如果成功写入，则返回 0</returns>
    Public Function WriteSCCSIGD(ByVal SCCSIGDdata() As FileFormat.SCCSIGDxStructure) As Integer

        ' Result code: 0 means success, a SQLite error code or 10000 means failure. It stays 0 for
        ' empty input.
        Dim rtn As Integer = 0

        If AutoAccess Then Open()

        ' Runs before the empty-input check, so an open connection and the table setup happen even
        ' when nothing is written.
        CreateTable2()

        ' Records start at index 1 and element 0 is never written, so an array whose only element
        ' is at index 0 (UBound = 0) counts as empty and returns 0. In that case the job info and
        ' polygon writes are skipped.
        If SCCSIGDdata Is Nothing OrElse UBound(SCCSIGDdata) < 1 Then

            If AutoAccess Then Close()
            Return rtn

        End If

        ' The command text is the concatenation of the TN strings in this exact order. It is built
        ' once and reused for every record, so only the parameter values change between
        ' executions.
        Dim strSql As String
        strSql = TN.str_SQLTN
        strSql &= TN.a_sha1
        strSql &= TN.a_sha2
        strSql &= TN.B_Pro
        strSql &= TN.CodeTypeA
        strSql &= TN.CodeTypeB
        strSql &= TN.CodeTypeC
        strSql &= TN.CodeTypeD
        strSql &= TN.SCHeight
        strSql &= TN.Mi_Jian
        strSql &= TN.Xia_Zang_Lx
        strSql &= TN.Kong_Shen
        strSql &= TN.Kong_Shen_Qian_Yao
        strSql &= TN.Kong_Shen_Hou_Yao
        strSql &= TN.Kong_Xia_Xian
        strSql &= TN.Kong_Shang_Xian
        strSql &= TN.Kong_Shang_Xian_Qian_Yao
        strSql &= TN.Kong_Shang_Xian_Hou_Yao
        strSql &= TN.XianWei
        strSql &= TN.Sigma_I
        strSql &= TN.D_Xi_Lie
        strSql &= TN.Grid_IDX
        strSql &= TN.Grid_Idy
        strSql &= TN.Grid_IDz
        strSql &= TN.GZTG
        strSql &= TN.FS
        strSql &= TN.BS
        strSql &= TN.YingBi
        strSql &= TN.Kong_Shen_Huo
        strSql &= TN.Kong_Xia_Xian_Huo
        strSql &= TN.Kong_Shang_Xian_Huo
        strSql &= TN.SFD
        strSql &= TN.SFDTI1
        strSql &= TN.SFDTI2
        strSql &= TN.JGFree1X
        strSql &= TN.JGFree1Y
        strSql &= TN.JGFree2X
        strSql &= TN.JGFree2Y
        strSql &= TN.JsNbz
        strSql &= TN.V_X_Count
        strSql &= TN.v4
        strSql &= TN.v5
        strSql &= TN.Bu_Zp
        strSql &= TN.Sigma_I_HaoCai
        strSql &= TN.Da_Kuan
        strSql &= TN.Da_Kuan4
        strSql &= TN.Da_Kuan4Z
        strSql &= TN.Da_Kuan5
        strSql &= TN.Da_Kuan7
        strSql &= TN.O_V_Dis
        strSql &= TN.SDCZ
        strSql &= TN.SFTJ
        strSql &= TN.SFJGTJ
        strSql &= TN.SFGZTG
        strSql &= TN.SHBL
        strSql &= TN.SHFS
        strSql &= TN.ELV
        strSql &= TN.ELV1
        strSql &= TN.ELV2
        strSql &= TN.ElvP1
        strSql &= TN.ElvP2
        strSql &= TN.ElvP3
        strSql &= TN.SBJ01
        strSql &= TN.SBJ02
        strSql &= TN.SBJ03
        strSql &= TN.CommentsType
        strSql &= TN.CommentsChinese
        strSql &= TN.CommentsEnglish
        strSql &= TN.HandwritingZ
        strSql &= TN.Sigma_I_Model
        strSql &= TN.Sigma_I_ModelDesign

        Try

            ' Each record from index 1 to UBound is executed separately. For an array with UBound
            ' 3, this runs three commands for elements 1, 2 and 3.
            For I As Integer = 1 To UBound(SCCSIGDdata)

                ' Clearing first keeps the shared _command from gathering a second set of
                ' same-named parameters on each pass.
                _command.Parameters.Clear()
                _command.Parameters.Add(TN.D_X, DbType.Int16).Value = SCCSIGDdata(I).X
                _command.Parameters.Add(TN.D_Y, DbType.Int16).Value = SCCSIGDdata(I).Y
                _command.Parameters.Add(TN.D_Z, DbType.Int16).Value = SCCSIGDdata(I).Z
                _command.Parameters.Add(TN.T_a, DbType.[String]).Value = SCCSIGDdata(I).Pat
                _command.Parameters.Add(TN.T_Is, DbType.Int16).Value = SCCSIGDdata(I).TOSI
                _command.Parameters.Add(TN.G_h_o, DbType.Int16).Value = SCCSIGDdata(I).Ghou
                _command.Parameters.Add(TN.S_Jin, DbType.Int16).Value = SCCSIGDdata(I).SJIN
                _command.Parameters.Add(TN.Th_Type, DbType.Int16).Value = SCCSIGDdata(I).TPTp
                _command.Parameters.Add(TN.Th_TT, DbType.Double).Value = SCCSIGDdata(I).TpTT
                _command.Parameters.Add(TN.Th_Mm, DbType.Int16).Value = SCCSIGDdata(I).TPMM
                _command.Parameters.Add(TN.H_u, DbType.Double).Value = SCCSIGDdata(I).HU
                _command.Parameters.Add(TN.H_L, DbType.Double).Value = SCCSIGDdata(I).HL
                _command.Parameters.Add(TN.P1_F, DbType.[String]).Value = SCCSIGDdata(I).P1F
                _command.Parameters.Add(TN.P1TT, DbType.Double).Value = SCCSIGDdata(I).P1TT
                _command.Parameters.Add(TN.P1MM, DbType.Int16).Value = SCCSIGDdata(I).P1MM
                _command.Parameters.Add(TN.P1PU, DbType.Double).Value = SCCSIGDdata(I).P1PU
                _command.Parameters.Add(TN.P1PL, DbType.Double).Value = SCCSIGDdata(I).P1PL
                _command.Parameters.Add(TN.P2XTT, DbType.Double).Value = SCCSIGDdata(I).P2XTT
                _command.Parameters.Add(TN.P2XMM, DbType.Int16).Value = SCCSIGDdata(I).P2XMM
                _command.Parameters.Add(TN.P2YTT, DbType.Double).Value = SCCSIGDdata(I).P2YTT
                _command.Parameters.Add(TN.P2YMM, DbType.Int16).Value = SCCSIGDdata(I).P2YMM
                _command.Parameters.Add(TN.SFTp, DbType.Int16).Value = SCCSIGDdata(I).SFTp
                _command.Parameters.Add(TN.SFMM, DbType.Int16).Value = SCCSIGDdata(I).SFMM
                _command.Parameters.Add(TN.SFXW, DbType.Double).Value = SCCSIGDdata(I).SFXW
                _command.Parameters.Add(TN.SFYW, DbType.Double).Value = SCCSIGDdata(I).SFYW
                _command.Parameters.Add(TN.SFR, DbType.Double).Value = SCCSIGDdata(I).SFR
                _command.Parameters.Add(TN.SFE, DbType.Double).Value = SCCSIGDdata(I).SFE
                _command.Parameters.Add(TN.SDa, DbType.Double).Value = SCCSIGDdata(I).DimensionA
                _command.Parameters.Add(TN.SDb, DbType.Double).Value = SCCSIGDdata(I).DimensionB
                _command.Parameters.Add(TN.SDc, DbType.Double).Value = SCCSIGDdata(I).DimensionC
                _command.Parameters.Add(TN.SDd, DbType.Double).Value = SCCSIGDdata(I).DimensionD
                _command.Parameters.Add(TN.SDe, DbType.Double).Value = SCCSIGDdata(I).DimensionE
                _command.Parameters.Add(TN.SDf, DbType.Double).Value = SCCSIGDdata(I).DimensionF
                _command.Parameters.Add(TN.SDg, DbType.Double).Value = SCCSIGDdata(I).DimensionG
                _command.Parameters.Add(TN.SDh, DbType.Double).Value = SCCSIGDdata(I).DimensionH
                _command.Parameters.Add(TN.SDMM, DbType.Int16).Value = SCCSIGDdata(I).SDMM
                _command.Parameters.Add(TN.SFXTT, DbType.Double).Value = SCCSIGDdata(I).SFXTT
                _command.Parameters.Add(TN.SFXMM, DbType.Int16).Value = SCCSIGDdata(I).SFXMM
                _command.Parameters.Add(TN.SFYTT, DbType.Double).Value = SCCSIGDdata(I).SFYTT
                _command.Parameters.Add(TN.SFYMM, DbType.Int16).Value = SCCSIGDdata(I).SFYMM
                ' The 41 parameters are taken from the record in this order. Their DbType follows
                ' the field: Int16 for codes and counts, Double for measurements, String for Pat,
                ' P1F and GUID.
                _command.Parameters.Add(TN.UTGguid, DbType.String).Value = SCCSIGDdata(I).GUID
                _command.CommandText = strSql

                ' ExecuteNonQuery returns the affected row count. A positive count becomes 0, so
                ' rtn ends with the result of the last record, and a nonpositive count is kept as
                ' it is.
                rtn = _command.ExecuteNonQuery()
                If rtn > 0 Then rtn = 0

            Next

        Catch ex As SQLiteException

            ' A SQLite failure ends the loop at the failing record and returns its error code.
            ' Records executed before it have already run.
            rtn = ex.ErrorCode

        Catch ex As Exception

            _lastErrorMessage = ex.Message
            ' Any other exception stores its message in _lastErrorMessage and returns the fixed
            ' code 10000.
            rtn = 10000

        End Try

        ' _succeeded is only ever cleared here, never set back to true.
        If rtn <> 0 Then _succeeded = False

        ' The connection is closed before the follow-up writes, so UpdateJobInfo and
        ' WritePolygonAndDetailArrays run after this method's own connection handling is finished.
        If AutoAccess Then Close()

        If rtn = 0 Then
            UpdateJobInfo()

            ' The development flag only picks the Boolean passed to WritePolygonAndDetailArrays:
            ' False when StaChangePolyCalc1 is set, True otherwise.
            If BasicTool.DevelopmentFlag.StaChangePolyCalc1 Then
                WritePolygonAndDetailArrays(False)
            Else
                WritePolygonAndDetailArrays(True)
            End If
        End If

        ' A failure in UpdateJobInfo or WritePolygonAndDetailArrays does not change the value
        ' returned here.
        Return rtn

    End Function

End Class
