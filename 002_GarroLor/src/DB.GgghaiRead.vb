' Loads rows of the GGGHAI table from SQLite into a 1-based array of FileFormat.GGGHAIxStructure,
' with slot 0 left unused. It counts the table's rows with GetRecordNumber and preallocates that
' many entries. It then runs the caller's SQL through the shared _command and copies each non-null
' column onto the matching structure field by column name. Next it derives the YoriRC values and
' trims the array to the rows read. The connection is opened before the command and closed at the
' end only when AutoAccess is set. Failures are reported through the returned code,
' _lastErrorMessage and _succeeded.
Imports System.Data.SQLite

Partial Public Class DB

    ''' <summary>
    ''' ⿵翿͕ǂݍ
    ''' </summary>
    ''' <param name="rdatas">[out]o͂ǂݍ[^</param>
    ''' <returns>0@:@`ɐ</returns>
    Public Function ReadGGGHAI(ByRef rdatas() As FileFormat.GGGHAIxStructure,
                               Optional ByVal whereinfo As String = "SELECT * FROM GGGHAI") As Integer
        ' Zero means success; otherwise it holds either a SQLite error code or 10000 for any other
        ' failure or for a query that returned no rows.
        Dim ErrCode As Integer
        Dim selesql As String

        '[WGf
        Dim dr As SQLiteDataReader = Nothing
        '[^̓ǂݍǰ
        ErrCode = 0

        ' Gives the caller a one-element array even on the early return, so rdatas is never
        ' Nothing afterwards; index 0 is never filled, and data rows start at index 1.
        ReDim rdatas(0)

        'p̂ݐڑ
        If AutoAccess Then Call Open()

        'S¥R[hݒ肷
        Dim rwcnt, cnt As Integer
        ' The array is sized from a count over the whole table, not from whereinfo. After a
        ' filtering query it is cut back to the rows read. A query
        ' yielding more rows than this count would index past the array, and the general catch
        ' turns that into 10000.
        rwcnt = GetRecordNumber(TABLE_GGGHAI_T, "")
        ' An empty table returns 0 with only slot 0. A query that yields no rows from a non-empty
        ' table goes on to return 10000 instead.
        If rwcnt < 1 Then
            'ɐ
            If AutoAccess Then Call Close()
            ' This return skips the Try/Finally below, so the connection must be closed here
            ' rather than at the end of the function.
            Return ErrCode
        End If
        '͈͂w
        ReDim rdatas(rwcnt)
        ' ReDim rdatas(rwcnt) creates indices 0..rwcnt, for example 0..3 for a 3-row table. Only
        ' 1..rwcnt get a fresh structure, and slot 0 keeps its default value.
        For cnt = 1 To rwcnt
            rdatas(cnt) = New FileFormat.GGGHAIxStructure()
        Next

        'IêtB[ɂǂݍ
        selesql = whereinfo
        Try
            ' whereinfo is run verbatim as the complete statement, not appended to a SELECT. The
            ' caller must pass a full query, and the default fetches every column of GGGHAI.
            _command.CommandText = selesql

            ' The reader is kept in dr, declared outside the Try, so the Finally block can close
            ' it if anything below throws. dr is still Nothing if ExecuteReader itself fails.
            dr = _command.ExecuteReader()

            ' rwcnt is reused here as the write index into rdatas. It starts at 1 to skip the
            ' unused slot 0.
            rwcnt = 1
            ' While (1) converts to True, so the loop runs until the HasRows check breaks out of
            ' it.
            While (1)
                ' The Boolean from Read is discarded. The loop relies on HasRows turning False
                ' once Read has moved past the last row.
                dr.Read()
                If Not dr.HasRows Then Exit While

                '𑜓x̓Ǎ
                'SET̑ΏۂJԕԂ
                For cnt = 0 To dr.FieldCount - 1
                    ' NULL columns are skipped, so those fields keep whatever New left in them.
                    ' Because columns are matched by name, the query may select any subset in any
                    ' order. Column names with no matching Case are ignored without error.
                    If Not dr.IsDBNull(cnt) Then
                        Dim riyoname As String
                        riyoname = dr.GetName(cnt)
                        ' Each Case reads the value again by name through dr.Item and converts it
                        ' with CType. A value that cannot convert, such as text in a numeric
                        ' field, throws and ends up as error 10000. So does a 64-bit SQLite
                        ' integer outside the Integer range.
                        Select Case riyoname
                            Case TABLE_GGGHAI_GID
                                ' When a REAL value goes to an Integer field, CType rounds to the
                                ' nearest even number, so 2.5 becomes 2 and 3.5 becomes 4 rather
                                ' than being truncated.
                                rdatas(rwcnt).GID = CType(dr.Item(TABLE_GGGHAI_GID), Integer)
                            Case TABLE_GGGHAI_SNODEID
                                rdatas(rwcnt).SNodeID = CType(dr.Item(TABLE_GGGHAI_SNODEID), Integer)
                            Case TABLE_GGGHAI_ENODEID
                                rdatas(rwcnt).ENodeID = CType(dr.Item(TABLE_GGGHAI_ENODEID), Integer)
                            Case TABLE_GGGHAI_HO
                                rdatas(rwcnt).Ho = CType(dr.Item(TABLE_GGGHAI_HO), Integer)
                            Case TABLE_GGGHAI_FUGO
                                ' For String targets, CType turns a numeric column value into its
                                ' text form instead of failing.
                                rdatas(rwcnt).Fugo = CType(dr.Item(TABLE_GGGHAI_FUGO), String)

                            Case TABLE_GGGHAI_ATT_FLAG
                                ' Attribute.Flag is an Integer, whereas the FugoPos flags further
                                ' down are Strings. A column type change must match the field each
                                ' Case targets.
                                rdatas(rwcnt).Attribute.Flag = CType(dr.Item(TABLE_GGGHAI_ATT_FLAG), Integer)
                            Case TABLE_GGGHAI_ATT_HVID
                                rdatas(rwcnt).Attribute.HVID = CType(dr.Item(TABLE_GGGHAI_ATT_HVID), Integer)

                            Case TABLE_GGGHAI_SUIHEIRC_S
                                rdatas(rwcnt).SUIHEIRC.S = CType(dr.Item(TABLE_GGGHAI_SUIHEIRC_S), Double)
                            Case TABLE_GGGHAI_SUIHEIRC_E
                                rdatas(rwcnt).SUIHEIRC.E = CType(dr.Item(TABLE_GGGHAI_SUIHEIRC_E), Double)

                            Case TABLE_GGGHAI_DELENGRC
                                rdatas(rwcnt).DeLengRC = CType(dr.Item(TABLE_GGGHAI_DELENGRC), Double)

                            ' The SZ and EZ values read here are what the YoriRC.S average after
                            ' the column loop is built from.
                            Case TABLE_GGGHAI_OFFSETRC_SX
                                rdatas(rwcnt).OffsetRC.SX = CType(dr.Item(TABLE_GGGHAI_OFFSETRC_SX), Double)
                            Case TABLE_GGGHAI_OFFSETRC_SY
                                rdatas(rwcnt).OffsetRC.SY = CType(dr.Item(TABLE_GGGHAI_OFFSETRC_SY), Double)
                            Case TABLE_GGGHAI_OFFSETRC_SZ
                                rdatas(rwcnt).OffsetRC.SZ = CType(dr.Item(TABLE_GGGHAI_OFFSETRC_SZ), Double)
                            Case TABLE_GGGHAI_OFFSETRC_EX
                                rdatas(rwcnt).OffsetRC.EX = CType(dr.Item(TABLE_GGGHAI_OFFSETRC_EX), Double)
                            Case TABLE_GGGHAI_OFFSETRC_EY
                                rdatas(rwcnt).OffsetRC.EY = CType(dr.Item(TABLE_GGGHAI_OFFSETRC_EY), Double)
                            Case TABLE_GGGHAI_OFFSETRC_EZ
                                rdatas(rwcnt).OffsetRC.EZ = CType(dr.Item(TABLE_GGGHAI_OFFSETRC_EZ), Double)

                            ' The start/end pairs (S and E) in this block and the ones before it
                            ' are independent columns, so either one can be NULL while the other
                            ' is set.
                            Case TABLE_GGGHAI_CUTOFF_S
                                rdatas(rwcnt).Cutoff.S = CType(dr.Item(TABLE_GGGHAI_CUTOFF_S), Double)
                            Case TABLE_GGGHAI_CUTOFF_E
                                rdatas(rwcnt).Cutoff.E = CType(dr.Item(TABLE_GGGHAI_CUTOFF_E), Double)

                            Case TABLE_GGGHAI_OUT_IN_S
                                rdatas(rwcnt).OutIn.S = CType(dr.Item(TABLE_GGGHAI_OUT_IN_S), String)
                            Case TABLE_GGGHAI_OUT_IN_E
                                rdatas(rwcnt).OutIn.E = CType(dr.Item(TABLE_GGGHAI_OUT_IN_E), String)

                            Case TABLE_GGGHAI_FKS_LW
                                rdatas(rwcnt).Fks.LW = CType(dr.Item(TABLE_GGGHAI_FKS_LW), Double)
                            Case TABLE_GGGHAI_FKS_DW
                                rdatas(rwcnt).Fks.DW = CType(dr.Item(TABLE_GGGHAI_FKS_DW), Double)
                            Case TABLE_GGGHAI_FKS_RW
                                rdatas(rwcnt).Fks.RW = CType(dr.Item(TABLE_GGGHAI_FKS_RW), Double)
                            Case TABLE_GGGHAI_FKS_UW
                                rdatas(rwcnt).Fks.UW = CType(dr.Item(TABLE_GGGHAI_FKS_UW), Double)
                            Case TABLE_GGGHAI_FKS_TEKM1_KEI
                                ' The TekM1 to TekH groups share one pattern: KEI as String, NUM
                                ' as Integer, LENG as Double. Teichaku KEI, by contrast, is read
                                ' as Integer.
                                rdatas(rwcnt).Fks.TekM1.KEI = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM1_KEI), String)
                            Case TABLE_GGGHAI_FKS_TEKM1_NUM
                                rdatas(rwcnt).Fks.TekM1.NUM = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM1_NUM), Integer)
                            Case TABLE_GGGHAI_FKS_TEKM1_LENG
                                rdatas(rwcnt).Fks.TekM1.LENG = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM1_LENG), Double)

                            Case TABLE_GGGHAI_FKS_TEKM2_KEI
                                rdatas(rwcnt).Fks.TekM2.KEI = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM2_KEI), String)
                            Case TABLE_GGGHAI_FKS_TEKM2_NUM
                                rdatas(rwcnt).Fks.TekM2.NUM = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM2_NUM), Integer)
                            Case TABLE_GGGHAI_FKS_TEKM2_LENG
                                rdatas(rwcnt).Fks.TekM2.LENG = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM2_LENG), Double)

                            Case TABLE_GGGHAI_FKS_TEKM3_KEI
                                rdatas(rwcnt).Fks.TekM3.KEI = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM3_KEI), String)
                            Case TABLE_GGGHAI_FKS_TEKM3_NUM
                                rdatas(rwcnt).Fks.TekM3.NUM = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM3_NUM), Integer)
                            Case TABLE_GGGHAI_FKS_TEKM3_LENG
                                rdatas(rwcnt).Fks.TekM3.LENG = CType(dr.Item(TABLE_GGGHAI_FKS_TEKM3_LENG), Double)

                            Case TABLE_GGGHAI_FKS_TEKS1_KEI
                                rdatas(rwcnt).Fks.TekS1.KEI = CType(dr.Item(TABLE_GGGHAI_FKS_TEKS1_KEI), String)
                            Case TABLE_GGGHAI_FKS_TEKS1_NUM
                                rdatas(rwcnt).Fks.TekS1.NUM = CType(dr.Item(TABLE_GGGHAI_FKS_TEKS1_NUM), Integer)
                            Case TABLE_GGGHAI_FKS_TEKS1_LENG
                                rdatas(rwcnt).Fks.TekS1.LENG = CType(dr.Item(TABLE_GGGHAI_FKS_TEKS1_LENG), Double)

                            Case TABLE_GGGHAI_FKS_TEKS2_KEI
                                rdatas(rwcnt).Fks.TekS2.KEI = CType(dr.Item(TABLE_GGGHAI_FKS_TEKS2_KEI), String)
                            Case TABLE_GGGHAI_FKS_TEKS2_NUM
                                rdatas(rwcnt).Fks.TekS2.NUM = CType(dr.Item(TABLE_GGGHAI_FKS_TEKS2_NUM), Integer)
                            Case TABLE_GGGHAI_FKS_TEKS2_LENG
                                rdatas(rwcnt).Fks.TekS2.LENG = CType(dr.Item(TABLE_GGGHAI_FKS_TEKS2_LENG), Double)

                            Case TABLE_GGGHAI_FKS_TEKH_KEI
                                rdatas(rwcnt).Fks.TekH.KEI = CType(dr.Item(TABLE_GGGHAI_FKS_TEKH_KEI), String)
                            Case TABLE_GGGHAI_FKS_TEKH_NUM
                                rdatas(rwcnt).Fks.TekH.NUM = CType(dr.Item(TABLE_GGGHAI_FKS_TEKH_NUM), Integer)
                            Case TABLE_GGGHAI_FKS_TEKH_LENG
                                rdatas(rwcnt).Fks.TekH.LENG = CType(dr.Item(TABLE_GGGHAI_FKS_TEKH_LENG), Double)

                            Case TABLE_GGGHAI_KBR_L
                                rdatas(rwcnt).Kbr.L = CType(dr.Item(TABLE_GGGHAI_KBR_L), Double)
                            Case TABLE_GGGHAI_KBR_D
                                rdatas(rwcnt).Kbr.D = CType(dr.Item(TABLE_GGGHAI_KBR_D), Double)
                            Case TABLE_GGGHAI_KBR_R
                                rdatas(rwcnt).Kbr.R = CType(dr.Item(TABLE_GGGHAI_KBR_R), Double)
                            Case TABLE_GGGHAI_KBR_U
                                rdatas(rwcnt).Kbr.U = CType(dr.Item(TABLE_GGGHAI_KBR_U), Double)

                            ' The Flag columns for St and En appear before their other Teichaku
                            ' fields only in the listing. Case order has no effect because each
                            ' column name matches at most one branch.
                            Case TABLE_GGGHAI_TEICHAKU_ST_FLAG
                                rdatas(rwcnt).Teichaku.St.Flag = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_FLAG), Integer)

                            Case TABLE_GGGHAI_TEICHAKU_EN_FLAG
                                rdatas(rwcnt).Teichaku.En.Flag = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_FLAG), Integer)


                            Case TABLE_GGGHAI_TEICHAKU_ST_KEI
                                ' All Teichaku St and En fields (KEI, U1..U3, D1..D3) are
                                ' Integers, while the similarly named Rebar NigeS/NigeE U1..D3
                                ' fields are Doubles.
                                rdatas(rwcnt).Teichaku.St.KEI = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_KEI), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_ST_U1
                                rdatas(rwcnt).Teichaku.St.U1 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_U1), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_ST_U2
                                rdatas(rwcnt).Teichaku.St.U2 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_U2), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_ST_U3
                                rdatas(rwcnt).Teichaku.St.U3 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_U3), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_ST_D1
                                rdatas(rwcnt).Teichaku.St.D1 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_D1), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_ST_D2
                                rdatas(rwcnt).Teichaku.St.D2 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_D2), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_ST_D3
                                rdatas(rwcnt).Teichaku.St.D3 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_ST_D3), Integer)

                            Case TABLE_GGGHAI_TEICHAKU_EN_KEI
                                rdatas(rwcnt).Teichaku.En.KEI = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_KEI), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_EN_U1
                                rdatas(rwcnt).Teichaku.En.U1 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_U1), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_EN_U2
                                rdatas(rwcnt).Teichaku.En.U2 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_U2), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_EN_U3
                                rdatas(rwcnt).Teichaku.En.U3 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_U3), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_EN_D1
                                rdatas(rwcnt).Teichaku.En.D1 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_D1), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_EN_D2
                                rdatas(rwcnt).Teichaku.En.D2 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_D2), Integer)
                            Case TABLE_GGGHAI_TEICHAKU_EN_D3
                                rdatas(rwcnt).Teichaku.En.D3 = CType(dr.Item(TABLE_GGGHAI_TEICHAKU_EN_D3), Integer)

                            Case TABLE_GGGHAI_OSAE_S
                                ' The OSAE_S column feeds the StartPressing field, so searching by
                                ' the field name will not find the column constant.
                                rdatas(rwcnt).StartPressing = CType(dr.Item(TABLE_GGGHAI_OSAE_S), String)

                            Case TABLE_GGGHAI_SUIHEIS_S
                                rdatas(rwcnt).SUIHEIS.S = CType(dr.Item(TABLE_GGGHAI_SUIHEIS_S), Double)
                            Case TABLE_GGGHAI_SUIHEIS_E
                                rdatas(rwcnt).SUIHEIS.E = CType(dr.Item(TABLE_GGGHAI_SUIHEIS_E), Double)

                            Case TABLE_GGGHAI_DELENGS
                                rdatas(rwcnt).DeLengS = CType(dr.Item(TABLE_GGGHAI_DELENGS), Double)

                            Case TABLE_GGGHAI_JOINT_SF
                                ' Within Joint, the SF and EF values are Integers while SL and EL
                                ' are Doubles.
                                rdatas(rwcnt).Joint.SF = CType(dr.Item(TABLE_GGGHAI_JOINT_SF), Integer)
                            Case TABLE_GGGHAI_JOINT_SL
                                rdatas(rwcnt).Joint.SL = CType(dr.Item(TABLE_GGGHAI_JOINT_SL), Double)
                            Case TABLE_GGGHAI_JOINT_EF
                                rdatas(rwcnt).Joint.EF = CType(dr.Item(TABLE_GGGHAI_JOINT_EF), Integer)
                            Case TABLE_GGGHAI_JOINT_EL
                                rdatas(rwcnt).Joint.EL = CType(dr.Item(TABLE_GGGHAI_JOINT_EL), Double)

                            Case TABLE_GGGHAI_SIGU_S
                                rdatas(rwcnt).Sigu.S = CType(dr.Item(TABLE_GGGHAI_SIGU_S), Integer)
                            Case TABLE_GGGHAI_SIGU_E
                                rdatas(rwcnt).Sigu.E = CType(dr.Item(TABLE_GGGHAI_SIGU_E), Integer)

                            Case TABLE_GGGHAI_FUGOPOS_FUSEU_FLAG
                                ' The four FugoPos groups (FuseU, FuseD, JikuX, JikuY) each take a
                                ' String Flag and Double Xpos and Ypos.
                                rdatas(rwcnt).FugoPos.FuseU.Flag = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_FUSEU_FLAG), String)
                            Case TABLE_GGGHAI_FUGOPOS_FUSEU_XPOS
                                rdatas(rwcnt).FugoPos.FuseU.Xpos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_FUSEU_XPOS), Double)
                            Case TABLE_GGGHAI_FUGOPOS_FUSEU_YPOS
                                rdatas(rwcnt).FugoPos.FuseU.Ypos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_FUSEU_YPOS), Double)

                            Case TABLE_GGGHAI_FUGOPOS_FUSED_FLAG
                                rdatas(rwcnt).FugoPos.FuseD.Flag = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_FUSED_FLAG), String)
                            Case TABLE_GGGHAI_FUGOPOS_FUSED_XPOS
                                rdatas(rwcnt).FugoPos.FuseD.Xpos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_FUSED_XPOS), Double)
                            Case TABLE_GGGHAI_FUGOPOS_FUSED_YPOS
                                rdatas(rwcnt).FugoPos.FuseD.Ypos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_FUSED_YPOS), Double)

                            Case TABLE_GGGHAI_FUGOPOS_JIKUX_FLAG
                                rdatas(rwcnt).FugoPos.JikuX.Flag = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_JIKUX_FLAG), String)
                            Case TABLE_GGGHAI_FUGOPOS_JIKUX_XPOS
                                rdatas(rwcnt).FugoPos.JikuX.Xpos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_JIKUX_XPOS), Double)
                            Case TABLE_GGGHAI_FUGOPOS_JIKUX_YPOS
                                rdatas(rwcnt).FugoPos.JikuX.Ypos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_JIKUX_YPOS), Double)

                            Case TABLE_GGGHAI_FUGOPOS_JIKUY_FLAG
                                rdatas(rwcnt).FugoPos.JikuY.Flag = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_JIKUY_FLAG), String)
                            Case TABLE_GGGHAI_FUGOPOS_JIKUY_XPOS
                                rdatas(rwcnt).FugoPos.JikuY.Xpos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_JIKUY_XPOS), Double)
                            Case TABLE_GGGHAI_FUGOPOS_JIKUY_YPOS
                                rdatas(rwcnt).FugoPos.JikuY.Ypos = CType(dr.Item(TABLE_GGGHAI_FUGOPOS_JIKUY_YPOS), Double)

                            Case TABLE_GGGHAI_GUID
                                ' GUID is kept as the stored text and is not parsed into a
                                ' System.Guid.
                                rdatas(rwcnt).GUID = CType(dr.Item(TABLE_GGGHAI_GUID), String)

                            Case TABLE_GGGHAI_AUTO_FLAG_S
                                rdatas(rwcnt).AutoFlagS = CType(dr.Item(TABLE_GGGHAI_AUTO_FLAG_S), Integer)
                            Case TABLE_GGGHAI_AUTO_FLAG_E
                                rdatas(rwcnt).AutoFlagE = CType(dr.Item(TABLE_GGGHAI_AUTO_FLAG_E), Integer)
                            Case TABLE_GGGHAI_REBAR_NIGE_S_U1
                                ' Rebar.NigeS and Rebar.NigeE take six Double values each, U1..U3
                                ' and D1..D3, from separate columns.
                                rdatas(rwcnt).Rebar.NigeS.U1 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_S_U1), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_S_U2
                                rdatas(rwcnt).Rebar.NigeS.U2 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_S_U2), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_S_U3
                                rdatas(rwcnt).Rebar.NigeS.U3 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_S_U3), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_S_D1
                                rdatas(rwcnt).Rebar.NigeS.D1 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_S_D1), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_S_D2
                                rdatas(rwcnt).Rebar.NigeS.D2 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_S_D2), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_S_D3
                                rdatas(rwcnt).Rebar.NigeS.D3 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_S_D3), Double)

                            Case TABLE_GGGHAI_REBAR_NIGE_E_U1
                                rdatas(rwcnt).Rebar.NigeE.U1 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_E_U1), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_E_U2
                                rdatas(rwcnt).Rebar.NigeE.U2 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_E_U2), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_E_U3
                                rdatas(rwcnt).Rebar.NigeE.U3 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_E_U3), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_E_D1
                                rdatas(rwcnt).Rebar.NigeE.D1 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_E_D1), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_E_D2
                                rdatas(rwcnt).Rebar.NigeE.D2 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_E_D2), Double)
                            Case TABLE_GGGHAI_REBAR_NIGE_E_D3
                                rdatas(rwcnt).Rebar.NigeE.D3 = CType(dr.Item(TABLE_GGGHAI_REBAR_NIGE_E_D3), Double)

                            Case TABLE_GGGHAI_REBAR_TOP_YOCHO_TANBU
                                rdatas(rwcnt).Rebar.TopYocho.Tanbu = CType(dr.Item(TABLE_GGGHAI_REBAR_TOP_YOCHO_TANBU), Double)
                            Case TABLE_GGGHAI_REBAR_TOP_YOCHO_CHUOU
                                rdatas(rwcnt).Rebar.TopYocho.Chuou = CType(dr.Item(TABLE_GGGHAI_REBAR_TOP_YOCHO_CHUOU), Double)
                            Case TABLE_GGGHAI_REBAR_ANCHOR_MIN_LENGTH
                                rdatas(rwcnt).Rebar.AnchorMinLength = CType(dr.Item(TABLE_GGGHAI_REBAR_ANCHOR_MIN_LENGTH), Double)
                            Case TABLE_GGGHAI_REBAR_HARA_YOCHO
                                rdatas(rwcnt).Rebar.Hara.Yocho = CType(dr.Item(TABLE_GGGHAI_REBAR_HARA_YOCHO), Double)
                            Case TABLE_GGGHAI_REBAR_HARA_MIN_KEI
                                ' MinKEI is the only Integer among the Hara fields, which are
                                ' otherwise Doubles.
                                rdatas(rwcnt).Rebar.Hara.MinKEI = CType(dr.Item(TABLE_GGGHAI_REBAR_HARA_MIN_KEI), Integer)
                            Case TABLE_GGGHAI_REBAR_HARA_TEICHAKU
                                rdatas(rwcnt).Rebar.Hara.Teichaku = CType(dr.Item(TABLE_GGGHAI_REBAR_HARA_TEICHAKU), Double)

                        End Select

                    End If
                Next

                ' YoriRC has no column of its own. It is set after the column loop on every row,
                ' so any value mapped earlier would be overwritten.
                rdatas(rwcnt).YoriRC.T = DB.NO_DATA_DOUBLE
                ' S is the mean of the start and end Z offsets; for example, SZ = 100 and EZ = 300
                ' give S = 200. If either column was NULL or not selected, the value from New is
                ' used in the average.
                rdatas(rwcnt).YoriRC.S = (rdatas(rwcnt).OffsetRC.SZ + rdatas(rwcnt).OffsetRC.EZ) / 2.0

                ' After N rows have been read, rwcnt ends at N + 1.
                rwcnt += 1
            End While
            ' The reader is closed before the resize so the Finally check finds it already closed
            ' on the normal path.
            dr.Close()

            ' rwcnt < 2 means no row was read. The array then keeps its full preallocated size of
            ' default entries while 10000 is returned.
            If rwcnt < 2 Then
                ErrCode = 10000
            Else
                ' This trims the array to the rows actually read. For example, with 5 rows in the
                ' table and a query returning 2, rwcnt ends at 3 and rdatas keeps indices 0..2.
                ReDim Preserve rdatas(rwcnt - 1)
            End If

        Catch SQLex As SQLiteException
            ' The SQLite error code is passed straight to the caller. Unlike the general catch,
            ' this branch leaves _lastErrorMessage unchanged, and rows read before the error stay
            ' in the untrimmed array.
            ErrCode = SQLex.ErrorCode
        Catch ex As Exception
            ' The message is kept for callers to inspect, since the return value only carries the
            ' generic 10000.
            _lastErrorMessage = ex.Message
            ErrCode = 10000
        Finally
            ' On an exception the reader may still be open. Closing it here lets the shared
            ' _command run another query afterwards.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then dr.Close()
        End Try

        'G[
        If ErrCode <> 0 Then
            ' _succeeded is only cleared here and never set to True, so a successful read leaves
            ' it as it was.
            _succeeded = False
        End If

        'p̂ݐؒf
        If AutoAccess Then Call Close()

        ' The connection has already been released when AutoAccess is set, and rdatas holds either
        ' the trimmed rows or the preallocated array on failure.
        Return ErrCode

    End Function


End Class
