' Writes an array of FCCHAIx records to the SQLite table described by DefDBSource.Def_T_FCCHAIx.
' It builds one parameterized INSERT OR REPLACE statement and runs it once per record. The method
' uses the class fields _command, AutoAccess, _succeeded and _lastErrorMessage, and it opens and
' closes the connection itself only when AutoAccess is on. Control runs through Open,
' CreateSchema, the empty-input check, statement building, the per-record loop, error mapping and
' Close, then UpdateJobInfo, which runs only after a fully successful write. The return value is 0
' on success; 10000 for a zero row count or a non-SQLite exception; or the SQLite error code.
Imports System.Data.SQLite

Partial Public Class DB

#Region "Of FCCHAIx Method"
    ''' <summary>
    ''' 전후배권호칭(FCCHAIx) Write Method
    ''' </summary>
    ''' <param name="wdata">Write Data(GarroLor.FileFormat.FCCHAIxStructure())</param>
    ''' <returns>Write Error Code : 0:Success
    ''' 10000 : Exception Error
    ''' </returns>
    Public Function WriteFCCHAI(ByVal wdata() As FileFormat.FCCHAIxStructure) As Integer

        ' Res starts at 0, so an input that writes nothing returns success. Inside the loop it
        ' first holds the row count from ExecuteNonQuery and is then rewritten as a status code.
        Dim Res As Integer = 0 ' Return Value

        '자동접속ON時OPEN
        If AutoAccess = True Then Open()

        ' CreateSchema runs after the optional Open and before the empty-input check, so it is
        ' called on every invocation even when no record is written. Open and CreateSchema sit
        ' outside the Try block, so any exception they raise reaches the caller instead of being
        ' turned into 10000.
        CreateSchema()

        ' Element 0 of wdata is never written; records are expected at indices 1 through UBound. A
        ' Nothing array, an empty array (UBound -1) or an array holding only element 0 (UBound 0)
        ' returns 0 here. In that case the table is not touched, _succeeded is not cleared and
        ' UpdateJobInfo is not called.
        If (wdata Is Nothing) OrElse (UBound(wdata) < 1) Then
            '자동접속ON時CLOSE
            If AutoAccess = True Then Close()
            ' The early exit still closes the connection that AutoAccess opened above, just as the
            ' normal path does before returning.
            Return Res
        End If

        ' sql is built once per call from the column names in DefDBSource.Def_T_FCCHAIx and reused
        ' unchanged for each record; only the parameter values differ between iterations.
        Dim sql As String ' SQL

        'テーブル名
        sql = "INSERT OR REPLACE INTO " & DefDBSource.Def_T_FCCHAIx.Name & " ("
        ' INSERT OR REPLACE makes SQLite delete any existing row that conflicts with the new one
        ' on a unique or primary key constraint and insert the new row in its place. Writing the
        ' same records again therefore overwrites them rather than failing. Which columns form
        ' that key is set by the table definition, not here.
        sql = sql & DefDBSource.Def_T_FCCHAIx.FLD_GID
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_NODEID
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGO
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_ANGLE
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KKAI
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KLVL
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KLVL2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_OFFSET_X
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_OFFSET_Y
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_LW
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_DW
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_RW
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_UW
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_MW
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1KEI
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1NUM
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1LENG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2KEI
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2NUM
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2LENG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3KEI
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3NUM
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3LENG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1KEI
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1NUM
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1LENG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2KEI
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2NUM
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2LENG
        '初回１994対応 2014/01/20 Insert Start
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_KEI
        ' The column list and the VALUES list must name the same fields in the same order. Adding
        ' a column means adding it here, in the matching placeholder list below, and as a
        ' parameter in the loop.
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_EN
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_U1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_U2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_D1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_D2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_L1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_L2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_R1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_R2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_KEI
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_EN
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_U1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_U2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_D1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_D2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_L1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_L2
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_R1
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_R2
        '初回１994対応 2014/01/20 Insert End
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KBR_L
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KBR_D
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KBR_R
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KBR_U
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_KBR_M
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_FLG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_XPOS
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_YPOS
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_FLG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_XPOS
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_YPOS
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_FLG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_XPOS
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_YPOS
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_FLG
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_XPOS
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_YPOS
        ' FLD_GUID and FLD_AUTO_FLAG_B close the column list. The concatenation puts a comma
        ' before every name after the first, so a column appended here needs the same "," prefix.
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_GUID
        sql = sql & "," & DefDBSource.Def_T_FCCHAIx.FLD_AUTO_FLAG_B
        ' The placeholders after VALUES are the column names prefixed with "@". Each is bound to a
        ' parameter added under the same field name inside the loop, so renaming a field in one
        ' place means renaming it in the other.
        sql = sql & ") VALUES ("
        sql = sql & "@" & DefDBSource.Def_T_FCCHAIx.FLD_GID
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_NODEID
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGO
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_ANGLE
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KKAI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KLVL
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KLVL2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_OFFSET_X
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_OFFSET_Y
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_LW
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_DW
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_RW
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_UW
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_MW
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1KEI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1NUM
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1LENG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2KEI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2NUM
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2LENG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3KEI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3NUM
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3LENG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1KEI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1NUM
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1LENG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2KEI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2NUM
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2LENG
        '初回１994対応 2014/01/20 Insert Start
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_KEI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_EN
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_U1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_U2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_D1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_D2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_L1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_L2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_R1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_R2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_KEI
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_EN
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_U1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_U2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_D1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_D2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_L1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_L2
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_R1
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_R2
        '初回１994対応 2014/01/20 Insert End
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KBR_L
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KBR_D
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KBR_R
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KBR_U
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_KBR_M
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_FLG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_XPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_YPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_FLG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_XPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_YPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_FLG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_XPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_YPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_FLG
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_XPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_YPOS
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_GUID
        ' The closing parenthesis completes the statement; the last placeholder must stay in step
        ' with the last column, FLD_AUTO_FLAG_B.
        sql = sql & ",@" & DefDBSource.Def_T_FCCHAIx.FLD_AUTO_FLAG_B & ")"

        ' Only the per-record loop is protected, and its exceptions are turned into return codes
        ' instead of propagating.
        Try
            Dim i As Integer
            ' Iteration starts at 1 to match the early-return check. Records run one at a time
            ' with no transaction around the loop, so records written before a failure remain in
            ' the table. Example: with UBound(wdata) = 3, records 1, 2 and 3 are written in order;
            ' if record 2 fails, record 1 is kept and record 3 is never attempted.
            For i = 1 To UBound(wdata)
                ' Clearing the collection first keeps the previous record's parameters from piling
                ' up on _command, which is reused on every pass.
                _command.Parameters.Clear()

                ' Each parameter gets an explicit DbType, with GID and NodeID going in as Int32.
                ' The nested Level, Offset, Fks, Teichaku, Kbr and FugoPos structures are
                ' flattened into one column per member.
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_GID, DbType.Int32).Value = wdata(i).GID
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_NODEID, DbType.Int32).Value = wdata(i).NodeID
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGO, DbType.String).Value = wdata(i).Fugo
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_ANGLE, DbType.Double).Value = wdata(i).Angle
                ' KKAI is bound as Int16, and KLVL and KLVL2 as Double; the DbType decides how the
                ' provider converts the structure's value before it reaches SQLite.
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KKAI, DbType.Int16).Value = wdata(i).Level.KKAI
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KLVL, DbType.Double).Value = wdata(i).Level.KLVL
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KLVL2, DbType.Double).Value = wdata(i).Level.KLVL2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_OFFSET_X, DbType.Double).Value = wdata(i).Offset.X
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_OFFSET_Y, DbType.Double).Value = wdata(i).Offset.Y
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_LW, DbType.Double).Value = wdata(i).Fks.LW
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_DW, DbType.Double).Value = wdata(i).Fks.DW
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_RW, DbType.Double).Value = wdata(i).Fks.RW
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_UW, DbType.Double).Value = wdata(i).Fks.UW
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_MW, DbType.Double).Value = wdata(i).Fks.MW
                ' Each Tek group (M1 to M3, S1 and S2) contributes three columns: KEI as a string,
                ' NUM as Int16 and LENG as Double.
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1KEI, DbType.String).Value = wdata(i).Fks.TekM1.KEI
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1NUM, DbType.Int16).Value = wdata(i).Fks.TekM1.NUM
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M1LENG, DbType.Double).Value = wdata(i).Fks.TekM1.LENG
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2KEI, DbType.String).Value = wdata(i).Fks.TekM2.KEI
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2NUM, DbType.Int16).Value = wdata(i).Fks.TekM2.NUM
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M2LENG, DbType.Double).Value = wdata(i).Fks.TekM2.LENG
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3KEI, DbType.String).Value = wdata(i).Fks.TekM3.KEI
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3NUM, DbType.Int16).Value = wdata(i).Fks.TekM3.NUM
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_M3LENG, DbType.Double).Value = wdata(i).Fks.TekM3.LENG
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1KEI, DbType.String).Value = wdata(i).Fks.TekS1.KEI
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1NUM, DbType.Int16).Value = wdata(i).Fks.TekS1.NUM
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_S1LENG, DbType.Double).Value = wdata(i).Fks.TekS1.LENG
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2KEI, DbType.String).Value = wdata(i).Fks.TekS2.KEI
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2NUM, DbType.Int16).Value = wdata(i).Fks.TekS2.NUM
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FKS_S2LENG, DbType.Double).Value = wdata(i).Fks.TekS2.LENG

                '初回１994対応 2014/01/20 Insert Start
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_KEI, DbType.Int16).Value = wdata(i).Teichaku.Top.KEI
                ' The Teichaku Top and Btm groups each map ten members (KEI, EN, U1, U2, D1, D2,
                ' L1, L2, R1 and R2) to Int16 columns. That is twenty columns in all, matching the
                ' two blocks in the column list above.
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_EN, DbType.Int16).Value = wdata(i).Teichaku.Top.EN
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_U1, DbType.Int16).Value = wdata(i).Teichaku.Top.U1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_U2, DbType.Int16).Value = wdata(i).Teichaku.Top.U2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_D1, DbType.Int16).Value = wdata(i).Teichaku.Top.D1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_D2, DbType.Int16).Value = wdata(i).Teichaku.Top.D2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_L1, DbType.Int16).Value = wdata(i).Teichaku.Top.L1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_L2, DbType.Int16).Value = wdata(i).Teichaku.Top.L2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_R1, DbType.Int16).Value = wdata(i).Teichaku.Top.R1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_T_R2, DbType.Int16).Value = wdata(i).Teichaku.Top.R2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_KEI, DbType.Int16).Value = wdata(i).Teichaku.Btm.KEI
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_EN, DbType.Int16).Value = wdata(i).Teichaku.Btm.EN
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_U1, DbType.Int16).Value = wdata(i).Teichaku.Btm.U1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_U2, DbType.Int16).Value = wdata(i).Teichaku.Btm.U2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_D1, DbType.Int16).Value = wdata(i).Teichaku.Btm.D1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_D2, DbType.Int16).Value = wdata(i).Teichaku.Btm.D2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_L1, DbType.Int16).Value = wdata(i).Teichaku.Btm.L1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_L2, DbType.Int16).Value = wdata(i).Teichaku.Btm.L2
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_R1, DbType.Int16).Value = wdata(i).Teichaku.Btm.R1
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_TEICHAKU_B_R2, DbType.Int16).Value = wdata(i).Teichaku.Btm.R2
                '初回１994対応 2014/01/20 Insert End

                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KBR_L, DbType.Double).Value = wdata(i).Kbr.L
                ' Kbr supplies five Double values, one each for its L, D, R, U and M members.
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KBR_D, DbType.Double).Value = wdata(i).Kbr.D
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KBR_R, DbType.Double).Value = wdata(i).Kbr.R
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KBR_U, DbType.Double).Value = wdata(i).Kbr.U
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_KBR_M, DbType.Double).Value = wdata(i).Kbr.M
                ' Each FugoPos entry (FuseU, FuseD, JikuX and JikuY) is stored as a string Flag
                ' plus Double Xpos and Ypos.
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_FLG, DbType.String).Value = wdata(i).FugoPos.FuseU.Flag
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_XPOS, DbType.Double).Value = wdata(i).FugoPos.FuseU.Xpos
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSEU_YPOS, DbType.Double).Value = wdata(i).FugoPos.FuseU.Ypos
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_FLG, DbType.String).Value = wdata(i).FugoPos.FuseD.Flag
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_XPOS, DbType.Double).Value = wdata(i).FugoPos.FuseD.Xpos
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_FUSED_YPOS, DbType.Double).Value = wdata(i).FugoPos.FuseD.Ypos
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_FLG, DbType.String).Value = wdata(i).FugoPos.JikuX.Flag
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_XPOS, DbType.Double).Value = wdata(i).FugoPos.JikuX.Xpos
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUX_YPOS, DbType.Double).Value = wdata(i).FugoPos.JikuX.Ypos
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_FLG, DbType.String).Value = wdata(i).FugoPos.JikuY.Flag
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_XPOS, DbType.Double).Value = wdata(i).FugoPos.JikuY.Xpos
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_FUGOPOS_JIKUY_YPOS, DbType.Double).Value = wdata(i).FugoPos.JikuY.Ypos
                ' GUID is bound as a string; AutoFlagB, which follows, is stored as Int16.
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_GUID, DbType.String).Value = wdata(i).GUID
                '手入力対応 2017/02/17 Insert START
                _command.Parameters.Add(DefDBSource.Def_T_FCCHAIx.FLD_AUTO_FLAG_B, DbType.Int16).Value = wdata(i).AutoFlagB
                '手入力対応 2017/02/17 Insert END
                _command.CommandText = sql
                ' CommandText is assigned before execution on each pass. ExecuteNonQuery returns
                ' the number of rows the statement changed, and that count replaces whatever Res
                ' held.
                Res = _command.ExecuteNonQuery()

                ' A positive row count means the record was stored, so it becomes status 0.
                If Res > 0 Then
                    Res = 0
                Else
                    ' A count of 0 means nothing was written and is reported as 10000, the same
                    ' code used for a general exception. A negative value is left unchanged and
                    ' also counts as a failure.
                    If Res = 0 Then
                        Res = 10000
                    End If
                End If
                ' The first nonzero status ends the loop, so the method returns the status of the
                ' first record that failed.
                If Res <> 0 Then Exit For
            Next

        Catch ex As SQLiteException
            ' A SQLite error returns the provider's ErrorCode instead of 10000 and does not update
            ' _lastErrorMessage. Callers can tell the two kinds of failure apart by the code.
            Res = ex.ErrorCode
        Catch ex As Exception
            ' For any other exception the message is kept in _lastErrorMessage for the caller to
            ' read, and the fixed code 10000 is returned.
            _lastErrorMessage = ex.Message
            Res = 10000
        End Try

        ' Res here holds 0, the result of the first record that failed, or the error that
        ' stopped the loop.
        If Res <> 0 Then
            'DBへの書込み時にエラーが発生しました。処理中止
            _succeeded = False
        End If

        '自動接続がONの時CLOSE
        If AutoAccess = True Then Close()

        'ジョブ情報更新
        If Res = 0 Then
            ' UpdateJobInfo runs only when every record from index 1 to UBound was written. When
            ' AutoAccess is on, the connection is already closed by the time it is called.
            UpdateJobInfo()
        End If

        ' A failure clears _succeeded, but a successful call never sets it back to True, so a flag
        ' cleared by an earlier failure stays cleared.
        Return Res

    End Function

#End Region


End Class
