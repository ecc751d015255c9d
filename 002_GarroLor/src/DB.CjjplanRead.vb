' Loads every row of the CJJPLAN table from the SQLite database into a caller-supplied array of
' FileFormat.CJJPLANxStructure, using one-based indices. It first counts the records with
' GetRecordNumber and sizes the array from that count. It then runs the SELECT text from
' SqlQueryText and copies each non-null column into the matching field, comparing the column name
' against the SqlQueryText name accessors. It uses the class's shared _command, _lastErrorMessage
' and _succeeded fields, and AutoAccess decides whether it opens and closes the connection itself.
' The outcome is reported as an integer code, with 0 for success.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB


    '======================================================================================
    '	機能	CJJPLANテーブルを読み込む
    '	入力	CJJPLANdata			: データ
    '	戻り値	0 = 正常
    '			else = Error
    '======================================================================================
    Public Function ReadCJJPLAN(ByRef CJJPLANdata() As FileFormat.CJJPLANxStructure) As Integer
        ' ret stays 0 unless a failure path below sets it, and it is the value returned once the
        ' count check has passed.
        Dim ret As Integer = 0

        ' Resetting to a one-slot array first means the caller always gets a non-Nothing array,
        ' even on the early return for an empty table; slot 0 is never filled by this method.
        ReDim CJJPLANdata(0)

        ' When AutoAccess is True this method owns the connection for the whole call and closes it
        ' before each return. When False the caller must already have opened it, since both the
        ' count query and _command need a live connection.
        If (AutoAccess = True) Then
            Open()
        End If

        '-------------------------------------------------------------------------
        '	レコード数取得
        '-------------------------------------------------------------------------
        Dim cn As Integer = GetRecordNumber(SqlQueryText.T_CJJPLAN(), "")
        ' A count below 1 is not treated as an error. The method returns 0 with the one-slot
        ' array, and because this return skips the final ret check, _succeeded is left unchanged.
        If (cn < 1) Then
            If (AutoAccess = True) Then
                ' The connection is closed before the early return so that this path does not
                ' leave it open when AutoAccess is set.
                Close()
            End If
            Return 0
        End If
        ' ReDim with cn gives indices 0 to cn, so rows occupy 1..cn and slot 0 stays unused; for
        ' example a count of 3 yields a four-slot array whose slots 1, 2 and 3 receive the rows.
        ReDim CJJPLANdata(cn)

        ' Each used slot gets a fresh structure before reading, so any column that is NULL or not
        ' selected leaves that field at the structure's default value.
        For index = 1 To cn
            CJJPLANdata(index) = New FileFormat.CJJPLANxStructure
        Next

        '-------------------------------------------------------------------------
        '	レコード読み込み
        '-------------------------------------------------------------------------
        Dim SQL As String = SqlQueryText.T_CJJPLAN_SELECT()
        ' Declared outside Try so the Finally block can still reach it when ExecuteReader or a
        ' conversion throws.
        Dim dataReader As SQLiteDataReader = Nothing
        Try
            ' This sets CommandText on the class-wide _command, replacing whatever text another
            ' method left on it.
            _command.CommandText = SQL
            ' If ExecuteReader throws, control goes to a Catch with dataReader still Nothing, and
            ' the Finally check allows for that.
            dataReader = _command.ExecuteReader()

            ' cn is reused as the one-based write position, starting at slot 1 to match the layout
            ' created above.
            cn = 1
            Do
                ' The Boolean returned by Read is not consulted; the loop's only exit is the
                ' HasRows test below.
                dataReader.Read()
                If (dataReader.HasRows = False) Then
                    Exit Do
                End If

                ' Columns are matched by name rather than by position, so the column order in the
                ' SELECT text does not matter, and a column whose name matches no Case is skipped
                ' without error.
                For i = 0 To dataReader.FieldCount - 1
                    ' NULL columns are skipped so the CType conversions never receive DBNull; the
                    ' field keeps its default value.
                    If (Not dataReader.IsDBNull(i)) Then
                        ' GetName returns the column name as the result set reports it, and that
                        ' string is what the Case values below must equal.
                        Dim column_name As String = dataReader.GetName(i)

                        ' Each Case compares against a name returned by SqlQueryText, so a column
                        ' rename has to be made there as well. Select Case runs only the first
                        ' matching Case, so two accessors returning the same name would leave the
                        ' later field unfilled.
                        Select Case column_name
                            Case SqlQueryText.T_CJJPLAN_KINAME()
                                ' With Option Strict Off, CType converts the boxed value at run
                                ' time. A value that cannot be converted to the target type
                                ' throws, and the general Catch below turns that into code 10000.
                                CJJPLANdata(cn).KaiName = CType(dataReader(SqlQueryText.T_CJJPLAN_KINAME()), String)
                            Case SqlQueryText.T_CJJPLAN_FUGOU()
                                CJJPLANdata(cn).Fugo = CType(dataReader(SqlQueryText.T_CJJPLAN_FUGOU()), String)
                            Case SqlQueryText.T_CJJPLAN_PREFLG()
                                CJJPLANdata(cn).prnFlag = CType(dataReader(SqlQueryText.T_CJJPLAN_PREFLG()), Integer)
                            Case SqlQueryText.T_CJJPLAN_KKFLG()
                                CJJPLANdata(cn).lockFlag = CType(dataReader(SqlQueryText.T_CJJPLAN_KKFLG()), Integer)
                            Case SqlQueryText.T_CJJPLAN_PAT()
                                CJJPLANdata(cn).Pat = CType(dataReader(SqlQueryText.T_CJJPLAN_PAT()), String)
                            ' From here through the BMX case the values fill the nested XShape
                            ' member; the Y-suffixed cases further down fill YShape with the same
                            ' field set.
                            Case SqlQueryText.T_CJJPLAN_KEIX()
                                CJJPLANdata(cn).XShape.KEI = CType(dataReader(SqlQueryText.T_CJJPLAN_KEIX()), String)
                            Case SqlQueryText.T_CJJPLAN_HX()
                                CJJPLANdata(cn).XShape.HH = CType(dataReader(SqlQueryText.T_CJJPLAN_HX()), Double)
                            Case SqlQueryText.T_CJJPLAN_BX()
                                CJJPLANdata(cn).XShape.BB = CType(dataReader(SqlQueryText.T_CJJPLAN_BX()), Double)
                            Case SqlQueryText.T_CJJPLAN_twX()
                                CJJPLANdata(cn).XShape.TW = CType(dataReader(SqlQueryText.T_CJJPLAN_twX()), Double)
                            Case SqlQueryText.T_CJJPLAN_tfX()
                                CJJPLANdata(cn).XShape.TF = CType(dataReader(SqlQueryText.T_CJJPLAN_tfX()), Double)
                            Case SqlQueryText.T_CJJPLAN_rX()
                                CJJPLANdata(cn).XShape.RR = CType(dataReader(SqlQueryText.T_CJJPLAN_rX()), Double)
                            Case SqlQueryText.T_CJJPLAN_MX()
                                CJJPLANdata(cn).XShape.MM = CType(dataReader(SqlQueryText.T_CJJPLAN_MX()), Integer)
                            Case SqlQueryText.T_CJJPLAN_h3X()
                                CJJPLANdata(cn).XShape.h3 = CType(dataReader(SqlQueryText.T_CJJPLAN_h3X()), Double)
                            Case SqlQueryText.T_CJJPLAN_h4X()
                                CJJPLANdata(cn).XShape.h4 = CType(dataReader(SqlQueryText.T_CJJPLAN_h4X()), Double)
                            Case SqlQueryText.T_CJJPLAN_BMX()
                                CJJPLANdata(cn).XShape.BltMei = CType(dataReader(SqlQueryText.T_CJJPLAN_BMX()), String)
                            Case SqlQueryText.T_CJJPLAN_keiY()
                                CJJPLANdata(cn).YShape.KEI = CType(dataReader(SqlQueryText.T_CJJPLAN_keiY()), String)
                            Case SqlQueryText.T_CJJPLAN_HY()
                                CJJPLANdata(cn).YShape.HH = CType(dataReader(SqlQueryText.T_CJJPLAN_HY()), Double)
                            Case SqlQueryText.T_CJJPLAN_BY()
                                CJJPLANdata(cn).YShape.BB = CType(dataReader(SqlQueryText.T_CJJPLAN_BY()), Double)
                            Case SqlQueryText.T_CJJPLAN_twY()
                                CJJPLANdata(cn).YShape.TW = CType(dataReader(SqlQueryText.T_CJJPLAN_twY()), Double)
                            Case SqlQueryText.T_CJJPLAN_tfY()
                                CJJPLANdata(cn).YShape.TF = CType(dataReader(SqlQueryText.T_CJJPLAN_tfY()), Double)
                            Case SqlQueryText.T_CJJPLAN_rY()
                                CJJPLANdata(cn).YShape.RR = CType(dataReader(SqlQueryText.T_CJJPLAN_rY()), Double)
                            Case SqlQueryText.T_CJJPLAN_MY()
                                CJJPLANdata(cn).YShape.MM = CType(dataReader(SqlQueryText.T_CJJPLAN_MY()), Integer)
                            Case SqlQueryText.T_CJJPLAN_h3Y()
                                CJJPLANdata(cn).YShape.h3 = CType(dataReader(SqlQueryText.T_CJJPLAN_h3Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_h4Y()
                                CJJPLANdata(cn).YShape.h4 = CType(dataReader(SqlQueryText.T_CJJPLAN_h4Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_BMY()
                                CJJPLANdata(cn).YShape.BltMei = CType(dataReader(SqlQueryText.T_CJJPLAN_BMY()), String)
                            Case SqlQueryText.T_CJJPLAN_MRITU()
                                CJJPLANdata(cn).Mritu = CType(dataReader(SqlQueryText.T_CJJPLAN_MRITU()), Double)
                            Case SqlQueryText.T_CJJPLAN_SOEZAI()
                                CJJPLANdata(cn).SoeZai = CType(dataReader(SqlQueryText.T_CJJPLAN_SOEZAI()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BOLTZAI()
                                CJJPLANdata(cn).BltZai = CType(dataReader(SqlQueryText.T_CJJPLAN_BOLTZAI()), String)
                            ' Flange columns for X go to FranX, and the matching Y-suffixed
                            ' columns further down go to FranY with the same field names.
                            Case SqlQueryText.T_CJJPLAN_BLT_NF()
                                CJJPLANdata(cn).FranX.Blt_nf = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_NF()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BLT_MF()
                                CJJPLANdata(cn).FranX.Blt_mf = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_MF()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FMKBLEN()
                                CJJPLANdata(cn).FranX.KubiLen = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBLEN()), Double)
                            Case SqlQueryText.T_CJJPLAN_FMKBG1()
                                CJJPLANdata(cn).FranX.g1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBG1()), Double)
                            Case SqlQueryText.T_CJJPLAN_FMKBG2()
                                CJJPLANdata(cn).FranX.g2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBG2()), Double)
                            Case SqlQueryText.T_CJJPLAN_FPitch()
                                CJJPLANdata(cn).FranX.PIT = CType(dataReader(SqlQueryText.T_CJJPLAN_FPitch()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XAKI()
                                CJJPLANdata(cn).FranX.Aki = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XAKI()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XCHIDORI()
                                CJJPLANdata(cn).FranX.chidori = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XCHIDORI()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XATU1()
                                CJJPLANdata(cn).FranX.pl_Atu1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XATU1()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XWID1()
                                CJJPLANdata(cn).FranX.pl_Wid1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XWID1()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XLEN1()
                                CJJPLANdata(cn).FranX.pl_Len1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XLEN1()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XATU2()
                                CJJPLANdata(cn).FranX.pl_Atu2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XATU2()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XWID2()
                                CJJPLANdata(cn).FranX.pl_Wid2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XWID2()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_XLEN2()
                                CJJPLANdata(cn).FranX.pl_Len2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_XLEN2()), Double)
                            ' WebX1 takes the unsuffixed web columns and WebX2 takes those ending
                            ' in 2; the Y side below follows the same numbering into WebY1 and
                            ' WebY2.
                            Case SqlQueryText.T_CJJPLAN_BLT_MWX()
                                CJJPLANdata(cn).WebX1.Blt_mw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_MWX()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BLT_NWX()
                                CJJPLANdata(cn).WebX1.Blt_nw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_NWX()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FMKBLENXW()
                                CJJPLANdata(cn).WebX1.KubiLen = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBLENXW()), Double)
                            Case SqlQueryText.T_CJJPLAN_Pc()
                                CJJPLANdata(cn).WebX1.Pc = CType(dataReader(SqlQueryText.T_CJJPLAN_Pc()), Double)
                            Case SqlQueryText.T_CJJPLAN_pL()
                                CJJPLANdata(cn).WebX1.pL = CType(dataReader(SqlQueryText.T_CJJPLAN_pL()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKI()
                                CJJPLANdata(cn).WebX1.Aki = CType(dataReader(SqlQueryText.T_CJJPLAN_AKI()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKI0()
                                CJJPLANdata(cn).WebX1.Aki0 = CType(dataReader(SqlQueryText.T_CJJPLAN_AKI0()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Atu()
                                CJJPLANdata(cn).WebX1.pl_Atu = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Atu()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Wid()
                                CJJPLANdata(cn).WebX1.pl_Wid = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Wid()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Len()
                                CJJPLANdata(cn).WebX1.pl_Len = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Len()), Double)
                            Case SqlQueryText.T_CJJPLAN_BLT_MWX2()
                                CJJPLANdata(cn).WebX2.Blt_mw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_MWX2()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BLT_NWX2()
                                CJJPLANdata(cn).WebX2.Blt_nw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_NWX2()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FMKBLENXW2()
                                CJJPLANdata(cn).WebX2.KubiLen = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBLENXW2()), Double)
                            Case SqlQueryText.T_CJJPLAN_Pc2()
                                CJJPLANdata(cn).WebX2.Pc = CType(dataReader(SqlQueryText.T_CJJPLAN_Pc2()), Double)
                            Case SqlQueryText.T_CJJPLAN_pL2()
                                CJJPLANdata(cn).WebX2.pL = CType(dataReader(SqlQueryText.T_CJJPLAN_pL2()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKI2()
                                CJJPLANdata(cn).WebX2.Aki = CType(dataReader(SqlQueryText.T_CJJPLAN_AKI2()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKI02()
                                CJJPLANdata(cn).WebX2.Aki0 = CType(dataReader(SqlQueryText.T_CJJPLAN_AKI02()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Atu2()
                                CJJPLANdata(cn).WebX2.pl_Atu = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Atu2()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Wid2()
                                CJJPLANdata(cn).WebX2.pl_Wid = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Wid2()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Len2()
                                CJJPLANdata(cn).WebX2.pl_Len = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Len2()), Double)
                            ' h34xL and h34xR are stored at the top level of the structure rather
                            ' than inside XShape or a web member.
                            Case SqlQueryText.T_CJJPLAN_h34XL()
                                CJJPLANdata(cn).h34xL = CType(dataReader(SqlQueryText.T_CJJPLAN_h34XL()), Integer)
                            Case SqlQueryText.T_CJJPLAN_h34XR()
                                CJJPLANdata(cn).h34xR = CType(dataReader(SqlQueryText.T_CJJPLAN_h34XR()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BLT_NFY()
                                CJJPLANdata(cn).FranY.Blt_nf = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_NFY()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BLT_MFY()
                                CJJPLANdata(cn).FranY.Blt_mf = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_MFY()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FMKBLENY()
                                CJJPLANdata(cn).FranY.KubiLen = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBLENY()), Double)
                            Case SqlQueryText.T_CJJPLAN_FMKBG1Y()
                                CJJPLANdata(cn).FranY.g1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBG1Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_FMKBG2Y()
                                CJJPLANdata(cn).FranY.g2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBG2Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_FPitchY()
                                CJJPLANdata(cn).FranY.PIT = CType(dataReader(SqlQueryText.T_CJJPLAN_FPitchY()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YAKI()
                                CJJPLANdata(cn).FranY.Aki = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YAKI()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YCHIDORI()
                                CJJPLANdata(cn).FranY.chidori = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YCHIDORI()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YATU1()
                                CJJPLANdata(cn).FranY.pl_Atu1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YATU1()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YWID1()
                                CJJPLANdata(cn).FranY.pl_Wid1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YWID1()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YLEN1()
                                CJJPLANdata(cn).FranY.pl_Len1 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YLEN1()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YATU2()
                                CJJPLANdata(cn).FranY.pl_Atu2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YATU2()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YWID2()
                                CJJPLANdata(cn).FranY.pl_Wid2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YWID2()), Double)
                            Case SqlQueryText.T_CJJPLAN_FUBA_YLEN2()
                                CJJPLANdata(cn).FranY.pl_Len2 = CType(dataReader(SqlQueryText.T_CJJPLAN_FUBA_YLEN2()), Double)
                            Case SqlQueryText.T_CJJPLAN_BLT_MWY()
                                CJJPLANdata(cn).WebY1.Blt_mw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_MWY()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BLT_NWY()
                                CJJPLANdata(cn).WebY1.Blt_nw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_NWY()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FMKBLENYW()
                                CJJPLANdata(cn).WebY1.KubiLen = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBLENYW()), Double)
                            Case SqlQueryText.T_CJJPLAN_PcY()
                                CJJPLANdata(cn).WebY1.Pc = CType(dataReader(SqlQueryText.T_CJJPLAN_PcY()), Double)
                            Case SqlQueryText.T_CJJPLAN_pLY()
                                CJJPLANdata(cn).WebY1.pL = CType(dataReader(SqlQueryText.T_CJJPLAN_pLY()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKIY()
                                CJJPLANdata(cn).WebY1.Aki = CType(dataReader(SqlQueryText.T_CJJPLAN_AKIY()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKI0Y()
                                CJJPLANdata(cn).WebY1.Aki0 = CType(dataReader(SqlQueryText.T_CJJPLAN_AKI0Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_AtuY()
                                CJJPLANdata(cn).WebY1.pl_Atu = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_AtuY()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_WidY()
                                CJJPLANdata(cn).WebY1.pl_Wid = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_WidY()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_LenY()
                                CJJPLANdata(cn).WebY1.pl_Len = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_LenY()), Double)
                            Case SqlQueryText.T_CJJPLAN_BLT_MWY2()
                                CJJPLANdata(cn).WebY2.Blt_mw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_MWY2()), Integer)
                            Case SqlQueryText.T_CJJPLAN_BLT_NWY2()
                                CJJPLANdata(cn).WebY2.Blt_nw = CType(dataReader(SqlQueryText.T_CJJPLAN_BLT_NWY2()), Integer)
                            Case SqlQueryText.T_CJJPLAN_FMKBLENYW2()
                                CJJPLANdata(cn).WebY2.KubiLen = CType(dataReader(SqlQueryText.T_CJJPLAN_FMKBLENYW2()), Double)
                            Case SqlQueryText.T_CJJPLAN_Pc2Y()
                                CJJPLANdata(cn).WebY2.Pc = CType(dataReader(SqlQueryText.T_CJJPLAN_Pc2Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_pL2Y()
                                CJJPLANdata(cn).WebY2.pL = CType(dataReader(SqlQueryText.T_CJJPLAN_pL2Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKI2Y()
                                CJJPLANdata(cn).WebY2.Aki = CType(dataReader(SqlQueryText.T_CJJPLAN_AKI2Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_AKI02Y()
                                CJJPLANdata(cn).WebY2.Aki0 = CType(dataReader(SqlQueryText.T_CJJPLAN_AKI02Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Atu2Y()
                                CJJPLANdata(cn).WebY2.pl_Atu = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Atu2Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Wid2Y()
                                CJJPLANdata(cn).WebY2.pl_Wid = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Wid2Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_pl_Len2Y()
                                CJJPLANdata(cn).WebY2.pl_Len = CType(dataReader(SqlQueryText.T_CJJPLAN_pl_Len2Y()), Double)
                            Case SqlQueryText.T_CJJPLAN_h34YL()
                                CJJPLANdata(cn).h34yL = CType(dataReader(SqlQueryText.T_CJJPLAN_h34YL()), Integer)
                            Case SqlQueryText.T_CJJPLAN_h34YR()
                                CJJPLANdata(cn).h34yR = CType(dataReader(SqlQueryText.T_CJJPLAN_h34YR()), Integer)
                            Case SqlQueryText.T_CJJPLAN_CALFLAG()
                                ' Boolean targets accept numeric column values: CType treats zero
                                ' as False and any other number as True.
                                CJJPLANdata(cn).CalFlag = CType(dataReader(SqlQueryText.T_CJJPLAN_CALFLAG()), Boolean)
                            Case SqlQueryText.T_CJJPLAN_H97FLAG()
                                ' For Integer targets, a stored value outside the Integer range
                                ' makes CType throw OverflowException, which ends the read with
                                ' code 10000.
                                CJJPLANdata(cn).H97Flag = CType(dataReader(SqlQueryText.T_CJJPLAN_H97FLAG()), Integer)
                            Case SqlQueryText.T_CJJPLAN_MRITUHOSEI()
                                CJJPLANdata(cn).MrituHosei = CType(dataReader(SqlQueryText.T_CJJPLAN_MRITUHOSEI()), Double)
                            Case SqlQueryText.T_CJJPLAN_AlfaJ()
                                CJJPLANdata(cn).AlfaJ = CType(dataReader(SqlQueryText.T_CJJPLAN_AlfaJ()), Double)
                            Case SqlQueryText.T_CJJPLAN_HANTEI()
                                CJJPLANdata(cn).Hantei = CType(dataReader(SqlQueryText.T_CJJPLAN_HANTEI()), Boolean)
                            Case SqlQueryText.T_CJJPLAN_CALFLAGX()
                                CJJPLANdata(cn).CalFlagX = CType(dataReader(SqlQueryText.T_CJJPLAN_CALFLAGX()), Boolean)
                            Case SqlQueryText.T_CJJPLAN_CALFLAGY()
                                CJJPLANdata(cn).CalFlagY = CType(dataReader(SqlQueryText.T_CJJPLAN_CALFLAGY()), Boolean)
                            Case SqlQueryText.T_CJJPLAN_H97FLAGX()
                                CJJPLANdata(cn).H97FlagX = CType(dataReader(SqlQueryText.T_CJJPLAN_H97FLAGX()), Integer)
                            Case SqlQueryText.T_CJJPLAN_H97FLAGY()
                                CJJPLANdata(cn).H97FlagY = CType(dataReader(SqlQueryText.T_CJJPLAN_H97FLAGY()), Integer)
                            Case SqlQueryText.T_CJJPLAN_MRITUHOSEIX()
                                CJJPLANdata(cn).MrituHoseiX = CType(dataReader(SqlQueryText.T_CJJPLAN_MRITUHOSEIX()), Double)
                            Case SqlQueryText.T_CJJPLAN_MRITUHOSEIY()
                                CJJPLANdata(cn).MrituHoseiY = CType(dataReader(SqlQueryText.T_CJJPLAN_MRITUHOSEIY()), Double)
                            Case SqlQueryText.T_CJJPLAN_AlfaJX()
                                CJJPLANdata(cn).AlfaJX = CType(dataReader(SqlQueryText.T_CJJPLAN_AlfaJX()), Double)
                            Case SqlQueryText.T_CJJPLAN_AlfaJY()
                                CJJPLANdata(cn).AlfaJY = CType(dataReader(SqlQueryText.T_CJJPLAN_AlfaJY()), Double)
                            Case SqlQueryText.T_CJJPLAN_HANTEIX()
                                CJJPLANdata(cn).HanteiX = CType(dataReader(SqlQueryText.T_CJJPLAN_HANTEIX()), Boolean)
                            Case SqlQueryText.T_CJJPLAN_HANTEIY()
                                CJJPLANdata(cn).HanteiY = CType(dataReader(SqlQueryText.T_CJJPLAN_HANTEIY()), Boolean)
                            Case SqlQueryText.T_CJJPLAN_FLAG()
                                ' No row is left out on the basis of ActiveFlag's value; any row
                                ' the SELECT returns is copied.
                                CJJPLANdata(cn).ActiveFlag = CType(dataReader(SqlQueryText.T_CJJPLAN_FLAG()), Integer)
                            Case SqlQueryText.T_CJJPLAN_JCFUGO()
                                CJJPLANdata(cn).JCFugo = CType(dataReader(SqlQueryText.T_CJJPLAN_JCFUGO()), String)
                        End Select
                    End If
                Next

                ' After the loop cn is one past the last written slot, so reading three rows
                ' leaves cn at 4.
                cn = cn + 1
            Loop

            ' cn below 2 means no row was copied even though the count was at least 1, for example
            ' when the SELECT returns nothing; that case is reported as code 10000.
            If (cn < 2) Then
                ret = 10000
            End If

            ' Closed here on the normal path; Finally repeats the check for the exception paths.
            dataReader.Close()

        Catch ex As SQLiteException
            ' SQLite failures return the library's error code rather than 10000, so callers can
            ' tell them apart; _lastErrorMessage is not updated on this path.
            ret = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception, including cast, overflow and array-index errors from the loop,
            ' stores its message and returns the generic code 10000. Rows copied before the
            ' failure stay in the array, so callers must check the return value before using the
            ' data.
            _lastErrorMessage = ex.Message
            ret = 10000
        Finally
            ' The IsClosed test prevents a second Close after the normal-path Close has already
            ' run.
            If dataReader IsNot Nothing AndAlso Not dataReader.IsClosed Then dataReader.Close()
        End Try


        '-------------------------------------------------------------------------
        '	終了処理
        '-------------------------------------------------------------------------
        If (ret <> 0) Then
            ' This method only clears _succeeded and never sets it to True, so once cleared it
            ' stays False across later successful reads unless other code resets it.
            _succeeded = False
        End If
        If (AutoAccess = True) Then
            ' Closing only after the result is known keeps the connection open across both queries
            ' when this method manages it.
            Close()
        End If

        ' Returns 0 for success or an empty table, 10000 for a missing row or a general exception,
        ' and otherwise the SQLiteException error code.
        Return ret

    End Function


End Class
